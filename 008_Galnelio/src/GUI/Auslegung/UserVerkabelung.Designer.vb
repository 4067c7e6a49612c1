Namespace GUI.Auslegung
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class UserVerkabelung
    Inherits UserAuslegung

    'UserControl überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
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
        Me.grpVerkabelung = New Galnelio.Controls.GroupBoxLanguage()
        Me.labDescText = New Galnelio.Controls.LabelLanguage()
        Me.pScrollerForItems = New Galnelio.Controls.Panel()
        Me.pDummyScrollingInner = New Galnelio.Controls.Panel()
        Me.grpVerkabelung.SuspendLayout()
        Me.pScrollerForItems.SuspendLayout()
        Me.SuspendLayout()
        '
        'grpVerkabelung
        '
        Me.grpVerkabelung.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grpVerkabelung.AutoScroll = True
        Me.grpVerkabelung.BackColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(242, Byte), Integer), CType(CType(236, Byte), Integer))
        Me.grpVerkabelung.BackColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(242, Byte), Integer), CType(CType(236, Byte), Integer))
        Me.grpVerkabelung.Controls.Add(Me.labDescText)
        Me.grpVerkabelung.Controls.Add(Me.pScrollerForItems)
        Me.grpVerkabelung.DrawFooter = False
        Me.grpVerkabelung.Location = New System.Drawing.Point(0, 0)
        Me.grpVerkabelung.Margin = New System.Windows.Forms.Padding(0)
        Me.grpVerkabelung.MinimumSize = New System.Drawing.Size(600, 0)
        Me.grpVerkabelung.Name = "grpVerkabelung"
        Me.grpVerkabelung.Padding = New System.Windows.Forms.Padding(8, 28, 8, 0)
        Me.grpVerkabelung.TabIndex = 2
        Me.grpVerkabelung.Text = ""
        Me.grpVerkabelung.TextKey = Nothing
        '
        'pScrollerForItems
        '
        Me.pScrollerForItems.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pScrollerForItems.AutoScroll = True
        Me.pScrollerForItems.BackColor = System.Drawing.Color.Transparent
        Me.pScrollerForItems.BackColor = System.Drawing.Color.Transparent
        Me.pScrollerForItems.Controls.Add(Me.pDummyScrollingInner)
        Me.pScrollerForItems.Location = New System.Drawing.Point(20, 20)
        Me.pScrollerForItems.Name = "pScrollerForItems"
        Me.pScrollerForItems.Size = New System.Drawing.Size(843, 208)
        Me.pScrollerForItems.TabIndex = 3
        '
        'pDummyScrollingInner
        '
        Me.pDummyScrollingInner.BackColor = System.Drawing.Color.Transparent
        Me.pDummyScrollingInner.BackColor = System.Drawing.Color.Transparent
        Me.pDummyScrollingInner.Location = New System.Drawing.Point(0, 3)
        Me.pDummyScrollingInner.Name = "pDummyScrollingInner"
        Me.pDummyScrollingInner.Size = New System.Drawing.Size(843, 202)
        Me.pDummyScrollingInner.TabIndex = 39
        '
        'labDescText
        '
        Me.labDescText.BackColor = System.Drawing.Color.Transparent
        Me.labDescText.Font = Style.Font.Allgemein.getDefaultLargeRegularFont()
        Me.labDescText.Location = New System.Drawing.Point(0, 0)
        Me.labDescText.Name = "labDescText"
        Me.labDescText.Size = New System.Drawing.Size(0, 0)
        Me.labDescText.TabIndex = 2
        Me.labDescText.Text = "text"
        Me.labDescText.TextAlign = System.Drawing.ContentAlignment.TopLeft
        Me.labDescText.TextKey = "text"
        Me.labDescText.Visible = False
        '
        'UserVerkabelung
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.AutoScroll = True
        Me.Controls.Add(Me.grpVerkabelung)
        ' the cabling group fills the page (0, 0, anchored on all sides) where the base page (UserAuslegung) lays its result
        ' group, which covered the cabling rows
        Me.GroupBoxAuslegung.Visible = False
        Me.Name = "UserVerkabelung"
        Me.Size = New System.Drawing.Size(645, 213)
        Me.TextKey = "pBreadcrumbVerkabelung"
        Me.grpVerkabelung.ResumeLayout(False)
        Me.pScrollerForItems.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents grpVerkabelung As Galnelio.Controls.GroupBoxLanguage
    Friend WithEvents labDescText As Galnelio.Controls.LabelLanguage
    Protected Shadows WithEvents pScrollerForItems As Galnelio.Controls.Panel
    Protected Shadows WithEvents pDummyScrollingInner As Galnelio.Controls.Panel

End Class
End Namespace
