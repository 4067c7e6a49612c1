Namespace Frm.Diagram
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmErtragsDiagram
    Inherits FrmBase

    'Das Formular überschreibt dispose, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.pbDiagram = New System.Windows.Forms.PictureBox()
        CType(Me.pbDiagram, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'pbDiagram
        '
        Me.pbDiagram.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.pbDiagram.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.pbDiagram.Location = New System.Drawing.Point(2, 33)
        Me.pbDiagram.Name = "pbDiagram"
        Me.pbDiagram.Size = New System.Drawing.Size(698, 324)
        Me.pbDiagram.TabIndex = 6
        Me.pbDiagram.TabStop = False
        '
        'FrmErtragsDiagram
        '
        Me.BackGroundColor = Style.Color.Allgemein.getDefaultBackColor()
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 15.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(705, 396)
        Me.Controls.Add(Me.pbDiagram)
        Me.Name = "FrmErtragsDiagram"
        Me.Controls.SetChildIndex(Me.buFrmBaseApply, 0)
        Me.Controls.SetChildIndex(Me.buFrmBaseOk, 0)
        Me.Controls.SetChildIndex(Me.buFrmBaseClose, 0)
        Me.Controls.SetChildIndex(Me.pbDiagram, 0)
        CType(Me.pbDiagram, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents pbDiagram As System.Windows.Forms.PictureBox

End Class
End Namespace
