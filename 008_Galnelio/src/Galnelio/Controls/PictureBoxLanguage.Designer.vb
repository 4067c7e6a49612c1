Namespace Galnelio.Controls
Partial Public Class PictureBoxLanguage
    Inherits PictureBox

    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Releases the resources used by the component.
    ''' </summary>
    ''' <param name="disposing">true if managed resources should be disposed; otherwise, false.</param>
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso ((Not (Me.components) Is Nothing)) Then
            Me.components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub
#Region " Component Designer generated code "

    ''' <summary>
    ''' Required by the Component Designer.
    ''' Do not modify the following procedure 
    ''' using the code editor.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        components = New System.ComponentModel.Container
    End Sub

#End Region

End Class
End Namespace
