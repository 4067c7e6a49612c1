Imports System.Drawing
Imports Xunit

''' <summary>
''' Issue 12 im laufenden Programm: das Flachdach der Seite "Spitzenleistung", der Jahresschatten aus der Leiste der
''' Dachzeichnung und seine Legende.
''' </summary>
Public Class AK1Test

    ''' <summary>
    ''' Flach allein gewählt (ohne ein Dach davor) gibt das Flachdach mit seinen Vorgaben (setDefaultFlachdach: 15 m x
    ''' 15 m); die Vorgabe der Modulausrichtung (der Eintrag "Nach Süden ausgerichtet") warf, und das Dach blieb ohne Umriss.
    ''' </summary>
    <Fact>
    Public Sub Flachdach_allein_gewaehlt_hat_seinen_Umriss()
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
                    hauptfenster.ShowUserCtrl("FrmDach", False)

                    Dim dach As PVscout.Dachzeichnung.DatenDachzeichnung = ModPVscout.AktuelleDachzeichnung
                    Assert.Equal(Galnelio.Typ.Dachart.FLACHDACH, dach.Dachart)
                    Dim ecken As PointF() = dach.ListeDachEckpunkte.Select(Function(p) p.DirektePosition_mm).ToArray()
                    Assert.Equal(4, ecken.Length)
                    Assert.Equal(15000.0F, ecken.Max(Function(p) p.X) - ecken.Min(Function(p) p.X))
                    Assert.Equal(15000.0F, ecken.Max(Function(p) p.Y) - ecken.Min(Function(p) p.Y))
                End Using
            Finally
                gewaehltesDach.SetValue(Nothing, gewaehltesDachVorher)
            End Try
        End Using
    End Sub

End Class
