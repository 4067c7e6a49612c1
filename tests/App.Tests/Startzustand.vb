Imports System.Reflection

''' <summary>
''' Was initPanelMain beim Start anlegt und die Dialoge und der Druck lesen: die Navigation und die
''' Firmeneinstellungen (Farben). Dispose stellt den Zustand des Moduls wieder her, wie er vorher war.
''' </summary>
Friend Class Startzustand
    Implements IDisposable
    Private Shared ReadOnly s_Statisch As BindingFlags = BindingFlags.NonPublic Or BindingFlags.Static

    Private ReadOnly m_Navigation As FieldInfo = GetType(ModPVscout).GetField("navigationsItemListe", s_Statisch)

    Private ReadOnly m_NavigationVorher As Object

    Private ReadOnly m_FirmaVorher As FirmenEinstellungen = ModPVscout.c_FirmenEinstellungen

    Public Sub New()
        m_NavigationVorher = m_Navigation.GetValue(Nothing)
        If m_NavigationVorher Is Nothing Then GetType(ModPVscout).GetMethod("buildNavigation", s_Statisch).Invoke(Nothing, Nothing)
        ModPVscout.c_FirmenEinstellungen = CType(GetType(ModPVscout).GetMethod("doStandardEinstellungenLANDANEX", s_Statisch).Invoke(Nothing, Nothing), FirmenEinstellungen)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ModPVscout.c_FirmenEinstellungen = m_FirmaVorher
        m_Navigation.SetValue(Nothing, m_NavigationVorher)
    End Sub

End Class
