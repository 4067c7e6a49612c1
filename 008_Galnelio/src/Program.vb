''' <summary>
''' Das laufende Programm, wie die Ansichten es ansprechen: sein Hauptfenster und ob die
''' Dachzeichnung in einem eigenen Fenster steht (sonst liegt sie im Hauptfenster).
''' </summary>
Public NotInheritable Class Program

    Private Sub New()
    End Sub

    ''' <summary>Das Hauptfenster des Programms.</summary>
    Public Shared ReadOnly Property Fenster As FrmMain
        Get
            Return ModPVscout.g_dlgMain
        End Get
    End Property

    ''' <summary>True, wenn die Dachzeichnung als eigenes Fenster gezeigt wird; sonst liegt sie im Hauptfenster.</summary>
    Public Shared Property DachzeichnungAlsFenster As Boolean = False

End Class
