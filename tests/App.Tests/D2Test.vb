Imports System.Drawing
Imports System.Reflection
Imports Galnelio.Dachzeichnung.Data
Imports Xunit

''' <summary>
''' Issue 12: die Dachzeichnungs-Seite (Schritt "FrmDach") holt beim Zeigen ihre Daten über das
''' Hauptfenster (FrmMain.SchreibeGeneratorDatenAufDachZeichnungGui, ModPVscout.3).
''' </summary>
Public Class D2Test

    ''' <summary>
    ''' Das Zeigen der Seite gibt ihr das gewählte Dach des Projekts, und das Menü der Dachzeichnung
    ''' zeigt es unter seinem Namen (vorher hing niemand am Ereignis, und die Übergabe rief die Funktion
    ''' der Seite mit einem Argument zu wenig).
    ''' </summary>
    <Fact>
    Public Sub Dachzeichnung_zeigt_im_Menue_das_gewaehlte_Dach()
        Using l_Start As New W18Start(), hauptfenster As New FrmMain()
            ModPVscout.g_projekt = New Projekt()
            Dim dach As New PVscout.Dachzeichnung.DatenDachzeichnung()
            dach.Name = "Süddach"
            ModPVscout.g_projekt.Daecherliste.Add(dach)
            ModPVscout.setzeSelektiertesDachID(dach.ID)
            ModPVscout.g_dlgMain = hauptfenster
            hauptfenster.initialisieren()

            hauptfenster.ShowUserCtrl("FrmDach", False)

            Dim menue = DirectCast(hauptfenster.MainFrame, Galnelio.Controls.Navigation.UserMainFrame).menuUserDachzeichnung
            Assert.Equal("Süddach", menue.Titel)
            Assert.NotNull(menue.Dachzeichnung)
        End Using
    End Sub

End Class
