Namespace Galnelio
    Partial Public Class Settings

        ''' <summary>Die Einstellungen des Programms (g_SettingsApplication), wie der Kundendaten-Export (FrmKundendaten.3) sie anspricht.</summary>
        Public Shared ReadOnly Property m_setting As Settings
            Get
                Return ModPVscout.g_SettingsApplication
            End Get
        End Property

        ' Used by FrmKundendaten.3, which calls datenAnlegen before writing the customer export and datenLoeschen after it: a held mark that export data stands.
        Private m_DatenAngelegt As Boolean

        Public Sub datenAnlegen()
            m_DatenAngelegt = True
        End Sub

        Public Sub datenLoeschen()
            m_DatenAngelegt = False
        End Sub

    End Class
End Namespace
