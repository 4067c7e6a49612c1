' Acts as the main form's relay between child user controls and the form's own events. Most public
' handlers check the sender's runtime type and re-raise a matching form event with the same
' arguments, including callback delegates, so that the handler of that event can write results
' back to the requesting control. Add/remove method pairs subscribe and unsubscribe these handlers
' on specific control types, and they must be called symmetrically. The form also rebuilds the
' inverter filter panel on request, forwards zoom commands to the selected string-wiring view, and
' toggles the wait cursor.
Imports Galnelio.Artikel
Imports Galnelio.Auslegung
Imports Galnelio.Interface

Partial Public Class FrmMain
    Inherits Form



#Region "Events"







#End Region


#Region "Eventhandler für Strangverschaltung"


    Public Sub strangverschaltungZoomOut(ByVal sender As Object, ByVal e As System.EventArgs)

        ' The TypeOf test comes first, so the TryCast below cannot yield Nothing. When no element
        ' or a different element type is selected, the click is ignored.
        If Me.navUserMainFrameUserContainer.SelectedElement IsNot Nothing AndAlso TypeOf Me.navUserMainFrameUserContainer.SelectedElement Is GUI.Auslegung.UserStrangverschaltung Then

            Dim auslegung As GUI.Auslegung.UserStrangverschaltung
            auslegung = TryCast(Me.navUserMainFrameUserContainer.SelectedElement, GUI.Auslegung.UserStrangverschaltung)

            ' Passes the original sender and event args through unchanged, so the view sees the
            ' same arguments the menu or button produced.
            auslegung.ZoomOut(sender, e)

        End If

    End Sub

    Public Sub strangverschaltungZurueck(sender As Object, e As System.EventArgs)
        'not implemented at now

        If Me.navUserMainFrameUserContainer.SelectedElement IsNot Nothing Then

            Dim auslegung As GUI.Auslegung.UserStrangverschaltung
            ' No type test precedes this cast, unlike the zoom handler, so auslegung is Nothing
            ' whenever the selected element is not a UserStrangverschaltung.
            auslegung = TryCast(Me.navUserMainFrameUserContainer.SelectedElement, GUI.Auslegung.UserStrangverschaltung)


        End If

    End Sub

    Public Sub strangverschaltungVorwaerts(sender As Object, e As System.EventArgs)
        'not implemented at now

        If Me.navUserMainFrameUserContainer.SelectedElement IsNot Nothing Then

            Dim auslegung As GUI.Auslegung.UserStrangverschaltung
            ' Same cast as in strangverschaltungZurueck: it yields Nothing for any other selected
            ' element type.
            auslegung = TryCast(Me.navUserMainFrameUserContainer.SelectedElement, GUI.Auslegung.UserStrangverschaltung)


        End If

    End Sub

#End Region

