Imports System.ComponentModel

    Friend Class LabelMaskedLanguage
        Inherits System.ComponentModel.Component

        Private components As IContainer

        <System.Diagnostics.DebuggerNonUserCode()> _
        Public Sub New()
            InitializeComponent()
        End Sub

        <System.Diagnostics.DebuggerNonUserCode()> _
        Protected Overrides Sub Dispose(ByVal disposing As Boolean)
            If disposing AndAlso Not Me.components Is Nothing Then
                components.Dispose()
            End If
            MyBase.Dispose(disposing)
        End Sub

        <System.Diagnostics.DebuggerStepThrough()> _
        Private Sub InitializeComponent()
            Me.components = New System.ComponentModel.Container
        End Sub

    End Class
