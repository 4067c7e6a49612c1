Imports Xunit

''' <summary>
''' Wave 13b (a2): der Schritt "Dachhaken" (FrmGestellsystem) auf einem neuen Flachdach.
''' </summary>
Public Class A2Test

    ''' <summary>
    ''' Auf der Seite "Spitzenleistung" das Flachdach gewählt und die Seite verlassen, dann der Schritt "Dachhaken"
    ''' geöffnet (wie Z4Test: mit dem Hauptfenster, seine Ereignisse angehängt, setAktiv): die Herstellerliste war leer,
    ''' weil das neue Dach keine Eindeckung bekam (die Eindeckungsliste der Seite wurde nie gefüllt, der Leser las eine
    ''' zweite, leere Liste); nun hat das Dach Kiesschüttung, und Calnovia ist wählbar.
    ''' </summary>
    <Fact>
    Public Sub Neues_Flachdach_bietet_Calnovia_im_Dialog_an()
        Dim gewaehltesDach As Reflection.FieldInfo = GetType(ModPVscout).GetField("SelektiertesDachID", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static)
        Dim gewaehltesDachVorher As Object = gewaehltesDach.GetValue(Nothing)
        Using l_Start As New W18Start()
            Try
                ModPVscout.g_projekt = New Projekt()
                ModPVscout.g_projekt.Standort = New Galnelio.Standort.Standort("")
                Using hauptfenster As New FrmMain()
                    ModPVscout.g_dlgMain = hauptfenster
                    hauptfenster.initialisieren()
                    hauptfenster.ShowUserCtrl("PVGenerator", False)
                    Dim seite = DirectCast(hauptfenster.AktivesModul, UserGeneratorDaten)
                    seite.setAktiv()
                    seite.rbpFlachdach.Checked = True
                    seite.setDeaktiv()
                    Dim dach As PVscout.Dachzeichnung.DatenDachzeichnung = ModPVscout.AktuelleDachzeichnung
                    ' der Leser der Seite gibt dem Dach die erste Flachdach-Eindeckung (vorher Nothing)
                    Assert.Equal(Galnelio.Typ.Dacheindeckung.KIESSCHUETTUNG, dach.Dacheindeckung)

                    Dim dialog = CType(Activator.CreateInstance(GetType(FrmGestellsystem), hauptfenster), FrmGestellsystem)
                    ModPVscout.addHandlerToWindowsForm(dialog)
                    dialog.setAktiv()
                    ' Calnovia steht in der Herstellerliste und zeigt gewählt seine Seite
                    dialog.comboGestellsystemHersteller.SelectedItem = dialog.comboGestellsystemHersteller.Items.OfType(Of PVscout.BaseGestellsystem.Calnovia)().Single()
                    Assert.Single(dialog.Controls.OfType(Of UserGestellsystemCalnovia)())
                    ModPVscout.removeHandlerToWindowsForm(dialog)
                    dialog.Dispose()
                End Using
            Finally
                gewaehltesDach.SetValue(Nothing, gewaehltesDachVorher)
            End Try
        End Using
    End Sub

End Class
