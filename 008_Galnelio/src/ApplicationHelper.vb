''' <summary>
''' Geschrieben nach dem Aufrufer (FrmMain.11 initializitions): ob das Programm im Auftritt einer Firma
''' läuft (ihre Firmeneinstellungen nennen eine Firma), und die Skalierung der Anzeige (ihre Auflösung
''' zu den 96 dpi, für die die Masken angelegt sind).
''' </summary>
Public NotInheritable Class ApplicationHelper

    Private Sub New()
    End Sub

    Public Shared ReadOnly Property IsBranded As Boolean
        Get
            Return ModPVscout.c_FirmenEinstellungen IsNot Nothing AndAlso Not String.IsNullOrEmpty(ModPVscout.c_FirmenEinstellungen.firmenName)
        End Get
    End Property

    Public Shared ReadOnly Property Skalierung As Single
        Get
            Using l_Graphics As Graphics = Graphics.FromHwnd(IntPtr.Zero)
                Return l_Graphics.DpiX / 96.0F
            End Using
        End Get
    End Property

End Class
