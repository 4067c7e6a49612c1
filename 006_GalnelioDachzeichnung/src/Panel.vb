Partial Class Panel

    ''' <summary>
    ''' InitializeComponent creates the container that Dispose later releases.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()

        ' Dieser Aufruf ist für den Komponenten-Designer erforderlich.
        InitializeComponent()

    End Sub

End Class
