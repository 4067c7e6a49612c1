' Declares the delegate types that this part of the partial control uses for its events about the
' AC connection plan. They fall into three groups: callbacks that carry an ACAnschlussPlan,
' queries whose ByRef argument the handler fills in, and change notifications for each cable
' segment (WR, UV, HV, Zaehler) and for NASchutz. Every signature that takes a WechselrichterID or
' UnterverteilungID also passes a ListViewItem.ListViewSubItem, which ties the change to one list
' cell. The material and Verlegeart signatures, and all those for HV and Zaehler, carry only the
' new value.
Imports Galnelio
Imports Galnelio.Forms
Imports Galnelio.Lizenz
Imports Galnelio.Typ
Imports System.Math
Imports Infragistics.Win.UltraWinChart

Namespace GUI.ACAnschlussplan
Partial Public Class UserACAnschlussplan
    Inherits Galnelio.UserControl
    Implements Galnelio.Navigation.IControlUserMainFrame
    Implements Galnelio.Controls.IReloadable


#Region "Events"

    ''' <summary>
    ''' The handler gets a schreibeWerte callback instead of a plan. Calling it with a plan passes
    ''' values back to whoever supplied the callback, without any return value.
    ''' </summary>
    Public Delegate Sub schreibeProjektWerteAufDieGuiEventHandler(ByVal sender As Object, ByVal func As schreibeWerte)
    ''' <summary>
    ''' Callback type shared by the project-values event and SetMaxAnzahlUVEventHandler, so both
    ''' hand a plan object back the same way.
    ''' </summary>
    Public Delegate Sub schreibeWerte(ByVal p_Anschlussplan As Galnelio.ACAnschlussPlan.ACAnschlussPlan)
    ' Setzt eine neue Max.Anzahl an Unterverteilungen
    Public Delegate Sub SetMaxAnzahlUVEventHandler(ByVal sender As Object, ByVal p_AnzahlUV As Integer, ByVal p_Kabelmaterial As Typ.Kabelmaterial, ByVal p_Kabelverlegeart As Typ.KabelVerlegeart, ByVal func As schreibeWerte)
    ''' <summary>
    ''' Links one WR to one UV, each by ID. The sub-item marks the list cell the choice came from.
    ''' </summary>
    Public Delegate Sub SetWRaufUVEventHandler(ByVal sender As Object, ByVal p_WechselrichterID As Integer, ByVal p_UnterverteilungID As Integer, ByVal p_ListViewSubItem As ListViewItem.ListViewSubItem)

    ''' <summary>
    ''' p_Anschlussplan is ByRef, so a handler's assignment replaces the raiser's variable. If no
    ''' handler sets it, it keeps whatever the raiser passed in.
    ''' </summary>
    Public Delegate Sub GetAnschlussPlanEventHandler(ByVal sender As Object, ByRef p_Anschlussplan As Galnelio.ACAnschlussPlan.ACAnschlussPlan, ByVal p_ListViewSubItem As ListViewItem.ListViewSubItem)

    ''' <summary>
    ''' Same ByRef pattern: the handler writes the phase count for the given WR into p_AnzahlPhasen.
    ''' </summary>
    Public Delegate Sub GetAnzahlPhasenEventHandler(ByVal sender As Object, ByVal p_WechselrichterID As Integer, ByRef p_AnzahlPhasen As Integer, ByVal p_ListViewSubItem As ListViewItem.ListViewSubItem)

    ''' <summary>
    ''' All three phase flags travel together, so a handler always receives the complete wiring
    ''' state of the WR, not a single toggled phase.
    ''' </summary>
    Public Delegate Sub BeschaltungPhasen_AbWR_ChangedEventHandler(ByVal sender As Object, ByVal p_WechselrichterID As Integer, ByVal p_Phase1 As Boolean, ByVal p_Phase2 As Boolean, ByVal p_Phase3 As Boolean, ByVal p_ListViewSubItem As ListViewItem.ListViewSubItem)

    ' WR nach UV
    Public Delegate Sub Kabelquerschnitt_AbWR_ChangedEventHandler(ByVal sender As Object, ByVal p_WechselrichterID As Integer, ByVal p_Kabelquerschnitt_qmm As Decimal, ByVal p_ListViewSubItem As ListViewItem.ListViewSubItem)
    ''' <summary>
    ''' Decimal keeps the entered value as typed, without binary floating-point rounding.
    ''' </summary>
    Public Delegate Sub Kabellaenge_AbWR_ChangedEventHandler(ByVal sender As Object, ByVal p_WechselrichterID As Integer, ByVal p_Kabellaenge_m As Decimal, ByVal p_ListViewSubItem As ListViewItem.ListViewSubItem)
    ''' <summary>
    ''' Fuse type and fuse level (next signature) are separate delegates, so each change is reported
    ''' on its own.
    ''' </summary>
    Public Delegate Sub SicherungArt_AbWR_ChangedEventHandler(ByVal sender As Object, ByVal p_WechselrichterID As Integer, ByVal p_SicherungArt As Sicherungstyp, ByVal p_ListViewSubItem As ListViewItem.ListViewSubItem)
    Public Delegate Sub SicherungStufe_AbWR_ChangedEventHandler(ByVal sender As Object, ByVal p_WechselrichterID As Integer, ByVal p_SicherungStufe As Decimal, ByVal p_ListViewSubItem As ListViewItem.ListViewSubItem)
    ''' <summary>
    ''' Material and laying method apply to the whole WR segment, so neither carries an ID or a list
    ''' cell.
    ''' </summary>
    Public Delegate Sub KabelmaterialWR_ChangedEventHandler(ByVal sender As Object, ByVal p_Kabelmaterial As Typ.Kabelmaterial)
    Public Delegate Sub VerlegeartWR_ChangedEventHandler(ByVal sender As Object, ByVal p_KabelVerlegeart As Typ.KabelVerlegeart)

    ' UV nach HV
    Public Delegate Sub Kabelquerschnitt_AbUV_ChangedEventHandler(ByVal sender As Object, ByVal p_WechselrichterID As Integer, ByVal p_Kabelquerschnitt_qmm As Decimal, ByVal p_ListViewSubItem As ListViewItem.ListViewSubItem)
    ''' <summary>
    ''' Keyed by UnterverteilungID, so the length belongs to one UV row.
    ''' </summary>
    Public Delegate Sub Kabellaenge_AbUV_ChangedEventHandler(ByVal sender As Object, ByVal p_UnterverteilungID As Integer, ByVal p_Kabellaenge_m As Decimal, ByVal p_ListViewSubItem As ListViewItem.ListViewSubItem)
    Public Delegate Sub KabelmaterialUV_ChangedEventHandler(ByVal sender As Object, ByVal p_Kabelmaterial As Typ.Kabelmaterial)
    Public Delegate Sub VerlegeartUV_ChangedEventHandler(ByVal sender As Object, ByVal p_KabelVerlegeart As Typ.KabelVerlegeart)

    ' HV nach Zaehler
    Public Delegate Sub Kabelquerschnitt_AbHV_ChangedEventHandler(ByVal sender As Object, ByVal p_Kabelquerschnitt_qmm As Decimal)
    ''' <summary>
    ''' From HV onward there is a single segment, so these signatures drop IDs and list cells and
    ''' carry just the new value.
    ''' </summary>
    Public Delegate Sub Kabellaenge_AbHV_ChangedEventHandler(ByVal sender As Object, ByVal p_Kabellaenge_m As Decimal)
    Public Delegate Sub SicherungArt_AbHV_ChangedEventHandler(ByVal sender As Object, ByVal p_SicherungArt As Sicherungstyp)
    Public Delegate Sub SicherungStufe_AbHV_ChangedEventHandler(ByVal sender As Object, ByVal p_SicherungStufe As Decimal)
    Public Delegate Sub KabelmaterialHV_ChangedEventHandler(ByVal sender As Object, ByVal p_Kabelmaterial As Typ.Kabelmaterial)
    Public Delegate Sub VerlegeartHV_ChangedEventHandler(ByVal sender As Object, ByVal p_KabelVerlegeart As Typ.KabelVerlegeart)

    ' Zaehler nach HV
    Public Delegate Sub Kabelquerschnitt_AbZaehler_ChangedEventHandler(ByVal sender As Object, ByVal p_Kabelquerschnitt_qmm As Decimal)
    Public Delegate Sub Kabellaenge_AbZaehler_ChangedEventHandler(ByVal sender As Object, ByVal p_Kabellaenge_m As Decimal)
    Public Delegate Sub SicherungArt_AbZaehler_ChangedEventHandler(ByVal sender As Object, ByVal p_SicherungArt As Sicherungstyp)
    Public Delegate Sub SicherungStufe_AbZaehler_ChangedEventHandler(ByVal sender As Object, ByVal p_SicherungStufe As Decimal)
    Public Delegate Sub KabelmaterialZaehler_ChangedEventHandler(ByVal sender As Object, ByVal p_Kabelmaterial As Typ.Kabelmaterial)
    Public Delegate Sub VerlegeartZaehler_ChangedEventHandler(ByVal sender As Object, ByVal p_KabelVerlegeart As Typ.KabelVerlegeart)

    ' Zaehler nach NAShutz
    Public Delegate Sub SicherungArt_NachZaehler_ChangedEventHandler(ByVal sender As Object, ByVal p_SicherungArt As Sicherungstyp)
    ''' <summary>
    ''' After the Zaehler only the fuse type and level are reported. No cable values are declared
    ''' for this segment.
    ''' </summary>
    Public Delegate Sub SicherungStufe_NachZaehler_ChangedEventHandler(ByVal sender As Object, ByVal p_SicherungStufe As Decimal)

    'NASchalter
    Public Delegate Sub NASchutz_ChangedEventHandler(ByVal sender As Object, ByVal p_NASchutz As Boolean)

#End Region

End Class
End Namespace
