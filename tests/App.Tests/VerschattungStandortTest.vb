Imports System.Drawing
Imports Galnelio.Verschattung.Sonnenstandsalgorithmus
Imports Xunit

''' <summary>
''' Die Verschattung der Dachzeichnung am Standort des Projekts: mit dem Sonnenstandsalgorithmus der
''' Einstellungen und in den Schattenfarben, die die Schattenlegende zeigt.
''' </summary>
Public Class VerschattungStandortTest

    Private Const c_Privat As Reflection.BindingFlags = Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance

    ''' <summary>
    ''' Der Jahresschatten des Kamins (Standort 50° N, 15° O, UTC+1) mit jedem der drei Algorithmen, wie die Seite
    ''' Verschattung der Einstellungen sie wählt: jeder Schatten steht bei der Sonnenhöhe und dem Azimut, die dieser
    ''' Algorithmus für den Zeitpunkt und den Ort gibt, und wird in der Legendenfarbe seiner Sonnenhöhe gemalt.
    ''' </summary>
    <Fact>
    Public Sub Jahresschatten_mit_jedem_Sonnenstandsalgorithmus_am_Standort()
        For Each algorithmus As Sonnenstandsalgorithmus In {SonnenstandsalgorithmusEnum.DIN5034TEIL2, SonnenstandsalgorithmusEnum.SUNAE, SonnenstandsalgorithmusEnum.SOLPOS}
            VerschattungTest.MitKaminDach(
                Sub(hauptfenster, seite)
                    Dim vorher As Sonnenstandsalgorithmus = ModPVscout.g_SettingsApplication.VerschattungSonnenstandsalgorithmus
                    ModPVscout.g_SettingsApplication.VerschattungSonnenstandsalgorithmus = algorithmus
                    Try
                        GetType(FrmMain).GetMethod("calcVerschattungJahresschatten", c_Privat).Invoke(hauptfenster, New Object() {Nothing, EventArgs.Empty})
                        Dim schatten As List(Of Galnelio.Dachzeichnung.Data.Shadow) = seite.Roof1.RoofElemente1.getSchatten()
                        Assert.NotEmpty(schatten)
                        Dim einstellungen As Galnelio.Settings = ModPVscout.g_SettingsApplication
                        For Each s As Galnelio.Dachzeichnung.Data.Shadow In schatten
                            Dim azimut, hoehe As Double
                            algorithmus.SunPosition(azimut, hoehe, s.Moment, 50, 15, 1)
                            Assert.Equal(hoehe, s.SolarHeight)
                            Assert.Equal(azimut, s.SolarAzimuth)
                            Dim legende As Color = If(hoehe >= 75, einstellungen.VerschattungSchattenfarbeSonnenstandSehrHoch,
                                                   If(hoehe >= 60, einstellungen.VerschattungSchattenfarbeSonnenstandHoch,
                                                   If(hoehe >= 45, einstellungen.VerschattungSchattenfarbeSonnenstandNormal,
                                                   If(hoehe >= 30, einstellungen.VerschattungSchattenfarbeSonnenstandNiedrig, einstellungen.VerschattungSchattenfarbeSonnenstandSehrNiedrig))))
                            Assert.Equal(legende.ToArgb(), seite.Roof1.RoofElemente1.GetSchattenFarbe(CSng(s.SolarElevation), 0, 90).ToArgb())
                        Next
                    Finally
                        ModPVscout.g_SettingsApplication.VerschattungSonnenstandsalgorithmus = vorher
                    End Try
                End Sub, True)
        Next
    End Sub

End Class
