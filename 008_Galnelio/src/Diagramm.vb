Friend Class Diagramm

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        ' Creates the components container that Dispose later releases.
        MyBase.New()
        'Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()
    End Sub

End Class
