' Relays events from the design user controls and the bill-of-materials user controls to the main
' form's own events, so that listeners on FrmMain receive each control's payload and write-back
' delegate unchanged. The addHandlers and removeHandlers overloads are chosen by the control's
' type and attach or detach the matching forwarding methods. They should be called in pairs for
' each control instance, because attaching twice makes every event forward twice. The design
' forwarders also raise setStatusMonitorErtragProjekt_kWh after each notification so the project
' yield monitor is refreshed. Some forwarders check the sender's type and drop the event when it
' does not match.
Imports Galnelio.Auslegung

Partial Public Class FrmMain
    Inherits Form


#Region "Events der Userobjekte"

    ''' <summary>
    ''' Forwards the combination only when it is not Nothing and the sender is a UserAuslegung. The
    ''' yield monitor refresh below runs in every case, even when nothing was forwarded.
    ''' </summary>
    Sub userVorschlagWRAuslegung1_WRFilterAufGuiSchreiben(ByVal sender As Object, ByVal p_obj As Kombination.Data)
        If Not p_obj Is Nothing Then
            If TypeOf sender Is GUI.Auslegung.UserAuslegung Then
                RaiseEvent SchreibeKombinationInProjektFrmMain(sender, p_obj)
            End If
        End If
        RaiseEvent setStatusMonitorErtragProjekt_kWh(Me, AddressOf setProjektMonitorErtragProjektMonitor_kWh)
    End Sub

    ''' <summary>
    ''' Passes the delegate that writes the design results on to FrmMain listeners, but only for a
    ''' UserAuslegung sender. The monitor refresh runs regardless of the sender.
    ''' </summary>
    Sub userVorschlagWRAuslegung1_schreibeProjektWerteAufDieGui(ByVal sender As Object, ByVal func As GUI.Auslegung.UserAuslegung.schreibeWerte)
        If TypeOf sender Is GUI.Auslegung.UserAuslegung Then
            RaiseEvent AuslegungsErgenisseVonProjektAufDieGuiFrmMain(sender, func)
        End If
        RaiseEvent setStatusMonitorErtragProjekt_kWh(Me, AddressOf setProjektMonitorErtragProjektMonitor_kWh)
    End Sub

    ''' <summary>
    ''' Funktion zum Hinzufüren von Event-Handlern für die 
    ''' Handlers für das Userobjekt UserAuslegungAlternative
    ''' </summary>
    ''' <remarks></remarks>
    Sub addHandlers(ByRef p_receiver As GUI.Auslegung.UserAuslegungAlternative)


        ' Attaches the alternative-design control to its own forwarders, which accept only a
        ' UserAuslegungAlternative sender and not a UserAuslegung.
        AddHandler p_receiver.schreibeKombinationInProjekt, AddressOf userVorschlagWRAuslegungAlternative1_WRFilterAufGuiSchreiben
        AddHandler p_receiver.schreibeProjektWerteAufDieGui, AddressOf userVorschlagWRAuslegungAlternative1_schreibeProjektWerteAufDieGui

    End Sub

    ''' <summary>
    ''' Funktion zum Entfernen von Event-Handlern für das Userobjekt UserAuslegungAlternative
    ''' </summary>
    ''' <remarks></remarks>
    Sub removeHandlers(ByRef p_receiver As GUI.Auslegung.UserAuslegungAlternative)


        ' Uses the same AddressOf targets as addHandlers, so the delegates compare equal and are
        ' actually detached.
        RemoveHandler p_receiver.schreibeKombinationInProjekt, AddressOf userVorschlagWRAuslegungAlternative1_WRFilterAufGuiSchreiben
        RemoveHandler p_receiver.schreibeProjektWerteAufDieGui, AddressOf userVorschlagWRAuslegungAlternative1_schreibeProjektWerteAufDieGui

    End Sub

    ''' <summary>
    ''' Works like the UserAuslegung forwarder but checks for UserAuslegungAlternative. A Nothing
    ''' combination skips forwarding and still refreshes the monitor.
    ''' </summary>
    Sub userVorschlagWRAuslegungAlternative1_WRFilterAufGuiSchreiben(ByVal sender As Object, ByVal p_obj As Kombination.Data)
        If Not p_obj Is Nothing Then
            If TypeOf sender Is GUI.Auslegung.UserAuslegungAlternative Then
                RaiseEvent SchreibeKombinationInProjektFrmMain(sender, p_obj)
            End If
        End If
        RaiseEvent setStatusMonitorErtragProjekt_kWh(Me, AddressOf setProjektMonitorErtragProjektMonitor_kWh)
    End Sub

    ''' <summary>
    ''' Schreibt Projektwerte auf die Gui
    ''' </summary>
    ''' <param name="sender">Der Sender.</param>
    ''' <param name="func">Funktion, welche die Daten auf die Gui schreib.</param>
    ''' <remarks></remarks>
    Sub userVorschlagWRAuslegungAlternative1_schreibeProjektWerteAufDieGui(ByVal sender As Object, ByVal func As GUI.Auslegung.UserAuslegung.schreibeWerte)
        ' The delegate type is UserAuslegung.schreibeWerte even for the alternative control, so
        ' both design controls feed the same FrmMain event.
        If TypeOf sender Is GUI.Auslegung.UserAuslegungAlternative Then
            RaiseEvent AuslegungsErgenisseVonProjektAufDieGuiFrmMain(sender, func)
        End If
        RaiseEvent setStatusMonitorErtragProjekt_kWh(Me, AddressOf setProjektMonitorErtragProjektMonitor_kWh)
    End Sub

    ''' <summary>
    ''' Attaches five events. StartERPExport goes directly to the menu handler
    ''' mIDateiExport_Quavitec_Click, so that handler's signature has to match the event's.
    ''' </summary>
    Sub addHandlers(ByRef p_receiver As GUI.Warenkorb.UserStueckliste)

        AddHandler p_receiver.StartStuecklistenExport, AddressOf userStueckliste1_StartStuecklistenExport
        AddHandler p_receiver.SetzeEinstellungenStuecklistenExport, AddressOf userStueckliste1_SetzeEinstellungenStuecklistenExport
        AddHandler p_receiver.BillOfMaterialsHolen, AddressOf userStueckliste1_BillOfMaterialsHolen
        AddHandler p_receiver.StartStuecklistenAusdruck, AddressOf userStueckliste1_StartStuecklistenAusdruck
        AddHandler p_receiver.StartERPExport, AddressOf mIDateiExport_Quavitec_Click

    End Sub

    ''' <summary>
    ''' Detaches the same five handlers as addHandlers. The order differs, but removal does not
    ''' depend on order.
    ''' </summary>
    Sub removeHandlers(ByRef p_receiver As GUI.Warenkorb.UserStueckliste)

        RemoveHandler p_receiver.StartStuecklistenAusdruck, AddressOf userStueckliste1_StartStuecklistenAusdruck
        RemoveHandler p_receiver.SetzeEinstellungenStuecklistenExport, AddressOf userStueckliste1_SetzeEinstellungenStuecklistenExport
        RemoveHandler p_receiver.BillOfMaterialsHolen, AddressOf userStueckliste1_BillOfMaterialsHolen
        RemoveHandler p_receiver.StartStuecklistenExport, AddressOf userStueckliste1_StartStuecklistenExport
        RemoveHandler p_receiver.StartERPExport, AddressOf mIDateiExport_Quavitec_Click

    End Sub
    Private Sub userStueckliste1_BillOfMaterialsHolen(ByVal sender As Object, ByVal func As GUI.Warenkorb.UserStueckliste.delegateSchreibeWerte)
        'Raise the event 
        If TypeOf sender Is GUI.Warenkorb.UserStueckliste Then
            ' Forwards only when the sender is a UserStueckliste. Any other sender is dropped
            ' without raising the event.
            RaiseEvent SchreibeBillOfMatierialsAufGui(sender, func)
        End If

    End Sub
    Private Sub userStueckliste1_SetzeEinstellungenStuecklistenExport(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Has no sender check, so sender and event args reach the listeners exactly as raised.
        RaiseEvent SetzeEinstellungenStuecklistenExport(sender, e)

    End Sub

    Private Sub userStueckliste1_StartStuecklistenAusdruck(ByVal sender As Object)
        'Raise the event 

        RaiseEvent StartStuecklistenAusdruck(sender)

    End Sub

    Private Sub userStueckliste1_StartStuecklistenExport(ByVal sender As Object)
        'Prüfen ob export geändert wird oder Initial gestartet wird.

        If TypeOf sender Is GUI.Warenkorb.UserManuelleBearbeitung Then

        End If

        ' Both UserStueckliste and UserManuelleBearbeitung attach this method, and every sender
        ' reaches this line, so listeners must inspect sender to tell which control started the
        ' export.
        RaiseEvent StartStuecklistenExport(sender)
    End Sub
    ''' <summary>
    ''' Calling addHandlers or removeHandlers for a UserMonitoring resolves to these overloads and
    ''' attaches or detaches nothing.
    ''' </summary>
    Sub addHandlers(ByRef p_receiver As GUI.Warenkorb.UserMonitoring)
    End Sub

    Sub removeHandlers(ByRef p_receiver As GUI.Warenkorb.UserMonitoring)
    End Sub
    Sub addHandlers(ByRef p_receiver As GUI.Warenkorb.UserManuelleBearbeitung)
        ' For the manual-editing control, the ERP export goes to mIERPBestellungAbschliessen_Click
        ' rather than the file-export handler used for UserStueckliste.
        AddHandler p_receiver.StartERPExport, AddressOf mIERPBestellungAbschliessen_Click

        AddHandler p_receiver.StartStuecklistenAusdruck, AddressOf userManuelleBearbeitung1_StartStuecklistenAusdruck
        AddHandler p_receiver.AddArtikelHinzufuegen, AddressOf userStueckliste1_FuegeArtiekelzuDifferenzStueckliste
        AddHandler p_receiver.StartStuecklistenExport, AddressOf userStueckliste1_StartStuecklistenExport
        AddHandler p_receiver.HoleArtiekelAusDB, AddressOf userStueckliste1_HoleArtiekelmitArtikelgruppe
        AddHandler p_receiver.SetzeEinstellungenStuecklistenExport, AddressOf userStueckliste1_SetzeEinstellungenStuecklistenExport
        ' Bill-of-materials requests from this control go to a separate forwarder that raises
        ' SchreibeManuelleBillOfMatierialsAufGui instead of SchreibeBillOfMatierialsAufGui.
        AddHandler p_receiver.BillOfMaterialsHolen, AddressOf userManuelleBestellung1_BillOfMaterialsHolen
        AddHandler p_receiver.SetzeStuecklisteZurueck, AddressOf userStueckliste1_SteucklisteZuruecksetzen

    End Sub

    ''' <summary>
    ''' Detaches all eight handlers attached by the matching addHandlers overload, each with the
    ''' same target method.
    ''' </summary>
    Sub removeHandlers(ByRef p_receiver As GUI.Warenkorb.UserManuelleBearbeitung)

        RemoveHandler p_receiver.StartStuecklistenAusdruck, AddressOf userManuelleBearbeitung1_StartStuecklistenAusdruck
        RemoveHandler p_receiver.StartERPExport, AddressOf mIERPBestellungAbschliessen_Click

        RemoveHandler p_receiver.SetzeEinstellungenStuecklistenExport, AddressOf userStueckliste1_SetzeEinstellungenStuecklistenExport
        RemoveHandler p_receiver.BillOfMaterialsHolen, AddressOf userManuelleBestellung1_BillOfMaterialsHolen
        RemoveHandler p_receiver.StartStuecklistenExport, AddressOf userStueckliste1_StartStuecklistenExport
        RemoveHandler p_receiver.HoleArtiekelAusDB, AddressOf userStueckliste1_HoleArtiekelmitArtikelgruppe
        RemoveHandler p_receiver.SetzeStuecklisteZurueck, AddressOf userStueckliste1_SteucklisteZuruecksetzen
        RemoveHandler p_receiver.AddArtikelHinzufuegen, AddressOf userStueckliste1_FuegeArtiekelzuDifferenzStueckliste

    End Sub

    Private Sub userManuelleBearbeitung1_StartStuecklistenAusdruck(ByVal sender As Object)
        ' Raises the same StartStuecklistenAusdruck event as the UserStueckliste forwarder, so
        ' print listeners cannot tell the two sources apart except by sender.
        RaiseEvent StartStuecklistenAusdruck(sender)

    End Sub
    ''' <summary>
    ''' This method is attached to UserManuelleBearbeitung, yet it forwards only when the sender
    ''' passes TypeOf UserStueckliste. Senders that fail the check are dropped.
    ''' </summary>
    Private Sub userManuelleBestellung1_BillOfMaterialsHolen(ByVal sender As Object, ByVal func As GUI.Warenkorb.UserStueckliste.delegateSchreibeWerte)
        'Raise the event 
        If TypeOf sender Is GUI.Warenkorb.UserStueckliste Then
            RaiseEvent SchreibeManuelleBillOfMatierialsAufGui(sender, func)
        End If

    End Sub
    ''' <summary>
    ''' Forwards the reset request along with the write-back delegate, so the listener receives what
    ''' it needs to rewrite the list after resetting.
    ''' </summary>
    Private Sub userStueckliste1_SteucklisteZuruecksetzen(ByVal sender As Object, ByVal e As System.EventArgs, ByVal p_func As GUI.Warenkorb.UserStueckliste.delegateSchreibeWerte)
        'Raise the event 
        RaiseEvent SetzeStuecklisteZurueck(sender, e, p_func)

    End Sub

    ''' <summary>
    ''' Forwards the requested article group and the delegate that fills the selection list view,
    ''' with no sender check.
    ''' </summary>
    Private Sub userStueckliste1_HoleArtiekelmitArtikelgruppe(ByVal p_sender As Object, ByVal p_ArtikelGruppe As Galnelio.Typ.ArtikelGruppe, ByVal p_func As GUI.Warenkorb.UserManuelleBearbeitung.delegateSchreibeLVAuswahlartikel)
        'Raise the event 
        RaiseEvent holeArtiekelmitArtikelgruppe(p_sender, p_ArtikelGruppe, p_func)

    End Sub


#End Region

End Class
