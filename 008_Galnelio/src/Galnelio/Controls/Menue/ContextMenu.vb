Imports PVscout.Sprache

Namespace Galnelio.Controls.Menue

    Partial Public Class ContextMenu
        Inherits System.Windows.Forms.ContextMenu

#Region " Windows Form Designer generated code "

        <System.Diagnostics.DebuggerNonUserCode()>
        Public Sub New()
            MyBase.New()
            'This call is required by the Windows Form Designer.
            InitializeComponent()
            ' Runs after InitializeComponent, so it sees the menu once designer setup is done.
            DebuggerControls.setDebug(Me)
        End Sub

#End Region

    End Class

End Namespace
