Namespace GUI.Report
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class UserSchnellauslegung
    Inherits Galnelio.UserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(UserSchnellauslegung))
        Me.grpPraesentation = New Galnelio.Controls.GroupBoxLanguage()
        Me.buPrint = New Galnelio.Controls.ButtonLanguage()
        Me.buPrintPreview = New Galnelio.Controls.ButtonLanguage()
        Me.cbWRHersteller = New Galnelio.Controls.ComboBoxLanguageSelfTranslatedClass()
        Me.labWRAuswahl = New Galnelio.Controls.LabelLanguage()
        Me.cbWRTyp = New Galnelio.Controls.ComboBoxLanguageSelfTranslatedClass()
        Me.lvPVModule = New Galnelio.Controls.ListView()
        Me.grpPraesentation.SuspendLayout()
        Me.SuspendLayout()
        '
        'grpPraesentation
        '
        Me.grpPraesentation.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grpPraesentation.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.grpPraesentation.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.grpPraesentation.Controls.Add(Me.lvPVModule)
        Me.grpPraesentation.Controls.Add(Me.cbWRTyp)
        Me.grpPraesentation.Controls.Add(Me.labWRAuswahl)
        Me.grpPraesentation.Controls.Add(Me.cbWRHersteller)
        Me.grpPraesentation.Controls.Add(Me.buPrintPreview)
        Me.grpPraesentation.Controls.Add(Me.buPrint)
        Me.grpPraesentation.DrawFooter = False
        Me.grpPraesentation.Location = New System.Drawing.Point(0, 0)
        Me.grpPraesentation.Margin = New System.Windows.Forms.Padding(0)
        Me.grpPraesentation.Name = "grpPraesentation"
        Me.grpPraesentation.Padding = New System.Windows.Forms.Padding(8, 28, 8, 0)
        Me.grpPraesentation.Size = New System.Drawing.Size(787, 558)
        Me.grpPraesentation.TabIndex = 0
        Me.grpPraesentation.Text = "STEPSCHNELLAUSLEGUNG"
        Me.grpPraesentation.TextKey = Nothing
        '
        'buPrint
        '
        Me.buPrint.AllowDrop = True
        Me.buPrint.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.buPrint.BackColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(242, Byte), Integer), CType(CType(236, Byte), Integer))
        Me.buPrint.BackgroundImage = CType(resources.GetObject("buPrint.BackgroundImage"), System.Drawing.Image)
        Me.buPrint.Cursor = System.Windows.Forms.Cursors.Default
        Me.buPrint.DrawPicture = False
        Me.buPrint.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.buPrint.Location = New System.Drawing.Point(648, 530)
        Me.buPrint.Margin = New System.Windows.Forms.Padding(0, 0, 20, 20)
        Me.buPrint.Name = "buPrint"
        Me.buPrint.Picture2Draw = Nothing
        Me.buPrint.Picture2DrawDefault = Nothing
        Me.buPrint.Picture2DrawHover = Nothing
        Me.buPrint.Size = New System.Drawing.Size(125, 23)
        Me.buPrint.TabIndex = 11
        Me.buPrint.TextKey = "PRINT"
        '
        'buPrintPreview
        '
        Me.buPrintPreview.AllowDrop = True
        Me.buPrintPreview.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.buPrintPreview.BackColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(242, Byte), Integer), CType(CType(236, Byte), Integer))
        Me.buPrintPreview.BackgroundImage = CType(resources.GetObject("buPrintPreview.BackgroundImage"), System.Drawing.Image)
        Me.buPrintPreview.Cursor = System.Windows.Forms.Cursors.Default
        Me.buPrintPreview.DrawPicture = False
        Me.buPrintPreview.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.buPrintPreview.Location = New System.Drawing.Point(515, 530)
        Me.buPrintPreview.Margin = New System.Windows.Forms.Padding(0, 0, 20, 20)
        Me.buPrintPreview.Name = "buPrintPreview"
        Me.buPrintPreview.Picture2Draw = Nothing
        Me.buPrintPreview.Picture2DrawDefault = Nothing
        Me.buPrintPreview.Picture2DrawHover = Nothing
        Me.buPrintPreview.Size = New System.Drawing.Size(125, 23)
        Me.buPrintPreview.TabIndex = 10
        Me.buPrintPreview.TextKey = "PRINTPREVIEWSCHNELLAUSLEGUNG"
        '
        'cbWRHersteller
        '
        Me.cbWRHersteller.Backcolor = System.Drawing.Color.White
        Me.cbWRHersteller.Backcolor = System.Drawing.Color.White
        Me.cbWRHersteller.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbWRHersteller.FormattingEnabled = True
        Me.cbWRHersteller.Location = New System.Drawing.Point(201, 3)
        Me.cbWRHersteller.Name = "cbWRHersteller"
        Me.cbWRHersteller.Size = New System.Drawing.Size(185, 21)
        Me.cbWRHersteller.TabIndex = 12
        '
        'labWRAuswahl
        '
        Me.labWRAuswahl.AutoSize = True
        Me.labWRAuswahl.BackColor = System.Drawing.Color.Transparent
        Me.labWRAuswahl.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.labWRAuswahl.Forecolor = System.Drawing.Color.Black
        Me.labWRAuswahl.Forecolor = System.Drawing.Color.Black
        Me.labWRAuswahl.Location = New System.Drawing.Point(11, 5)
        Me.labWRAuswahl.Name = "labWRAuswahl"
        Me.labWRAuswahl.Size = New System.Drawing.Size(196, 15)
        Me.labWRAuswahl.TabIndex = 13
        Me.labWRAuswahl.Text = "PVWRLBLSELECTWR"
        Me.labWRAuswahl.TextKey = "PVWRLBLSELECTWR"
        '
        'cbWRTyp
        '
        Me.cbWRTyp.Backcolor = System.Drawing.Color.White
        Me.cbWRTyp.Backcolor = System.Drawing.Color.White
        Me.cbWRTyp.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbWRTyp.FormattingEnabled = True
        Me.cbWRTyp.Location = New System.Drawing.Point(392, 3)
        Me.cbWRTyp.Name = "cbWRTyp"
        Me.cbWRTyp.Size = New System.Drawing.Size(250, 21)
        Me.cbWRTyp.TabIndex = 14
        '
        'lvPVModule
        '
        Me.lvPVModule.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lvPVModule.Backcolor = System.Drawing.SystemColors.Window
        Me.lvPVModule.CheckBoxes = True
        Me.lvPVModule.Forecolor = System.Drawing.Color.Black
        Me.lvPVModule.Location = New System.Drawing.Point(11, 31)
        Me.lvPVModule.Margin = New System.Windows.Forms.Padding(20, 5, 20, 0)
        Me.lvPVModule.Name = "lvPVModule"
        Me.lvPVModule.RowHeigth = 16
        Me.lvPVModule.Size = New System.Drawing.Size(762, 486)
        Me.lvPVModule.Sorted = False
        Me.lvPVModule.TabIndex = 15
        Me.lvPVModule.UseCompatibleStateImageBehavior = False
        Me.lvPVModule.View = System.Windows.Forms.View.Details
        Me.lvPVModule.FullRowSelect = True
        '
        'UserSchnellauslegung
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.Controls.Add(Me.grpPraesentation)
        Me.Name = "UserSchnellauslegung"
        Me.Size = New System.Drawing.Size(787, 558)
        Me.TextKey = "UserSchnellauslegung"
        Me.grpPraesentation.ResumeLayout(False)
        Me.grpPraesentation.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents grpPraesentation As Galnelio.Controls.GroupBoxLanguage
    Friend WithEvents buPrintPreview As Galnelio.Controls.ButtonLanguage
    Friend WithEvents buPrint As Galnelio.Controls.ButtonLanguage
    Friend WithEvents cbWRTyp As Galnelio.Controls.ComboBoxLanguageSelfTranslatedClass
    Friend WithEvents labWRAuswahl As Galnelio.Controls.LabelLanguage
    Friend WithEvents cbWRHersteller As Galnelio.Controls.ComboBoxLanguageSelfTranslatedClass
    Friend WithEvents lvPVModule As Galnelio.Controls.ListView

End Class
End Namespace