#Region "EventHandler für UserAuswahlModul (Auslegung_Hauptform)"


    Public Sub addHandlersFromUserAuswahlModultyp(ByRef p_receiver As UserAuswahlModul)
        ' Only PVModulChanged is wired here. Each call adds one more subscription, so calling it
        ' twice makes userAuswahlModultyp_Changed run twice per event until
        ' removeHandlersFromUserAuswahlModultyp is called twice.
        AddHandler p_receiver.PVModulChanged, AddressOf userAuswahlModultyp_Changed
    End Sub

    Public Sub removeHandlersFromUserAuswahlModultyp(ByRef p_receiver As UserAuswahlModul)
        ' RemoveHandler matches by the same method on this form instance, so it undoes exactly one
        ' earlier AddHandler. Call it before discarding the control so the control no longer
        ' references the form.
        RemoveHandler p_receiver.PVModulChanged, AddressOf userAuswahlModultyp_Changed
    End Sub

    ''' <summary>
    ''' übergibt die Werte an die Child-Form
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="p_PVModul"></param>
    ''' <remarks></remarks>
    Public Sub userAuswahlModultyp_IndexChanged(ByVal sender As Object, _
                                            ByVal p_PVModul As Galnelio.Artikel.PVModul)

        ' Only a FrmAuswahlModul sender is forwarded. Events from any other sender are dropped
        ' silently.
        If TypeOf sender Is FrmAuswahlModul Then
            RaiseEvent PVModulChangedDatenVonGui(sender, p_PVModul)
        End If

    End Sub

    ''' <summary>
    ''' übergibt bei Änderung im Child die Werte an das UserControl UserAuswahlModul
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="p_PVModul"></param>
    ''' <remarks></remarks>
    Public Sub userAuswahlModultyp_Changed(ByVal sender As Object, _
                                           ByVal p_PVModul As Galnelio.Artikel.PVModul)

        ' Unlike the re-raise, the tab caption update below runs for every sender, including ones
        ' filtered out here.
        If TypeOf sender Is FrmAuswahlModul Then
            RaiseEvent LesePVModulDatenVonGui(sender, p_PVModul)
        End If

        ' Runs after the re-raise, so handlers of LesePVModulDatenVonGui have already run before
        ' the tab title is refreshed from NameOfActiveChild.
        Me.TabPage_Modul.Text = NameOfActiveChild(Me)

    End Sub

    Public Sub userAuswahlModultyp_SelektierePVModulAufGui(ByVal sender As Object, _
                                                      ByVal func As UserAuswahlModul.selektierePVModul)

        ' The selection delegate is passed on unchanged, so the handler of SelektierePVModulAufGui
        ' can call back into the filter control.
        If TypeOf sender Is GUI.PVGenerator.UserFilterPVModule Then
            RaiseEvent SelektierePVModulAufGui(sender, func)
        End If

    End Sub

    Public Sub userAuswahlModultyp_speicherPVModuleFilterInProjekt(ByVal sender As Object, _
                                                                   ByVal p_Filter As Galnelio.PVGenerator.FilterPVModule, _
                                                                   ByVal p_liste As Galnelio.PVGenerator.FilterPVModulListe)


        ' Both the filter and the list are forwarded by reference. This relay does not copy them.
        If TypeOf sender Is GUI.PVGenerator.UserFilterPVModule Then

            RaiseEvent speicherPVModuleFilterInProjekt(sender, p_Filter, p_liste)
        End If


    End Sub


    Public Sub userAuswahlModultyp_WerteHolen(ByVal sender As Object, _
        ByVal p_Filter As Galnelio.PVGenerator.FilterPVModule, _
        ByVal func As UserAuswahlModul.schreibeWerte)


        ' Forwards the current filter plus the write-back delegate so the receiver can fill the
        ' module list on the requesting control.
        If TypeOf sender Is GUI.PVGenerator.UserFilterPVModule Then
            RaiseEvent SchreibePVModuleAufGui(sender, p_Filter, func)
        End If

    End Sub

    Public Sub userAuswahlModultyp_PVFilterWertAusProjektHolen(ByVal sender As Object, _
                                                      ByVal aktuellerFilter As Galnelio.PVGenerator.FilterPVModule, _
                                                               ByVal p_func As GUI.PVGenerator.UserFilterPVModule.schreibeWerte)


        ' Same pattern for reading a stored filter from the project: the receiver is expected to
        ' invoke p_func with the loaded values.
        If TypeOf sender Is GUI.PVGenerator.UserFilterPVModule Then
            RaiseEvent LesePVModuleFilterVonProjekt(sender, aktuellerFilter, p_func)
        End If

    End Sub

#End Region


#Region "EventHandler für UserAuswahlModul (Auslegung_Hauptform)"


    Public Sub WirtschaftlichkeitHolen(ByVal p_sender As Object, _
                                      ByVal p_func As UserWirtschaftlichkeitAusgabe.delegateSchreibeWerte)

        ' This relay has no sender type test, so any caller's request is forwarded.
        RaiseEvent WirtschaftlichkeitPVProfitProjektHolen(p_sender, p_func)

    End Sub

    ''' <summary>
    ''' Holt sich die benötigten Event aus dem Hauptfenster
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="func"></param>
    ''' <remarks></remarks>
    Public Sub wirtschaftlichkeitsDatenHolen(ByVal sender As Object, _
                                             ByVal func As GUI.Service.UserWirtschaftlichkeitsAnalyse.schreibeWerte)

        ' Only UserWirtschaftlichkeitsAnalyse senders are forwarded. The delegate type matches
        ' that control's schreibeWerte.
        If TypeOf sender Is GUI.Service.UserWirtschaftlichkeitsAnalyse Then
            RaiseEvent userWirtschaftlichkeitsbetrachtungDatenHolen(sender, func)
        End If


    End Sub


    ''' <summary>
    ''' Holt sich die benötigten Event aus dem Hauptfenster
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="func"></param>
    ''' <remarks></remarks>
    Public Sub wirtschaftlichkeitsDatenHolenFuerEinstellung(ByVal sender As Object, _
                                                            ByVal func As GUI.Service.UserWirtschaftlichkeitsFinanzierung.schreibeWerte)


        ' Separate from wirtschaftlichkeitsDatenHolen because the delegate type belongs to
        ' UserWirtschaftlichkeitsFinanzierung, and this relay raises a different form event.
        If TypeOf sender Is GUI.Service.UserWirtschaftlichkeitsFinanzierung Then
            RaiseEvent userWirtschaftlichkeitsbetrachtungDatenHolenFuerEinstellung(sender, func)
        End If


    End Sub


    Public Sub wirtschaftlichkeitsDatenHolenFuerFrmKreditkonditionen(ByVal sender As Object, _
                                                      ByVal func As FrmKreditkonditionen.schreibeWerte)

        ' Accepts only the credit-conditions form as sender.
        If TypeOf sender Is FrmKreditkonditionen Then
            RaiseEvent WirtschaftlichkeitsDatenHolenFuerKreditkonditionen(sender, func)
        End If

    End Sub


    Public Sub wirtschaftlichkeitsDatenSpeichern(ByVal sender As Object, _
                                                      ByVal WirtProjekt As Galnelio.Wirtschaftlichkeit.Konverter.Projekt)

        ' Only the financing control may trigger the save. The project object is handed on as
        ' received.
        If TypeOf sender Is GUI.Service.UserWirtschaftlichkeitsFinanzierung Then
            RaiseEvent eventWirtschaftlichkeitsDatenSpeichern(sender, WirtProjekt)
        End If


    End Sub


