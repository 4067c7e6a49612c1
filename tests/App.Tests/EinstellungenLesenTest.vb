Imports Xunit

Public Class EinstellungenLesenTest

    ''' <summary>
    ''' Die Einstellungen, wie das Programm sie speichert (SaveSettings) und beim nächsten Start liest
    ''' (ReadSettings): auch die Werte nach dem Einheitensystem (Proxy, maximaler Spannungsabfall)
    ''' kommen zurück.
    ''' </summary>
    <Fact>
    Public Sub Einstellungen_nach_dem_Einheitensystem_kommen_zurueck()
        Dim l_Vorher As Galnelio.Settings = ModPVscout.g_SettingsApplication
        Try
            ModPVscout.g_SettingsApplication = New Galnelio.Settings()
            ModPVscout.g_SettingsApplication.Einheitensystem = Galnelio.Typ.Einheitensystem.METRISCH
            ModPVscout.g_SettingsApplication.ProxyServerAdresse = "proxy.local"
            ModPVscout.g_SettingsApplication.ProxyServerPort = "3128"
            ModPVscout.g_SettingsApplication.MaximalerSpannungsabfall = 1.5D
            ModPVscout.g_SettingsApplication.SaveSettings()

            ModPVscout.g_SettingsApplication = New Galnelio.Settings()
            ModPVscout.g_SettingsApplication.ReadSettings()

            Assert.Equal("proxy.local", ModPVscout.g_SettingsApplication.ProxyServerAdresse)
            Assert.Equal("3128", ModPVscout.g_SettingsApplication.ProxyServerPort)
            Assert.Equal(1.5D, ModPVscout.g_SettingsApplication.MaximalerSpannungsabfall)
        Finally
            ModPVscout.g_SettingsApplication = l_Vorher
        End Try
    End Sub

End Class
