Imports Xunit

Public Class StartTest

    ''' <summary>
    ''' Der Start (Sub Main) liest die Einstellungen, zeigt den Startbildschirm mit seinen
    ''' Startschritten und der Lizenzprüfung und zeigt dann das Hauptfenster; das Programm läuft,
    ''' bis das Hauptfenster geschlossen wird; wie auf einem frischen Rechner, ohne Anwenderdaten. Danach hat
    ''' Application.ThreadException wieder nur die Empfänger von vorher (der Ausnahmedialog des Starts hielte die Tests an).
    ''' </summary>
    <Fact>
    Public Sub Start_zeigt_das_Hauptfenster_und_endet_mit_ihm()
        Dim gezeigt As Boolean = False
        Dim schliessen As EventHandler = Sub(sender, e)
                                             If ModPVscout.g_dlgMain IsNot Nothing AndAlso ModPVscout.g_dlgMain.Visible AndAlso Not gezeigt Then
                                                 gezeigt = True
                                                 ModPVscout.g_dlgMain.Close()
                                             End If
                                         End Sub
        AddHandler System.Windows.Forms.Application.Idle, schliessen
        Dim ausnahmeEmpfaenger As Reflection.FieldInfo = GetType(System.Windows.Forms.Application).GetField("ThreadException", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static)
        Dim empfaengerVorher As Object = ausnahmeEmpfaenger.GetValue(Nothing)
        Dim anwenderdaten As String = Environment.GetEnvironmentVariable("XDG_CONFIG_HOME")
        Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", System.IO.Path.Combine(System.IO.Path.GetTempPath(), "StartTest" & Guid.NewGuid().ToString("N")))
        Try
            ModPVscout.Main(New String() {})
        Finally
            Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", anwenderdaten)
            RemoveHandler System.Windows.Forms.Application.Idle, schliessen
            ausnahmeEmpfaenger.SetValue(Nothing, empfaengerVorher)
        End Try
        Assert.True(gezeigt)
        Assert.True(ModPVscout.g_dlgMain.IsDisposed)
    End Sub

End Class