#End Region


#Region "EventHandler für Auslegung_Hauptform"


    ''' <summary>
    ''' Overload selected by parameter type. It must be paired with the removeHandlers overload for
    ''' UserAbfrageParameter, because repeated calls stack subscriptions.
    ''' </summary>
    Public Sub addHandlers(ByRef p_receiver As GUI.Auslegung.UserAbfrageParameter)

        AddHandler p_receiver.WRFilterChanged, AddressOf userAbfrageParameter1_WRFilterChanged
        AddHandler p_receiver.WRFilterHolen, AddressOf userAbfrageParameter1_WRFilterAufGuiSchreiben

    End Sub

    Public Sub removeHandlers(ByRef p_receiver As GUI.Auslegung.UserAbfrageParameter)

        ' Removes the same two method subscriptions added in addHandlers, one of each per call.
        RemoveHandler p_receiver.WRFilterChanged, AddressOf userAbfrageParameter1_WRFilterChanged
        RemoveHandler p_receiver.WRFilterHolen, AddressOf userAbfrageParameter1_WRFilterAufGuiSchreiben

    End Sub

    Private Sub userAbfrageParameter1_WRFilterChanged(ByVal sender As Object, _
                                                  ByVal p_WRFilter As Galnelio.PVGenerator.Filter)
        If TypeOf sender Is GUI.Auslegung.UserAbfrageParameter Then

        End If

    End Sub

    Private Sub userAbfrageParameter1_WRFilterAufGuiSchreiben(ByVal sender As Object, _
                                                  ByVal func As GUI.Auslegung.UserAbfrageParameter.schreibeWert)
    End Sub

#End Region

#Region "Filter Wechselrichter-Auswahl"

    ''' <summary>
    ''' Datenweitergabe an das UserControl
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub userFilterWechselrichterAuswerten(sender As Object, _
                                                 ByVal p_filter As Galnelio.PVGenerator.FilterWechselrichter, _
                                                 ByVal p_name As String, _
                                                 ByVal func As GUI.Auslegung.UserFilterWechselrichter.setzeWechselrichter)



        ' Forwards the filter, the name, and the setter delegate only when the request comes from
        ' a UserFilterWechselrichter. The receiver uses the delegate to push the chosen inverter
        ' back.
        If TypeOf sender Is GUI.Auslegung.UserFilterWechselrichter Then
            RaiseEvent WRFilterAuswerten(sender, p_filter, p_name, func)
        End If

    End Sub

#End Region

