' Relays requests from embedded user controls to the form's own listeners. Handlers for the
' presentation, quick-design and battery-storage controls re-raise each request as a FrmMain
' event, so the form holds no printing or project logic here. The print-permission handler fans
' one query out to a series of test events, and each event fills its own ByRef flag. The storage
' controls are wired through paired addHandlers/removeHandlers overloads. Their handlers check the
' sender's type, and for combinations also reject Nothing, before re-raising.
Imports Galnelio.Web
Imports Galnelio.Dachzeichnung
Imports Galnelio.Auslegung
Imports SolcastLogin
Imports Galnelio.Wirtschaftlichkeit
Imports Galnelio.CAD
Imports Galnelio.Utilities
Imports Galnelio.Interface.PV
Imports GUI.PVSpeicher
Imports Galnelio.GUI.UserControls
Imports Galnelio.Interface
Imports Galnelio.Practices
Imports Galnelio.Dachzeichnung.Enumerationen
Imports Galnelio.Texte
Imports Galnelio.Controls

Partial Public Class FrmMain
    Inherits Form

    Public Event HandbuchOeffnen As HandbuchOeffnenEventHandler

#Region "Handler"

    Private Sub UserPraesentation_eventTestWasIstErlaubtZuDrucken(ByVal p_sender As Object, ByRef r_AusdruckAuslegungMoeglich As Boolean, ByRef r_AusdruckACAnschlussplanMoeglich As Boolean, ByRef r_AusdruckDachzeichnungMoeglich As Boolean, ByRef r_AusdruckDachinformationenMoeglich As Boolean, ByRef r_AusdruckDachzeichnungVerschattungMoeglich As Boolean, ByRef r_AusdruckStuecklisteMoeglich As Boolean, ByRef r_AusdruckWirtschaftlichkeitMoeglich As Boolean, ByRef r_AusdruckEigeneSeiten As Boolean, ByRef r_AusdruckAkkuDiagramme As Boolean, ByRef r_AusdruckIPadProjektdatenMoeglich As Boolean)
        ' One EventArgs instance is shared by all nine test events and carries no data; the
        ' answers travel only through the ByRef flags.
        Dim e As New EventArgs

        ' Each ByRef flag goes to the subscribers of its test event, and they may overwrite it. If
        ' an event has no subscriber, the flag keeps the value the presentation control passed in,
        ' so that value acts as the default.
        RaiseEvent testeAuslegung(p_sender, e, r_AusdruckAuslegungMoeglich)
        RaiseEvent testeACAnschlussplan(p_sender, e, r_AusdruckACAnschlussplanMoeglich)
        ' This test answers two flags at once, roof drawing and roof information, so one
        ' subscriber decides both.
        RaiseEvent testGeneratorInfo(p_sender, e, r_AusdruckDachzeichnungMoeglich, r_AusdruckDachinformationenMoeglich)
        RaiseEvent testeSchatten(p_sender, e, r_AusdruckDachzeichnungVerschattungMoeglich)
        RaiseEvent testStueckliste(p_sender, e, r_AusdruckStuecklisteMoeglich)
        RaiseEvent testeWirtschaftlichkeit(p_sender, e, r_AusdruckWirtschaftlichkeitMoeglich)
        RaiseEvent testeEigeneSeiten(p_sender, e, r_AusdruckEigeneSeiten)
        RaiseEvent testeAkkuDiagramme(p_sender, e, r_AusdruckAkkuDiagramme)
        RaiseEvent testeIpadImport(p_sender, e, r_AusdruckIPadProjektdatenMoeglich)
    End Sub

    ''' <summary>
    ''' Check this First
    ''' </summary>
    Private Sub UserPraesentation_eventDruckAuswahlChanged(ByVal p_sender As Object, ByVal p_WasIstZuDrucken As DruckAuswahl.enumWasIstZuDrucken, ByVal p_checked As Boolean)
        ' The selected print item and its checked state are forwarded unchanged. Subscribers learn
        ' from p_checked whether the item was ticked or unticked.
        RaiseEvent eventDruckAuswahlChanged(p_sender, p_WasIstZuDrucken, p_checked)
    End Sub

    Private Sub UserPraesentation_eventDatumsTypFuerAusdruckeChanged(ByVal p_sender As Object, ByVal p_DatumsTyp As Galnelio.Typ.ArtenVonDatum)
        RaiseEvent eventDatumsTypFuerAusdruckeChanged(p_sender, p_DatumsTyp)
    End Sub

    ''' <summary>
    ''' Quick-design printing goes out on its own event, separate from the project printout below,
    ''' though both pass the preview flag through unchanged.
    ''' </summary>
    Private Sub UserSchnellauslegung_eventStarteSchnellauslegungAusdruck(ByVal p_sender As Object, ByVal p_Vorschau As Boolean)
        RaiseEvent eventStarteSchnellauslegungsAusdruck(p_sender, p_Vorschau)
    End Sub
    Private Sub UserPraesentation_eventStarteAusdruck(ByVal p_sender As Object, ByVal p_Vorschau As Boolean)
        RaiseEvent eventStarteProjektAusdruck(p_sender, p_Vorschau)
    End Sub
    ''' <summary>
    ''' given by Präsentation, get by FrmMain for MultiPage
    ''' </summary>
    Private Sub UserPraesentation_eventSetMultipageanzahlen(ByVal p_sender As Object, ByVal p_DictAnzahl As Generic.Dictionary(Of Integer, Integer))
        ' The dictionary is a reference type and is handed on as is, so subscribers work on the
        ' same instance the presentation control built.
        RaiseEvent eventSetMulitpageAnzahl(p_sender, p_DictAnzahl)
    End Sub

    Private Sub UserPraesentation_eventStarteErweiterung(ByVal p_sender As Object, ByVal p_e As System.EventArgs)
        RaiseEvent eventStarteErweiterung(p_sender, p_e)
    End Sub
    Private Sub UserPraesentation_eventStarteDachNotizen(ByVal p_sender As Object, ByVal p_e As System.EventArgs)
        RaiseEvent eventStarteDachNotizen(p_sender, p_e)
    End Sub
    Private Sub UserPraesentation_eventStarteAngebotstext(ByVal p_sender As Object, ByVal p_e As System.EventArgs)
        RaiseEvent eventStarteAngebotstext(p_sender, p_e)
    End Sub
    Private Sub UserPraesentation_eventStarteEigeneSeiten(ByVal p_sender As Object, ByVal p_e As System.EventArgs)
        RaiseEvent eventStarteEigeneSeiten(p_sender, p_e)
    End Sub

    Private Sub testErweiterungenVorhanden_FrmMain(ByVal sender As Object, ByVal e As System.EventArgs, ByRef p_tester As Boolean)
        ' Subscribers set p_tester to report whether extensions exist; with no subscriber it keeps
        ' the value passed in.
        RaiseEvent testErweiterungenVorhanden(sender, e, p_tester)
    End Sub

