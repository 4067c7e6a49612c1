''' <summary>
''' A component whose constructor calls InitializeComponent, which creates a components container.
''' When Dispose is called with disposing set to True, it disposes that container, if there is one,
''' before calling the base Dispose.
''' </summary>
Friend Class Globals
    Inherits System.ComponentModel.Component

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        MyBase.New()

        InitializeComponent()

    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not components Is Nothing Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    Private components As System.ComponentModel.IContainer

#Region " Windows Component Designer generated code "

    'Required by the Windows Component Designer
    'It can be modified using the Windows Component Designer.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        components = New System.ComponentModel.Container()
    End Sub

#End Region

End Class
