' Connects the roof drawing control to the main frame's navigation and reload contracts. When the
' page becomes active, setAktiv loads the project's selected roof, pulls generator values through
' an event callback and unlocks the drawing. When the page is left, setDeaktiv resets markers,
' clears the design, saves and empties the undo and redo history. The flags istAktiv and
' ueberspringen are shared between these calls: deactivation work runs only after an activation,
' and a question declined in allowToNavigate is not asked again until the next activation. SaveMe
' and setDeaktiv both hand the current roof data to listeners through eventDachdatenSpeichern.
Imports Galnelio.Dachzeichnung

Namespace GUI.PVGenerator

    Partial Public Class UserDachZeichnung
        Inherits Galnelio.UserControl
        Implements Galnelio.Navigation.IControlUserMainFrame, Galnelio.Controls.IReloadable

#Region " ROOF DATA "

        Public Sub SaveMe() Implements Galnelio.Controls.IReloadable.SaveMe
            ' The drawing is put into module level mode before the data is collected and sent out
            ' below.
            getCurrentUserRoofComplete.RoofElements.DachModus = enumDachModus.ModulEbene
            If getCurrentUserRoofComplete.Dachdaten.Gestellsystem IsNot Nothing Then
                ' For the Garleren mounting system, the module field list is replaced by an empty
                ' list before saving. Its fields are therefore never part of the saved data.
                If TypeOf getCurrentUserRoofComplete.Dachdaten.Gestellsystem Is PVscout.Gestellsystem.Welvotia.Garleren Then
                    CType(getCurrentUserRoofComplete.RoofElements, RoofElemente).ListeModulFelder = New List(Of Galnelio.Dachzeichnung.Controls.ModulField)
                End If
            End If
            ' Listeners receive a data object built by getDatenDachzeichnung with the flags False
            ' and True, the same call setDeaktiv uses when it saves.
            RaiseEvent eventDachdatenSpeichern(Me, New EventArgs, getCurrentUserRoofComplete.getDatenDachzeichnung(getCurrentUserRoofComplete.Dachdaten, False, True))
        End Sub

        Public Sub ResetMe() Implements Galnelio.Controls.IReloadable.ResetMe

            ' Any exception from the reset is discarded, so ResetMe never throws to its caller.
            Try
                resetRoofComplete(getCurrentUserRoofComplete.RoofElements)
            Catch ex As Exception
            End Try

        End Sub

        Public Function showMenuItemMehrereDaecher() As Boolean Implements Galnelio.Navigation.IControlUserMainFrame.showMenuItemMehrereDaecher
            ' The multiple roofs menu item is offered for this page in every state.
            Return True
        End Function

        Public Sub setAktiv() Implements Galnelio.Navigation.IControlUserMainFrame.setAktiv

            ' The waiting indicator stays on through loading and setup and is switched off only
            ' after the drawing is unlocked below.
            RaiseEvent eventWaitingStatusChanged(True)

            zeigeGewaehltesDach()

            Try
                ' The listener writes generator values back through the schreibeWerteAufGui
                ' callback; an error from it is only traced and does not stop activation.
                RaiseEvent eventGeneratorDatenHolen(Me, Me, New schreibeWerte(AddressOf schreibeWerteAufGui))
            Catch ex As Exception
                Trace.WriteLine("" & ex.Message & "" & ex.StackTrace)
            End Try

            ' A pending resize becomes one generation request: Generieren is set and Roofsized
            ' cleared, so a later activation without a new resize does not request generation
            ' again.
            If CType(getCurrentUserRoofComplete, UserRoofComplete).Roofsized Then
                getCurrentUserRoofComplete.Generieren = True
                CType(getCurrentUserRoofComplete, UserRoofComplete).Roofsized = False
            End If

            setAuslegungsBar(True)

            getCurrentUserRoofComplete.RoofElements.RoofZoomBack()

            getCurrentUserRoofComplete.RoofElements.gesperrt = False

            ' Clearing ueberspringen makes allowToNavigate ask its question again after each
            ' activation, and istAktiv tells setDeaktiv that there is work to undo.
            ueberspringen = False
            istAktiv = True

            RaiseEvent eventWaitingStatusChanged(False)

            Galnelio.Controls.Quicktip.EventHandling.toogleSub(Me, New EventArgs, "QuicktipActivateGeneratorDachzeichnung", False, True)

        End Sub

        ''' <summary>Die Zeichnung zeigt das gewählte Dach des Projekts, wie das Öffnen eines Projekts es übergibt.</summary>
        Private Sub zeigeGewaehltesDach()
            ' If the project supplies no roof, or supplies the very object already shown, the
            ' current drawing and its history stay as they are.
            Dim gewaehltesDach As PVscout.Dachzeichnung.DatenDachzeichnung = ModPVscout.getDatenDachzeichnung()
            If gewaehltesDach IsNot Nothing AndAlso gewaehltesDach IsNot Me.DatenDachzeichnung Then
                Me.DatenDachzeichnung = gewaehltesDach
                ' ein anderes Dach (Datei > Neu, Öffnen) beginnt mit leerem Verlauf, Zurück und Vor der Leiste folgen ihm
                m_listDatenDachzeichnungVor = New List(Of Galnelio.Dachzeichnung.Data.Verlauf)
                m_listDatenDachzeichnungZurueck = New List(Of Galnelio.Dachzeichnung.Data.Verlauf)
                RaiseEvent eventUserDachzeichnungVerlaufHatSichGeaendert(Me, New EventArgs, False, False)
            End If
        End Sub

        Public Sub setDeaktiv() Implements Galnelio.Navigation.IControlUserMainFrame.setDeaktiv

            Dim response As Microsoft.VisualBasic.MsgBoxResult

            ' Without a previous setAktiv only the waiting indicator is switched off, so a
            ' repeated deactivation does not save a second time.
            If istAktiv Then

                ' The delete question is asked here only when initial generation is enabled; when
                ' it is disabled, allowToNavigate asks it before navigation instead. It needs
                ' generated modules, a non-empty module list and an existing design, and answering
                ' No keeps the modules.
                If Not KommParameter.disableInitialGenerate Then
                    If getCurrentUserRoofComplete.RoofElements.ModuleGeneriert Then
                        If CType(getCurrentUserRoofComplete.RoofElements, RoofElemente).ListePVModule IsNot Nothing Then
                            If CType(getCurrentUserRoofComplete.RoofElements, RoofElemente).ListePVModule.Count > 0 Then
                                If getCurrentUserRoofComplete.AuslegungVorhanden Then
                                    response = ModMsgBox.MsgBox(CStr(Galnelio.Language.getTranslation(213030)), MsgBoxStyle.YesNo + MsgBoxStyle.Question, "", 0UI, 0US, 0)
                                    If response = MsgBoxResult.Yes Then
                                        ' The indicator turned on here is switched off at the end
                                        ' of the method.
                                        RaiseEvent eventWaitingStatusChanged(True)

                                        getCurrentUserRoofComplete.RoofElements.DeleteAllModule()

                                        getCurrentUserRoofComplete.RoofElements.ClearCache()
                                    End If
                                End If
                            End If
                        End If
                    End If
                End If

                ' The three resets share one handler, so a failure in one skips the rest of them
                ' while deactivation still goes on to save.
                Try
                    resetComponentsTypeDachobjekt(getCurrentUserRoofComplete.RoofElements)

                    resetMarkersTyp(getCurrentUserRoofComplete.RoofElements)

                    resetMarkersGenerator()
                Catch ex As Exception
                End Try

                setAuslegungsBar(False)

                Try
                    RaiseEvent eventSelectedPVDisturbObjectChanged(Nothing, CType(getCurrentUserRoofComplete.RoofElements, RoofElemente))
                Catch ex As Exception
                End Try

                ' The design of the roof data is reset before the data is saved and handed out
                ' below.
                CType(getCurrentUserRoofComplete.getDatenDachzeichnung(getCurrentUserRoofComplete.Dachdaten, False, True), PVscout.Dachzeichnung.DatenDachzeichnung).resetAuslegung(True)

                Try
                    SaveMyData()
                Catch ex As Exception
                End Try

                RaiseEvent eventDachdatenSpeichern(Me, New EventArgs, getCurrentUserRoofComplete.getDatenDachzeichnung(getCurrentUserRoofComplete.Dachdaten, False, True))

                ' The undo and redo history ends with the page, and clearing istAktiv makes a
                ' second call skip all of the above.
                m_listDatenDachzeichnungVor = New List(Of Galnelio.Dachzeichnung.Data.Verlauf)
                m_listDatenDachzeichnungZurueck = New List(Of Galnelio.Dachzeichnung.Data.Verlauf)
                istAktiv = False

            End If

            RaiseEvent eventWaitingStatusChanged(False)

        End Sub

        Public Function allowToNavigate() As Boolean Implements Galnelio.Navigation.IControlUserMainFrame.allowToNavigate

            Dim Response As MsgBoxResult

            ' This flag is set when the user declined deleting the modules, so the question is not
            ' repeated until setAktiv clears it.
            If ueberspringen Then
                Return True
            End If

            ' Only with initial generation disabled does this method check the modules; otherwise
            ' navigation is always allowed and setDeaktiv asks instead.
            If KommParameter.disableInitialGenerate Then

                If getCurrentUserRoofComplete.RoofElements.ModuleGeneriert Then
                    If CType(getCurrentUserRoofComplete.RoofElements, RoofElemente).ListePVModule IsNot Nothing Then
                        If CType(getCurrentUserRoofComplete.RoofElements, RoofElemente).ListePVModule.Count > 0 Then
                            If getCurrentUserRoofComplete.AuslegungVorhanden Then

                                Response = ModMsgBox.MsgBox(CStr(Galnelio.Language.getTranslation(213030)), MsgBoxStyle.YesNo + MsgBoxStyle.Question, "", 0UI, 0US, 0)

                                If Response = MsgBoxResult.Yes Then

                                    RaiseEvent eventWaitingStatusChanged(True)

                                    getCurrentUserRoofComplete.RoofElements.DeleteAllModule()

                                    getCurrentUserRoofComplete.RoofElements.ClearCache()

                                    ' After deleting, the drawing returns to base area mode and
                                    ' navigation is refused, so the user stays on this page.
                                    getCurrentUserRoofComplete.RoofElements.DachModus = enumDachModus.GRUNDFLAECHE

                                    Return False

                                Else
                                    ueberspringen = True
                                End If

                            End If
                        End If
                    End If
                End If

                Return True

            End If

            Return True

        End Function

        Public Function getDescription() As Galnelio.Controls.StatusMonitor.Message Implements Galnelio.Navigation.IControlUserMainFrame.getDescription
            ' The status monitor always shows the roof drawing description for this page.
            Return Galnelio.Controls.StatusMonitor.Message.DESCDACHZEICHNUNG
        End Function

#End Region

    End Class

End Namespace
