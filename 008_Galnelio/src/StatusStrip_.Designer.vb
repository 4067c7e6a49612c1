Partial Class StatusStrip_

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        MyBase.New

        'Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent

        'Fügen Sie Initialisierungen nach InitializeComponent() hinzu.
    End Sub

    'Component overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If (Not (components) Is Nothing) Then
                components.Dispose
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Component Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Component Designer
    'It can be modified using the Component Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>  _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
    End Sub
End Class
