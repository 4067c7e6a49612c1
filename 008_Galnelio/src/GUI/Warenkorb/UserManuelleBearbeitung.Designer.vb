Namespace GUI.Warenkorb
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class UserManuelleBearbeitung
    Inherits UserStueckliste

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(UserStueckliste))
        Me.buLoescheAuswahl = New Galnelio.Controls.ButtonLanguage
        Me.btnBestellungabschicken = New Galnelio.Controls.ButtonLanguage
        Me.SuspendLayout()
        Me.btnBestellungabschicken.AllowDrop = True
        Me.btnBestellungabschicken.Anchor = System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left
        Me.btnBestellungabschicken.BackColor = System.Drawing.Color.FromArgb(CType(CType(204, Byte), Integer), CType(CType(204, Byte), Integer), CType(CType(204, Byte), Integer))
        Me.btnBestellungabschicken.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnBestellungabschicken.DrawPicture = False
        Me.btnBestellungabschicken.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.btnBestellungabschicken.Location = New System.Drawing.Point(11, 362)
        Me.btnBestellungabschicken.Name = "249200"
        Me.btnBestellungabschicken.Picture2Draw = Nothing
        Me.btnBestellungabschicken.Picture2DrawDefault = Nothing
        Me.btnBestellungabschicken.Picture2DrawHover = Nothing
        Me.btnBestellungabschicken.Size = New System.Drawing.Size(160, 23)
        Me.btnBestellungabschicken.TabIndex = 1
        Me.btnBestellungabschicken.TextKey = "249250"
        Me.grpStueckliste.Controls.Add(Me.btnBestellungabschicken)
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.Name = "249294"
        Me.TextKey = "249344"
        Me.ResumeLayout(False)
    End Sub
    Friend WithEvents buLoescheAuswahl As Galnelio.Controls.ButtonLanguage
    Friend WithEvents btnBestellungabschicken As Galnelio.Controls.ButtonLanguage

End Class
End Namespace
