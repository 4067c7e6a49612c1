' Wires the form to a roof-drawing control (UserDachZeichnung) and reacts to its events.
' addHandlers and removeHandlers attach and detach matching handler sets on one receiver. Some
' handlers pass an event on by raising the form's own event with the same arguments. Two handlers
' only set the flag wurdeDachVollbelegt. The rest create, show, hide or remove input controls in
' pnlInput and pnlInputPos. Call removeHandlers with the same receiver before that control is
' dropped or replaced; otherwise the form keeps receiving its events.
Imports System.Drawing.Drawing2D
Imports System.Timers
Imports System.Drawing.Printing
Imports Galnelio.Pvscout.Settings

Imports System.ComponentModel.Design
Imports System.Reflection
Imports System.Xml.XPath
Imports System.Deployment.Application


Imports PVscout.PVAnlage
Imports PVscout.Dachverschattung
Imports PVScout.UserStoerobjekt
Imports PVscout.Dachzeichnung
Imports PVscout.Dachfläche
Imports PVscout.ClsSerialisation
Imports PVscout.Objektplatzierung
Imports PVscout.Interface
Imports Calnovia.Montagesysteme
Imports PVscout.clsArtikel
Imports PVscout.PVGenerator
Imports PVscout.Formulare
Imports PVscout.Settings
Imports PVscout.Lizenz
Imports Galnelio
Partial Public Class FrmMain
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' AddHandler does not check for an existing subscription. Calling this twice on the same
    ''' receiver attaches every handler twice, and each event then runs its handler twice.
    ''' </summary>
    Public Sub addHandlers(ByRef p_receiver As GUI.PVGenerator.UserDachZeichnung)
        AddHandler p_receiver.RoofSelectedChanged, AddressOf userDachZeichnung_RoofSelectedChanged
        AddHandler p_receiver.AbstandZwischenDenPVModulenBerechnen, AddressOf Dachzeichnung_AbstandZwischenDenPVModulenBerechnen
        AddHandler p_receiver.SelectedModulChanged, AddressOf userDachZeichnung_SelectedModulChanged
        AddHandler p_receiver.RoofpointPositionChanged, AddressOf userDachZeichnung_RoofpointPositionChanged
        AddHandler p_receiver.zeigeStoerObjektEigenschaftenAn, AddressOf ZeigeStoerObjektEigenschaftenAn_Dachzeichnung
        AddHandler p_receiver.eventModulAnzahlChanged, AddressOf ModuleAnzahlChanged_Dachzeichnung
        AddHandler p_receiver.eventIShadyAnzahlChanged, AddressOf IShadyAnzahlChanged_Dachzeichnung
        AddHandler p_receiver.eventWaitingStatusChanged, AddressOf DachZeichnung_WaitingStatusChanged
        AddHandler p_receiver.SchliesseModulAuswahl_UserDach, AddressOf Schliesse_Dachzeichnung
        AddHandler p_receiver.OeffneModulAuswahl_UserDach, AddressOf OeffneModulAuswahl_Dachzeichnung
        AddHandler p_receiver.OeffneStoerobjekte_UserDach, AddressOf OeffneStoerobjekte_Dachzeichnung
        AddHandler p_receiver.OeffnePlatzierung_UserDach, AddressOf OeffnePlatzierung_Dachzeichnung
        AddHandler p_receiver.eventDachobjektAnzahlChanged, AddressOf DachobjektAnzahlChanged_Dachzeichnung
        AddHandler p_receiver.addModuleNichtVoll, AddressOf DachZeichnung_addModuleNichtVoll
        AddHandler p_receiver.addModuleVoll, AddressOf DachZeichnung_addModuleVoll
        AddHandler p_receiver.ShowHideSubNavUserRoofPointPosition_UserDach, AddressOf ShowHide_RoofPoints
        AddHandler p_receiver.WartungsgangChanged, AddressOf userDachZeichnung_WartungsgangChanged
        AddHandler p_receiver.eventGeneratorDatenHolen, AddressOf DachZeichnung_GeneratorDatenHolen
        AddHandler p_receiver.eventSelectedPVDisturbObjectChanged, AddressOf userDachZeichnung_SelectedPVDisturbObjectChanged
        AddHandler p_receiver.eventUserDachzeichnungVerlaufHatSichGeaendert, AddressOf DachZeichnung_VerlaufHatSichGeaendert
        ' The save event is wired only in developer mode. Outside it,
        ' DachZeichnung_DachdatenSpeichern never runs for this receiver.
        If (MyApplication.Projektdaten.IstDeveloperModus) Then
            AddHandler p_receiver.eventDachdatenSpeichern, AddressOf DachZeichnung_DachdatenSpeichern
        End If

    End Sub


    ''' <summary>
    ''' Mirrors addHandlers line for line. RemoveHandler for a handler that is not attached has no
    ''' effect, so calling this on a fresh receiver is harmless.
    ''' </summary>
    Public Sub removeHandlers(ByRef p_receiver As GUI.PVGenerator.UserDachZeichnung)
        RemoveHandler p_receiver.RoofSelectedChanged, AddressOf userDachZeichnung_RoofSelectedChanged
        RemoveHandler p_receiver.AbstandZwischenDenPVModulenBerechnen, AddressOf Dachzeichnung_AbstandZwischenDenPVModulenBerechnen
        RemoveHandler p_receiver.SelectedModulChanged, AddressOf userDachZeichnung_SelectedModulChanged
        RemoveHandler p_receiver.RoofpointPositionChanged, AddressOf userDachZeichnung_RoofpointPositionChanged
        RemoveHandler p_receiver.zeigeStoerObjektEigenschaftenAn, AddressOf ZeigeStoerObjektEigenschaftenAn_Dachzeichnung
        RemoveHandler p_receiver.eventModulAnzahlChanged, AddressOf ModuleAnzahlChanged_Dachzeichnung
        RemoveHandler p_receiver.eventIShadyAnzahlChanged, AddressOf IShadyAnzahlChanged_Dachzeichnung
        RemoveHandler p_receiver.eventWaitingStatusChanged, AddressOf DachZeichnung_WaitingStatusChanged


        RemoveHandler p_receiver.SchliesseModulAuswahl_UserDach, AddressOf Schliesse_Dachzeichnung
        RemoveHandler p_receiver.OeffneModulAuswahl_UserDach, AddressOf OeffneModulAuswahl_Dachzeichnung
        RemoveHandler p_receiver.OeffneStoerobjekte_UserDach, AddressOf OeffneStoerobjekte_Dachzeichnung
        RemoveHandler p_receiver.OeffnePlatzierung_UserDach, AddressOf OeffnePlatzierung_Dachzeichnung
        RemoveHandler p_receiver.eventDachobjektAnzahlChanged, AddressOf DachobjektAnzahlChanged_Dachzeichnung
        RemoveHandler p_receiver.addModuleNichtVoll, AddressOf DachZeichnung_addModuleNichtVoll
        RemoveHandler p_receiver.addModuleVoll, AddressOf DachZeichnung_addModuleVoll
        RemoveHandler p_receiver.ShowHideSubNavUserRoofPointPosition_UserDach, AddressOf ShowHide_RoofPoints
        RemoveHandler p_receiver.WartungsgangChanged, AddressOf userDachZeichnung_WartungsgangChanged

        RemoveHandler p_receiver.eventGeneratorDatenHolen, AddressOf DachZeichnung_GeneratorDatenHolen
        RemoveHandler p_receiver.eventSelectedPVDisturbObjectChanged, AddressOf userDachZeichnung_SelectedPVDisturbObjectChanged
        RemoveHandler p_receiver.eventUserDachzeichnungVerlaufHatSichGeaendert, AddressOf DachZeichnung_VerlaufHatSichGeaendert
        ' The developer-mode flag is read again here. The save handler is therefore removed only
        ' if the flag has the same value it had when addHandlers ran.
        If (MyApplication.Projektdaten.IstDeveloperModus) Then
            RemoveHandler p_receiver.eventDachdatenSpeichern, AddressOf DachZeichnung_DachdatenSpeichern
        End If
    End Sub



    ''' <summary>
    ''' Relays the drawing control's request for module spacing to the form's own event. Roof tilt
    ''' in degrees, portrait orientation, module and mounting system pass through unchanged. The
    ''' horizontal and vertical gaps in millimetres are by-reference results for whoever handles the
    ''' form's event.
    ''' </summary>
    Public Sub Dachzeichnung_AbstandZwischenDenPVModulenBerechnen(ByVal p_sender As Object, ByVal p_Dachneigung_grad As Integer, ByRef r_AbstandPVModuleHorizontal_mm As Single, ByRef r_AbstandPVModuleVertikal_mm As Single, ByVal p_IstHochkant As Boolean, ByVal p_PVModul As Galnelio.Artikel.PVModul, ByVal p_Gestellsystem As PVscout.Dachzeichnung.BaseGestellsystem)
        RaiseEvent AbstandZwischenDenPVModulenBerechnen(p_sender, p_Dachneigung_grad, r_AbstandPVModuleHorizontal_mm, r_AbstandPVModuleVertikal_mm, p_IstHochkant, p_PVModul, p_Gestellsystem)

    End Sub

    ''' <summary>
    '''  Signalisiert das sich die Bedigung geändert hat ob es noch platz für Module im Haupt-Dachobjekt gibt
    ''' </summary>
    Public Sub DachZeichnung_addModuleNichtVoll(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' Cleared when the main roof object reports that it has room for more modules again.
        Me.wurdeDachVollbelegt = False
    End Sub

    ''' <summary>
    '''  Signalisiert das sich die Bedigung geändert hat ob es noch platz für Module im Haupt-Dachobjekt gibt
    ''' </summary>
    Public Sub DachZeichnung_addModuleVoll(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' Set when the main roof object reports that no further module fits; paired with the
        ' handler above.
        Me.wurdeDachVollbelegt = True
    End Sub

    ''' <summary>
    ''' Reached only in developer mode, per addHandlers; hands the roof drawing data outward
    ''' unchanged.
    ''' </summary>
    Public Sub DachZeichnung_DachdatenSpeichern(ByVal sender As Object, ByVal e As System.EventArgs, ByVal p_DatenDachzeichnung As Galnelio.Dachzeichnung.Data.Dachzeichnung)
        RaiseEvent DachdatenSpeichern(sender, e, p_DatenDachzeichnung)

    End Sub

    ''' <summary>
    ''' With p_show True, replaces the position editor with a fresh one in pnlInputPos and hides the
    ''' other input controls. With p_show False, it shows them again and moves the editor into
    ''' pnlInput. The False branch uses ucRoofPointPosition directly, so a True call must have
    ''' created it first.
    ''' </summary>
    Public Sub ShowHide_RoofPoints(ByVal sender As Object, ByVal e As EventArgs, ByVal p_show As Boolean)
        If p_show Then
            If Me.ucRoofPointPosition IsNot Nothing Then
                ' Disposing a WinForms control also detaches it from its parent's Controls
                ' collection, so the old editor leaves its panel before the new one is added.
                Me.ucRoofPointPosition.Dispose()
            End If
            Me.ucRoofPointPosition = New Galnelio.Controls.PVObjektPosition
            Me.pnlInputPos.Controls.Add(Me.ucRoofPointPosition)
            Me.ucRoofPointPosition.Doku = Me.CurrentSessionData.DokuData

            ' Module field, module selection and disturbance-object controls are left untouched.
            ' Everything else in pnlInput gets Not p_show, which is False here. The new editor
            ' sits in pnlInputPos, so this loop does not hide it.
            For Each Ctrl As Control In Me.pnlInput.Controls
                If Not (TypeOf Ctrl Is UserModulfeld OrElse TypeOf Ctrl Is UserAuswahlModul OrElse (TypeOf Ctrl Is UserStoerobjekt)) Then
                    Ctrl.Visible = Not p_show
                End If

            Next
        Else

            ' Same filter as the show branch; with p_show False the other controls become visible
            ' again.
            For Each Ctrl As Control In Me.pnlInput.Controls
                If Not (TypeOf Ctrl Is UserModulfeld OrElse TypeOf Ctrl Is UserAuswahlModul OrElse (TypeOf Ctrl Is UserStoerobjekt)) Then
                    Ctrl.Visible = Not p_show
                End If
            Next
            Me.ucRoofPointPosition.Visible = p_show
            ' If the editor already lives in pnlInput, the move below is skipped, so it is not
            ' added a second time.
            If (Me.pnlInput.Controls.Contains(Me.ucRoofPointPosition)) Then
                Return
            End If
            Me.pnlInputPos.Controls.Remove(Me.ucRoofPointPosition)
            Me.pnlInput.Controls.Add(Me.ucRoofPointPosition)
        End If

    End Sub

    ''' <summary>
    ''' Each call builds a new module-selection control and copies the current domain mode from
    ''' ucSubNav. BringToFront puts it on top of everything else in pnlInput.
    ''' </summary>
    Public Sub OeffneModulAuswahl_Dachzeichnung(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim newModulAuswahl As UserAuswahlModul
        newModulAuswahl = New UserAuswahlModul(Me)
        newModulAuswahl.setDomainModus(Me.ucSubNav.DomainModus)
        Me.pnlInput.Controls.Add(newModulAuswahl)
        newModulAuswahl.BringToFront()
    End Sub

    Public Sub Schliesse_Dachzeichnung(ByVal sender As Object, ByVal e As System.EventArgs)
        ' The controls are copied into an array because removing items while enumerating
        ' pnlInput.Controls directly would break the enumeration. With zero controls the bound is
        ' -1, giving an empty array and no iterations.
        Dim inputControls(Me.pnlInput.Controls.Count - 1) As Control
        Me.pnlInput.Controls.CopyTo(inputControls, 0)
        For Each Ctrl As Control In inputControls
            ' Every module-selection control is removed, including several left by repeated
            ' opening.
            If TypeOf Ctrl Is UserAuswahlModul Then
                Ctrl.Visible = False
                Me.pnlInput.Controls.Remove(Ctrl)
            End If
            Ctrl = Nothing
        Next


    End Sub

    Public Sub ZeigeStoerObjektEigenschaftenAn_Dachzeichnung(ByVal p_sender As Object, ByVal p_DisturbObj As Galnelio.Dachzeichnung.Controls.Dachobjekt)
        Dim Pagenumber As Decimal
        Dim Rotation As Decimal
        Dim Page As Decimal
        Dim orientierung As Decimal

        Dim form As System.Windows.Forms.Form = Me

        ' In lock mode the user must confirm first; answering No leaves without opening anything.
        If MyApplication.ProjektDaten.IstLockMode Then
            If DialogResult.No = MsgBox(My.Resources.PVBemaßung_Lock_User_Lock_start_Condition, MsgBoxStyle.YesNo, My.Resources.PVBemaßung_Lock_Messagebox_Titel) Then Exit Sub
        End If

        'Fragen, ob Hauptdach ausgewählt

        If Not CurrentSessionData.PVPlant Is Nothing Then

            Call FrmStoerobjekt_HauptdachWerteHolen(Page, Pagenumber, orientierung, Rotation)

        End If

        ' The disturbance-object form receives this form as owner together with the main-roof
        ' values and the clicked object.
        Dim newFrmStoerobjekt As FrmStoerobjekt = New FrmStoerobjekt(form, Page, Pagenumber, orientierung, Rotation, p_DisturbObj)
    End Sub

    ''' <summary>
    ''' Like OeffneModulAuswahl_Dachzeichnung, each call adds a new control with the current domain
    ''' mode. Unlike it, the control is not brought to the front, so it keeps the z-order position
    ''' Controls.Add gives it.
    ''' </summary>
    Public Sub OeffnePlatzierung_Dachzeichnung(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim neueModulplatzierung As UserModulfeld
        neueModulplatzierung = New UserModulfeld(Me)
        Dim currentDomainModus As MotorDomains = Me.ucSubNav.DomainModus
        neueModulplatzierung.setDomainModus(currentDomainModus)
        Me.pnlInput.Controls.Add(neueModulplatzierung)
    End Sub
End Class
