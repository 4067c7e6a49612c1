' Relays the events of a UserACAnschlussplan control to FrmMain's own events of the same names, so
' anything listening on the form receives the control's requests and value changes without holding
' the control itself. Each relay method only re-raises its event with the sender and the arguments
' unchanged, so listeners still see the originating control as sender.
' removeHandlersFromUserACAnschlussplan undoes this wiring for one control instance. The relays
' keep no state, and a control's events reach the form only while these handlers stay attached to
' it.
Option Strict On

Partial Public Class FrmMain


#Region "UserACAnschlussplan"

    ''' <summary>
    ''' Detaches FrmMain's relay methods from one control, one RemoveHandler per event, including
    ''' the Sicherung and NASchutz events. Removing a handler that was never added is silently
    ''' ignored by VB, so calling this on a control that was only partly wired does not fail. The
    ''' parameter is ByRef but is only read here. Any event newly relayed from the control needs a
    ''' matching line here, or that event keeps reaching this form after the control is detached.
    ''' </summary>
    Public Sub removeHandlersFromUserACAnschlussplan(ByRef p_receiver As GUI.ACAnschlussplan.UserACAnschlussplan)
        RemoveHandler p_receiver.schreibeProjektWerteAufDieGui, AddressOf UserACAnschlussplan_schreibeProjektWerteAufDieGui
        RemoveHandler p_receiver.Kabelquerschnitt_AbWR_Changed, AddressOf UserACAnschlussplan_Kabelquerschnitt_AbWR_Changed
        RemoveHandler p_receiver.Kabellaenge_AbWR_Changed, AddressOf UserACAnschlussplan_Kabellaenge_AbWR_Changed
        RemoveHandler p_receiver.GetAnzahlPhasen, AddressOf UserACAnschlussplan_GetAnzahlPhasen
        RemoveHandler p_receiver.GetAnschlussPlan, AddressOf UserACAnschlussplan_GetAnschlussPlan
        RemoveHandler p_receiver.BeschaltungPhasen_AbWR_Changed, AddressOf UserACAnschlussplan_BeschaltungPhasen_AbWR_Changed
        RemoveHandler p_receiver.KabelmaterialWR_Changed, AddressOf UserACAnschlussplan_KabelmaterialWR_Changed
        RemoveHandler p_receiver.VerlegeartWR_Changed, AddressOf UserACAnschlussplan_VerlegeartWR_Changed
        RemoveHandler p_receiver.KabelmaterialUV_Changed, AddressOf UserACAnschlussplan_KabelmaterialUV_Changed
        RemoveHandler p_receiver.VerlegeartUV_Changed, AddressOf UserACAnschlussplan_VerlegeartUV_Changed
        RemoveHandler p_receiver.SetMaxAnzahlUV, AddressOf UserACAnschlussplan_SetMaxAnzahlUV
        RemoveHandler p_receiver.Kabellaenge_AbUV_Changed, AddressOf UserACAnschlussplan_Kabellaenge_AbUV_Changed
        RemoveHandler p_receiver.Kabelquerschnitt_AbUV_Changed, AddressOf UserACAnschlussplan_Kabelquerschnitt_AbUV_Changed
        RemoveHandler p_receiver.SetWRaufUV, AddressOf UserACAnschlussplan_SetWRaufUV
        RemoveHandler p_receiver.Kabelquerschnitt_AbHV_Changed, AddressOf UserACAnschlussplan_Kabelquerschnitt_AbHV_Changed
        RemoveHandler p_receiver.Kabellaenge_AbHV_Changed, AddressOf UserACAnschlussplan_Kabellaenge_AbHV_Changed
        RemoveHandler p_receiver.VerlegeartHV_Changed, AddressOf UserACAnschlussplan_VerlegeartHV_Changed
        RemoveHandler p_receiver.KabelmaterialHV_Changed, AddressOf UserACAnschlussplan_KabelmaterialHV_Changed
        RemoveHandler p_receiver.Kabelquerschnitt_AbZaehler_Changed, AddressOf UserACAnschlussplan_Kabelquerschnitt_AbZaehler_Changed
        RemoveHandler p_receiver.Kabellaenge_AbZaehler_Changed, AddressOf UserACAnschlussplan_Kabellaenge_AbZaehler_Changed
        RemoveHandler p_receiver.VerlegeartZaehler_Changed, AddressOf UserACAnschlussplan_VerlegeartZaehler_Changed
        RemoveHandler p_receiver.KabelmaterialZaehler_Changed, AddressOf UserACAnschlussplan_KabelmaterialZaehler_Changed
        RemoveHandler p_receiver.SicherungStufe_AbZaehler_Changed, AddressOf UserACanschlussplan_SicherungStufeZaehler_Changed
        RemoveHandler p_receiver.SicherungArt_AbZaehler_Changed, AddressOf UserACanschlussplan_SicherungArtZaehler_Changed
        RemoveHandler p_receiver.SicherungArt_AbWR_Changed, AddressOf UserACanschlussplan_SicherungArtWR_Changed
        RemoveHandler p_receiver.SicherungStufe_AbWR_Changed, AddressOf UserACanschlussplan_SicherungStufeWR_Changed
        RemoveHandler p_receiver.SicherungStufe_AbHV_Changed, AddressOf UserACanschlussplan_SicherungStufeHV_Changed
        RemoveHandler p_receiver.SicherungArt_AbHV_Changed, AddressOf UserACanschlussplan_SicherungArtHV_Changed
        RemoveHandler p_receiver.SicherungStufe_NachZaehler_Changed, AddressOf UserACanschlussplan_SicherungStufeNachZaehler_Changed
        RemoveHandler p_receiver.SicherungArt_NachZaehler_Changed, AddressOf UserACanschlussplan_SicherungArtNachZaehler_Changed
        RemoveHandler p_receiver.NASchutz_Changed, AddressOf UserACAnschlussplan_NASchutz_Changed
    End Sub

    ''' <summary>
    ''' schreibt die Verschiedenen Parameter des Projektes in die Gui
    ''' </summary>
    Public Sub UserACAnschlussplan_schreibeProjektWerteAufDieGui(ByVal sender As Object, ByVal func As GUI.ACAnschlussplan.UserACAnschlussplan.schreibeWerte)
        ' The schreibeWerte delegate is passed through untouched, so a listener on the form
        ' receives the control's own delegate and can invoke it.
        RaiseEvent schreibeProjektWerteAufDieGui(sender, func)
    End Sub

    ''' <summary>
    ''' The WR cable cross-section in qmm is keyed by p_WechselrichterID, and the ListViewSubItem
    ''' travels along so a listener gets the list cell the change came from.
    ''' </summary>
    Public Sub UserACAnschlussplan_Kabelquerschnitt_AbWR_Changed(ByVal sender As Object, ByVal p_WechselrichterID As Integer, ByVal p_Kabelquerschnitt_qmm As Decimal, ByVal p_ListViewSubItem As System.Windows.Forms.ListViewItem.ListViewSubItem)
        RaiseEvent Kabelquerschnitt_AbWR_Changed(sender, p_WechselrichterID, p_Kabelquerschnitt_qmm, p_ListViewSubItem)
    End Sub

    ''' <summary>
    ''' Same shape as the cross-section event, but the decimal is a length in metres for the same WR
    ''' ID and cell.
    ''' </summary>
    Public Sub UserACAnschlussplan_Kabellaenge_AbWR_Changed(ByVal sender As Object, ByVal p_WechselrichterID As Integer, ByVal p_Kabellaenge_m As Decimal, ByVal p_ListViewSubItem As System.Windows.Forms.ListViewItem.ListViewSubItem)
        RaiseEvent Kabellaenge_AbWR_Changed(sender, p_WechselrichterID, p_Kabellaenge_m, p_ListViewSubItem)
    End Sub

    ''' <summary>
    ''' A request rather than a change notice: p_AnzahlPhasen is taken ByRef, so the control raising
    ''' it sees whatever value the argument holds when RaiseEvent returns.
    ''' </summary>
    Public Sub UserACAnschlussplan_GetAnzahlPhasen(ByVal sender As Object, ByVal p_WechselrichterID As Integer, ByRef p_AnzahlPhasen As Integer, ByVal p_ListViewSubItem As System.Windows.Forms.ListViewItem.ListViewSubItem)
        RaiseEvent GetAnzahlPhasen(sender, p_WechselrichterID, p_AnzahlPhasen, p_ListViewSubItem)
    End Sub

    ''' <summary>
    ''' Also a request: p_Anschlussplan is ByRef, so the control gets back whatever plan object the
    ''' argument refers to after the event has been handled.
    ''' </summary>
    Public Sub UserACAnschlussplan_GetAnschlussPlan(ByVal sender As Object, ByRef p_Anschlussplan As Galnelio.ACAnschlussPlan.ACAnschlussPlan, ByVal p_ListViewSubItem As System.Windows.Forms.ListViewItem.ListViewSubItem)
        RaiseEvent GetAnschlussPlan(sender, p_Anschlussplan, p_ListViewSubItem)
    End Sub

    ''' <summary>
    ''' Carries three separate flags, one per phase, for a single WR ID, so any combination of
    ''' phases can be reported in one event.
    ''' </summary>
    Public Sub UserACAnschlussplan_BeschaltungPhasen_AbWR_Changed(ByVal sender As Object, ByVal p_WechselrichterID As Integer, ByVal p_Phase1 As Boolean, ByVal p_Phase2 As Boolean, ByVal p_Phase3 As Boolean, ByVal p_ListViewSubItem As System.Windows.Forms.ListViewItem.ListViewSubItem)
        RaiseEvent BeschaltungPhasen_AbWR_Changed(sender, p_WechselrichterID, p_Phase1, p_Phase2, p_Phase3, p_ListViewSubItem)
    End Sub

    ''' <summary>
    ''' The material and Verlegeart events carry only the new value, with no ID or list cell, unlike
    ''' the per-row events above.
    ''' </summary>
    Public Sub UserACAnschlussplan_KabelmaterialWR_Changed(ByVal sender As Object, ByVal p_Kabelmaterial As Galnelio.Typ.Kabelmaterial)
        RaiseEvent KabelmaterialWR_Changed(sender, p_Kabelmaterial)
    End Sub

    ''' <summary>
    ''' Same pattern as the material relay above, for the laying type of the WR cables.
    ''' </summary>
    Public Sub UserACAnschlussplan_VerlegeartWR_Changed(ByVal sender As Object, ByVal p_KabelVerlegeart As Galnelio.Typ.KabelVerlegeart)
        RaiseEvent VerlegeartWR_Changed(sender, p_KabelVerlegeart)
    End Sub

    ''' <summary>
    ''' UV counterpart of the WR material relay; only the value is forwarded.
    ''' </summary>
    Public Sub UserACAnschlussplan_KabelmaterialUV_Changed(ByVal sender As Object, ByVal p_Kabelmaterial As Galnelio.Typ.Kabelmaterial)
        RaiseEvent KabelmaterialUV_Changed(sender, p_Kabelmaterial)
    End Sub

    ''' <summary>
    ''' UV counterpart of the WR Verlegeart relay; only the value is forwarded.
    ''' </summary>
    Public Sub UserACAnschlussplan_VerlegeartUV_Changed(ByVal sender As Object, ByVal p_KabelVerlegeart As Galnelio.Typ.KabelVerlegeart)
        RaiseEvent VerlegeartUV_Changed(sender, p_KabelVerlegeart)
    End Sub

    ''' <summary>
    ''' Bundles the UV count with material, laying type and the schreibeWerte delegate into one
    ''' event, so a listener receives all of them together in one event.
    ''' </summary>
    Public Sub UserACAnschlussplan_SetMaxAnzahlUV(ByVal sender As Object, ByVal p_AnzahlUV As Integer, ByVal p_Kabelmaterial As Galnelio.Typ.Kabelmaterial, ByVal p_Kabelverlegeart As Galnelio.Typ.KabelVerlegeart, ByVal func As GUI.ACAnschlussplan.UserACAnschlussplan.schreibeWerte)
        RaiseEvent SetMaxAnzahlUV(sender, p_AnzahlUV, p_Kabelmaterial, p_Kabelverlegeart, func)
    End Sub

    ''' <summary>
    ''' Keyed by p_UnterverteilungID instead of a WR ID; the decimal is a length in metres, and the
    ''' cell is forwarded as with the WR events.
    ''' </summary>
    Public Sub UserACAnschlussplan_Kabellaenge_AbUV_Changed(ByVal sender As Object, ByVal p_UnterverteilungID As Integer, ByVal p_Kabellaenge_m As Decimal, ByVal p_ListViewSubItem As System.Windows.Forms.ListViewItem.ListViewSubItem)
        RaiseEvent Kabellaenge_AbUV_Changed(sender, p_UnterverteilungID, p_Kabellaenge_m, p_ListViewSubItem)
    End Sub

    ''' <summary>
    ''' UV counterpart of the WR cross-section relay, in qmm and keyed by p_UnterverteilungID.
    ''' </summary>
    Public Sub UserACAnschlussplan_Kabelquerschnitt_AbUV_Changed(ByVal sender As Object, ByVal p_UnterverteilungID As Integer, ByVal p_Kabelquerschnitt_qmm As Decimal, ByVal p_ListViewSubItem As System.Windows.Forms.ListViewItem.ListViewSubItem)
        RaiseEvent Kabelquerschnitt_AbUV_Changed(sender, p_UnterverteilungID, p_Kabelquerschnitt_qmm, p_ListViewSubItem)
    End Sub

    ''' <summary>
    ''' Carries two IDs, the WR and the UV it is assigned to, plus the list cell where the
    ''' assignment was made.
    ''' </summary>
    Public Sub UserACAnschlussplan_SetWRaufUV(ByVal sender As Object, ByVal p_WechselrichterID As Integer, ByVal p_UnterverteilungID As Integer, ByVal p_ListViewSubItem As System.Windows.Forms.ListViewItem.ListViewSubItem)
        RaiseEvent SetWRaufUV(sender, p_WechselrichterID, p_UnterverteilungID, p_ListViewSubItem)
    End Sub

    ''' <summary>
    ''' The HV events pass only the sender and one decimal, with no ID or list cell.
    ''' </summary>
    Public Sub UserACAnschlussplan_Kabelquerschnitt_AbHV_Changed(ByVal sender As Object, ByVal p_Kabelquerschnitt_qmm As Decimal)
        RaiseEvent Kabelquerschnitt_AbHV_Changed(sender, p_Kabelquerschnitt_qmm)
    End Sub

    ''' <summary>
    ''' HV cable length in metres, forwarded unchanged like the other length events.
    ''' </summary>
    Public Sub UserACAnschlussplan_Kabellaenge_AbHV_Changed(ByVal sender As Object, ByVal p_Kabellaenge_m As Decimal)
        RaiseEvent Kabellaenge_AbHV_Changed(sender, p_Kabellaenge_m)
    End Sub

#End Region


End Class