#End Region

#Region "Dach"

    ''' <summary>
    ''' Calling an add overload twice for one control subscribes twice, and FrmMain's event would
    ''' then fire twice per request. Each add should be matched by one remove for the same control.
    ''' </summary>
    Public Sub addHandlers(ByRef p_receiver As UserPVSpeicherFilter)
        AddHandler p_receiver.schreibeKombinationInProjekt, AddressOf UserPVSpeicherFilter_SchreibeKombinationInProjekt
    End Sub

    Public Sub removeHandlers(ByRef p_receiver As UserPVSpeicherFilter)
        RemoveHandler p_receiver.schreibeKombinationInProjekt, AddressOf UserPVSpeicherFilter_SchreibeKombinationInProjekt
    End Sub

    Public Sub UserPVSpeicherFilter_SchreibeKombinationInProjekt(sender As Object, p_obj As Galnelio.Auslegung.Kombination.Data)
        ' A Nothing combination is dropped here. The sender must be a UserPVSpeicherFilter, so
        ' wiring this method to another control makes it silent.
        ' The storage run raises this on its worker thread; the project and its pages are written on the UI thread.
        If Me.InvokeRequired Then
            ' Invoke blocks until the UI thread has re-run this method with the same arguments.
            ' The Return then keeps the calling thread from raising the event a second time.
            Me.Invoke(New MethodInvoker(Sub() UserPVSpeicherFilter_SchreibeKombinationInProjekt(sender, p_obj)))
            Return
        End If
        If p_obj IsNot Nothing AndAlso TypeOf sender Is UserPVSpeicherFilter Then
            RaiseEvent SchreibeKombinationInProjektFrmMain(sender, p_obj)
        End If
    End Sub

    Public Sub addHandlers(ByRef p_receiver As UserPVSpeicherErgebnis)
        AddHandler p_receiver.schreibeProjektWerteAufDieGui, AddressOf UserPVSpeicherErgebnis1_schreibeProjektWerteAufDieGui
    End Sub

    Public Sub removeHandlers(ByRef p_receiver As UserPVSpeicherErgebnis)
        RemoveHandler p_receiver.schreibeProjektWerteAufDieGui, AddressOf UserPVSpeicherErgebnis1_schreibeProjektWerteAufDieGui
    End Sub

    Public Sub addHandlers(ByRef p_receiver As UserPVSpeicherAlternativen)
        ' Both alternatives events are routed to handlers that re-raise the same FrmMain events
        ' the filter and result controls use, so subscribers must look at the sender to tell the
        ' sources apart.
        AddHandler p_receiver.schreibeKombinationInProjekt, AddressOf userPVSpeicherAlternativen1_WRFilterAufGuiSchreiben
        AddHandler p_receiver.schreibeProjektWerteAufDieGui, AddressOf userPVSpeicherAlternativen1_schreibeProjektWerteAufDieGui
    End Sub

    Public Sub removeHandlers(ByRef p_receiver As UserPVSpeicherAlternativen)
        RemoveHandler p_receiver.schreibeKombinationInProjekt, AddressOf userPVSpeicherAlternativen1_WRFilterAufGuiSchreiben
        RemoveHandler p_receiver.schreibeProjektWerteAufDieGui, AddressOf userPVSpeicherAlternativen1_schreibeProjektWerteAufDieGui
    End Sub

    Public Sub addHandlers(ByRef p_receiver As UserPVSpeicherPraesentation)

    End Sub

    Public Sub removeHandlers(ByRef p_receiver As UserPVSpeicherPraesentation)

    End Sub

    ''' <summary>
    ''' The schreibeWerte delegate is not called here; it is passed on so the subscriber decides
    ''' when the results are written. Senders of any other type are ignored without notice.
    ''' </summary>
    Public Sub UserPVSpeicherErgebnis1_schreibeProjektWerteAufDieGui(ByVal sender As Object, ByVal func As UserPVSpeicherErgebnis.schreibeWerte)
        If TypeOf sender Is UserPVSpeicherErgebnis Then
            RaiseEvent AkkuAuslegungsErgenisseVonProjektAufDieGuiFrmMain(sender, func)
        End If
    End Sub

    Public Sub userPVSpeicherAlternativen1_WRFilterAufGuiSchreiben(sender As Object, p_obj As Galnelio.Auslegung.Kombination.Data)
        ' Unlike the storage-filter handler, this one runs on the thread that raised the event. A
        ' Nothing combination or a sender other than UserPVSpeicherAlternativen is dropped.
        If p_obj IsNot Nothing AndAlso TypeOf sender Is UserPVSpeicherAlternativen Then RaiseEvent SchreibeKombinationInProjektFrmMain(sender, p_obj)
    End Sub

    Public Sub userPVSpeicherAlternativen1_schreibeProjektWerteAufDieGui(ByVal sender As Object, ByVal func As UserPVSpeicherErgebnis.schreibeWerte)
        If TypeOf sender Is UserPVSpeicherAlternativen Then
            RaiseEvent AkkuAuslegungsErgenisseVonProjektAufDieGuiFrmMain(sender, func)
        End If
    End Sub

#End Region

#Region "Control Layout"

    Private Sub Registerkarte_MouseOver(ByVal sender As System.Object, ByVal e As System.EventArgs, ByVal p_groupName As String)
        ' DirectCast throws InvalidCastException if subNavQuickNav does not hold a UserQuickNav.
        Dim n As Galnelio.Controls.Navigation.UserQuickNav = DirectCast(Me.subNavQuickNav, Galnelio.Controls.Navigation.UserQuickNav)
        Dim a As Boolean = n.aktive
        If a Then
            n.Text = ""
        Else
            n.Text = ""
        End If

    End Sub

    Private Sub FrmMain_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs)
        ' Closing work is delegated to FrmMain_FormClosing with the same sender and arguments.
        FrmMain_FormClosing(sender, e)
    End Sub

#End Region

End Class