#Region "Methoden"

    ''' <summary>
    ''' Sets both UseWaitCursor and Cursor on the status label as well as the form cursor. Nothing
    ''' here restores them, so every path, including failures, needs a matching resetWaiting.
    ''' </summary>
    Public Sub setWaiting()
        LabelStatusHauptform.UseWaitCursor = True
        LabelStatusHauptform.Cursor = Cursors.WaitCursor
        Me.Cursor = Cursors.WaitCursor
    End Sub


    ''' <summary>
    ''' Mirror of setWaiting, restoring Default on the label and the form.
    ''' </summary>
    Public Sub resetWaiting()
        LabelStatusHauptform.UseWaitCursor = False
        LabelStatusHauptform.Cursor = Cursors.Default
        Me.Cursor = Cursors.Default
    End Sub

#End Region

#Region "Eventhandler (User)Auslegung"

    ''' <summary>
    ''' Overload for UserAuslegung that wires four events. Each call adds one subscription per
    ''' event, so pair it with exactly one removeHandlers call.
    ''' </summary>
    Public Sub addHandlers(ByRef p_receiver As GUI.Auslegung.UserAuslegung)

        AddHandler p_receiver.schreibeKombinationInProjekt, AddressOf userVorschlagWRAuslegung1_WRFilterAufGuiSchreiben
        AddHandler p_receiver.schreibeProjektWerteAufDieGui, AddressOf userVorschlagWRAuslegung1_schreibeProjektWerteAufDieGui
        ' Routes the yield in kWh reported by the design control to the form's status monitor
        ' method.
        AddHandler p_receiver.setStatusMonitorErtragProjekt_kWh, AddressOf setProjektMonitorErtragFrmMainSub_kWh
        AddHandler p_receiver.ansichtWechselrichterFilterAendern, AddressOf ansichtWechselrichterFilterAendern

    End Sub

    ''' <summary>
    ''' Unsubscribes the same four handlers one time each. Omitting this keeps the control's events
    ''' pointing at this form.
    ''' </summary>
    Public Sub removeHandlers(ByRef p_receiver As GUI.Auslegung.UserAuslegung)

        RemoveHandler p_receiver.schreibeKombinationInProjekt, AddressOf userVorschlagWRAuslegung1_WRFilterAufGuiSchreiben
        RemoveHandler p_receiver.schreibeProjektWerteAufDieGui, AddressOf userVorschlagWRAuslegung1_schreibeProjektWerteAufDieGui
        RemoveHandler p_receiver.setStatusMonitorErtragProjekt_kWh, AddressOf setProjektMonitorErtragFrmMainSub_kWh
        RemoveHandler p_receiver.ansichtWechselrichterFilterAendern, AddressOf ansichtWechselrichterFilterAendern

    End Sub


    ''' <summary>
    ''' Every call removes and disposes the panels added by earlier calls; when p_show is True it
    ''' builds a new UserFilterWechselrichter and adds it to TabPage_Filter_WR.
    ''' </summary>
    Private Sub ansichtWechselrichterFilterAendern(sender As Object, e As System.EventArgs, p_show As Boolean)


        Dim comp As GUI.Auslegung.UserFilterWechselrichter

        ' Iterates backwards because removing a control shifts the indices of later ones. A
        ' forward loop over indices 0..2 with two panels would skip the second after the first is
        ' removed.
        For i As Integer = Me.TabPage_Filter_WR.Controls.Count - 1 To 0 Step -1
            Dim alt As GUI.Auslegung.UserFilterWechselrichter = TryCast(Me.TabPage_Filter_WR.Controls(i), GUI.Auslegung.UserFilterWechselrichter)
            If alt IsNot Nothing Then
                ' Detaches before Dispose so the discarded panel no longer calls
                ' userFilterWechselrichterAuswerten. Other control types on the tab page are left
                ' in place.
                RemoveHandler alt.FilterWechselrichterVorsortieren, AddressOf userFilterWechselrichterAuswerten
                Me.TabPage_Filter_WR.Controls.Remove(alt)
                alt.Dispose()
            End If
        Next

        ' With p_show False the method only clears old panels, leaving the tab page without a
        ' filter panel.
        If Not p_show Then
            Return
        End If

        ' The form passes itself to the panel's constructor.
        comp = New GUI.Auslegung.UserFilterWechselrichter(Me)

        ' The panel is placed at the top left of the tab page's display area.
        comp.Location = TabPage_Filter_WR.DisplayRectangle.Location

        ' Subscribed before the panel is added and before SimpleInit, so a
        ' FilterWechselrichterVorsortieren raised during initialisation already reaches this form.
        AddHandler comp.FilterWechselrichterVorsortieren, AddressOf userFilterWechselrichterAuswerten

        Me.TabPage_Filter_WR.Controls.Add(comp)

        comp.SimpleInit()
        ' Called after Add, since z-order only applies within the parent's control collection.
        ' This puts the panel above the tab page's other controls.
        comp.BringToFront()


    End Sub


#End Region


End Class
