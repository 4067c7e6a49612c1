Imports System.Drawing
Imports System.Windows.Forms
Imports Xunit

''' <summary>
''' Issue 12 im laufenden Programm: die Seite der Generatordaten ("Spitzenleistung") und die Dachzeichnung.
''' </summary>
Public Class Y12Test

    ''' <summary>
    ''' Die Seite "Spitzenleistung", wie die Navigation sie zeigt (ShowUserCtrl ruft setAktiv, das die Daten des Daches
    ''' über das Hauptfenster auf die Seite schreibt): setAktiv läuft durch (es hielt an der leeren Liste der
    ''' Dachkonstruktionen und der maximalen Modulreihenzahl an), die Seite zeigt das Satteldach auf einem Sparrendach,
    ''' und allowToNavigate lässt zum nächsten Schritt weiter (ein neues Dach misst 10 m x 10 m; vorher 0 x 0 und die
    ''' Meldung MSG_CHOOSEATYPE bei jedem Schritt).
    ''' </summary>
    <Fact>
    Public Sub Generatordaten_SetAktiv_und_Weiter()
        Using l_Start As New W18Start()
            ModPVscout.g_projekt = New Projekt()
            ModPVscout.g_projekt.Standort = New Galnelio.Standort.Standort("")
            Using hauptfenster As New FrmMain()
                ModPVscout.g_dlgMain = hauptfenster
                hauptfenster.initialisieren()
                hauptfenster.ShowUserCtrl("PVGenerator", False)
                Dim seite = DirectCast(hauptfenster.AktivesModul, UserGeneratorDaten)
                seite.setAktiv()

                Assert.True(seite.rbpSatteldach.Checked)
                Assert.Equal(Galnelio.Typ.Dachkonstruktion.SPARRENDACH, seite.ComboDachkonstruktion.SelectedItem)
                Assert.Equal("1", seite.cmbMaxModulreihenzahl.SelectedItem)

                ' allowToNavigate misst ein neues Dach; bei 0 zeigte es eine Meldung (die einen Testlauf anhält)
                Dim neuesDach As New PVscout.Dachzeichnung.DatenDachzeichnung()
                Assert.Equal(New SizeF(10000, 10000), New SizeF(neuesDach.mw_length, neuesDach.mw_height))
                Assert.True(seite.allowToNavigate())
            End Using
        End Using
    End Sub

End Class
