Namespace Galnelio.Controls
    <Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
    Partial Class PanelWithPictureBoxLanguage
        Inherits System.Windows.Forms.PictureBox

        'UserControl1 überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
        <System.Diagnostics.DebuggerNonUserCode()> _
        Protected Overrides Sub Dispose(ByVal disposing As Boolean)
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
            MyBase.Dispose(disposing)
        End Sub

        'Wird vom Windows Form-Designer benötigt.
        Private components As System.ComponentModel.IContainer

        'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
        'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
        'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
        <System.Diagnostics.DebuggerStepThrough()> _
        Private Sub InitializeComponent()
            Me.pImage = New System.Windows.Forms.PictureBox()
            CType(Me.pImage, System.ComponentModel.ISupportInitialize).BeginInit()
            Me.SuspendLayout()
            '
            'pImage
            '
            Me.pImage.Location = New System.Drawing.Point(0, 0)
            Me.pImage.Name = ""
            Me.pImage.Size = New System.Drawing.Size(200, 200)
            Me.pImage.TabIndex = 0
            Me.pImage.TabStop = False
            '
            'ImageControlCategory
            '
            Me.Name = ""
            Me.Size = New System.Drawing.Size(200, 200)
            CType(Me.pImage, System.ComponentModel.ISupportInitialize).EndInit()
            Me.Controls.Add(Me.pImage)
            Me.ResumeLayout(False)

        End Sub
        Friend WithEvents pImage As System.Windows.Forms.PictureBox
    End Class
End Namespace
