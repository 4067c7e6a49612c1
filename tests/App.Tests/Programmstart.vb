Imports Xunit

''' <summary>
''' Was der Start vor dem Hauptfenster anlegt (Einstellungen, initPanelMain): Einstellungen,
''' Tooltip, Navigationstabelle und Firmeneinstellungen, aus denen die Seiten ihre Farben lesen;
''' Dispose stellt sie, Projekt und Hauptfenster wieder her, wie sie waren (der Start baut die
''' Navigationstabelle nur einmal).
''' </summary>
Friend Class Programmstart
    Implements IDisposable
    Private Const c_Flags As Reflection.BindingFlags = Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static

    Private ReadOnly m_Navigation As Reflection.FieldInfo = GetType(ModPVscout).GetField("navigationsItemListe", c_Flags)

    Private ReadOnly m_NavigationVorher As Object = m_Navigation.GetValue(Nothing)

    Private ReadOnly m_EinstellungenVorher As FirmenEinstellungen = ModPVscout.c_FirmenEinstellungen

    Private ReadOnly m_TooltipVorher As System.Windows.Forms.ToolTip = ModPVscout.g_infoTip

    Private ReadOnly m_ProjektVorher As Projekt = ModPVscout.g_projekt

    Private ReadOnly m_SettingsVorher As Galnelio.Settings = ModPVscout.g_SettingsApplication

    Private ReadOnly m_HauptfensterVorher As FrmMain = ModPVscout.g_dlgMain

    Public Sub New()
        If m_TooltipVorher Is Nothing Then GetType(ModPVscout).GetMethod("prepareTooltip", c_Flags).Invoke(Nothing, Nothing)
        If m_SettingsVorher Is Nothing Then ModPVscout.g_SettingsApplication = New Galnelio.Settings
        If m_NavigationVorher Is Nothing Then GetType(ModPVscout).GetMethod("buildNavigation", c_Flags).Invoke(Nothing, Nothing)
        ModPVscout.c_FirmenEinstellungen = CType(GetType(ModPVscout).GetMethod("doStandardEinstellungenLANDANEX", c_Flags).Invoke(Nothing, Nothing), FirmenEinstellungen)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ModPVscout.g_projekt = m_ProjektVorher
        m_Navigation.SetValue(Nothing, m_NavigationVorher)
        ModPVscout.c_FirmenEinstellungen = m_EinstellungenVorher
        ModPVscout.g_infoTip = m_TooltipVorher
        ModPVscout.g_SettingsApplication = m_SettingsVorher
        ModPVscout.g_dlgMain = m_HauptfensterVorher
    End Sub

End Class
