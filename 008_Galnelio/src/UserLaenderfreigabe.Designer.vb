<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class UserLaenderfreigabe
    Inherits Galnelio.UserControl

    'UserControl überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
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
        Me.LabelLanguage3 = New Galnelio.Controls.LabelLanguage()
        Me.LabelLanguage2 = New Galnelio.Controls.LabelLanguage()
        Me.LabelLanguage1 = New Galnelio.Controls.LabelLanguage()
        Me.btn_land_gesperrt_entfernen = New Galnelio.Controls.ButtonLanguage()
        Me.btn_land_gesperrt = New Galnelio.Controls.ButtonLanguage()
        Me.lb_gesperrte_laender = New System.Windows.Forms.ListBox()
        Me.btn_land_freigegeben_entfernen = New Galnelio.Controls.ButtonLanguage()
        Me.btn_land_freigegeben = New Galnelio.Controls.ButtonLanguage()
        Me.lb_Freigegebene_Laender = New System.Windows.Forms.ListBox()
        Me.lb_Verfuegbare_Laender = New System.Windows.Forms.ListBox()
        Me.SuspendLayout()
        '
        'LabelLanguage3
        '
        Me.LabelLanguage3.AutoSize = True
        Me.LabelLanguage3.Location = New System.Drawing.Point(292, 200)
        Me.LabelLanguage3.Name = "LabelLanguage3"
        Me.LabelLanguage3.Size = New System.Drawing.Size(104, 15)
        Me.LabelLanguage3.TabIndex = 11
        Me.LabelLanguage3.Text = "Attributname"
        Me.LabelLanguage3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.LabelLanguage3.TextKey = "Funktionen/PLZ_Gebiete/lbl_gesperrte_Laender"
        '
        'LabelLanguage2
        '
        Me.LabelLanguage2.AutoSize = True
        Me.LabelLanguage2.Location = New System.Drawing.Point(292, 0)
        Me.LabelLanguage2.Name = "LabelLanguage2"
        Me.LabelLanguage2.Size = New System.Drawing.Size(126, 15)
        Me.LabelLanguage2.TabIndex = 10
        Me.LabelLanguage2.Text = "Attributname"
        Me.LabelLanguage2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.LabelLanguage2.TextKey = "Funktionen/PLZ_Gebiete/lbl_Freigegebene_Laender"
        '
        'LabelLanguage1
        '
        Me.LabelLanguage1.AutoSize = True
        Me.LabelLanguage1.Location = New System.Drawing.Point(3, 0)
        Me.LabelLanguage1.Name = "LabelLanguage1"
        Me.LabelLanguage1.Size = New System.Drawing.Size(108, 15)
        Me.LabelLanguage1.TabIndex = 9
        Me.LabelLanguage1.Text = "Attributname"
        Me.LabelLanguage1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.LabelLanguage1.TextKey = "Funktionen/PLZ_Gebiete/lbl_Verfuegbare_Laender"
        '
        'btn_land_gesperrt_entfernen
        '
        Me.btn_land_gesperrt_entfernen.AllowDrop = True
        Me.btn_land_gesperrt_entfernen.DialogResult = System.Windows.Forms.DialogResult.None
        Me.btn_land_gesperrt_entfernen.Location = New System.Drawing.Point(197, 305)
        Me.btn_land_gesperrt_entfernen.Name = "btn_land_gesperrt_entfernen"
        Me.btn_land_gesperrt_entfernen.Size = New System.Drawing.Size(87, 23)
        Me.btn_land_gesperrt_entfernen.TabIndex = 8
        Me.btn_land_gesperrt_entfernen.TabStop = False
        Me.btn_land_gesperrt_entfernen.TextKey = "Funktionen/PLZ_Gebiete/btn_land_freigegeben_entfernen"
        Me.btn_land_gesperrt_entfernen.ToolTipTextNummer = Nothing
        '
        'btn_land_gesperrt
        '
        Me.btn_land_gesperrt.AllowDrop = True
        Me.btn_land_gesperrt.DialogResult = System.Windows.Forms.DialogResult.None
        Me.btn_land_gesperrt.Location = New System.Drawing.Point(197, 271)
        Me.btn_land_gesperrt.Name = "btn_land_gesperrt"
        Me.btn_land_gesperrt.Size = New System.Drawing.Size(87, 23)
        Me.btn_land_gesperrt.TabIndex = 7
        Me.btn_land_gesperrt.TabStop = False
        Me.btn_land_gesperrt.TextKey = "Funktionen/PLZ_Gebiete/btn_land_freigegeben"
        Me.btn_land_gesperrt.ToolTipTextNummer = Nothing
        '
        'lb_gesperrte_laender
        '
        Me.lb_gesperrte_laender.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lb_gesperrte_laender.FormattingEnabled = True
        Me.lb_gesperrte_laender.ItemHeight = 15
        Me.lb_gesperrte_laender.Location = New System.Drawing.Point(292, 220)
        Me.lb_gesperrte_laender.Name = "lb_gesperrte_laender"
        Me.lb_gesperrte_laender.Size = New System.Drawing.Size(186, 154)
        Me.lb_gesperrte_laender.TabIndex = 6
        '
        'btn_land_freigegeben_entfernen
        '
        Me.btn_land_freigegeben_entfernen.AllowDrop = True
        Me.btn_land_freigegeben_entfernen.DialogResult = System.Windows.Forms.DialogResult.None
        Me.btn_land_freigegeben_entfernen.Location = New System.Drawing.Point(197, 110)
        Me.btn_land_freigegeben_entfernen.Name = "btn_land_freigegeben_entfernen"
        Me.btn_land_freigegeben_entfernen.Size = New System.Drawing.Size(87, 23)
        Me.btn_land_freigegeben_entfernen.TabIndex = 5
        Me.btn_land_freigegeben_entfernen.TabStop = False
        Me.btn_land_freigegeben_entfernen.TextKey = "Funktionen/PLZ_Gebiete/btn_land_freigegeben_entfernen"
        Me.btn_land_freigegeben_entfernen.ToolTipTextNummer = Nothing
        '
        'btn_land_freigegeben
        '
        Me.btn_land_freigegeben.AllowDrop = True
        Me.btn_land_freigegeben.DialogResult = System.Windows.Forms.DialogResult.None
        Me.btn_land_freigegeben.Location = New System.Drawing.Point(197, 76)
        Me.btn_land_freigegeben.Name = "btn_land_freigegeben"
        Me.btn_land_freigegeben.Size = New System.Drawing.Size(87, 23)
        Me.btn_land_freigegeben.TabIndex = 4
        Me.btn_land_freigegeben.TabStop = False
        Me.btn_land_freigegeben.TextKey = "Funktionen/PLZ_Gebiete/btn_land_freigegeben"
        Me.btn_land_freigegeben.ToolTipTextNummer = Nothing
        '
        'lb_Freigegebene_Laender
        '
        Me.lb_Freigegebene_Laender.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lb_Freigegebene_Laender.FormattingEnabled = True
        Me.lb_Freigegebene_Laender.ItemHeight = 15
        Me.lb_Freigegebene_Laender.Location = New System.Drawing.Point(292, 25)
        Me.lb_Freigegebene_Laender.Name = "lb_Freigegebene_Laender"
        Me.lb_Freigegebene_Laender.Size = New System.Drawing.Size(186, 154)
        Me.lb_Freigegebene_Laender.TabIndex = 1
        '
        'lb_Verfuegbare_Laender
        '
        Me.lb_Verfuegbare_Laender.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lb_Verfuegbare_Laender.FormattingEnabled = True
        Me.lb_Verfuegbare_Laender.ItemHeight = 15
        Me.lb_Verfuegbare_Laender.Location = New System.Drawing.Point(3, 25)
        Me.lb_Verfuegbare_Laender.Name = "lb_Verfuegbare_Laender"
        Me.lb_Verfuegbare_Laender.Size = New System.Drawing.Size(186, 349)
        Me.lb_Verfuegbare_Laender.TabIndex = 0
        '
        'UserLaenderfreigabe
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 15.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.LabelLanguage3)
        Me.Controls.Add(Me.LabelLanguage2)
        Me.Controls.Add(Me.LabelLanguage1)
        Me.Controls.Add(Me.btn_land_gesperrt_entfernen)
        Me.Controls.Add(Me.btn_land_gesperrt)
        Me.Controls.Add(Me.lb_gesperrte_laender)
        Me.Controls.Add(Me.btn_land_freigegeben_entfernen)
        Me.Controls.Add(Me.btn_land_freigegeben)
        Me.Controls.Add(Me.lb_Freigegebene_Laender)
        Me.Controls.Add(Me.lb_Verfuegbare_Laender)
        Me.MinimumSize = New System.Drawing.Size(486, 381)
        Me.Name = "UserLaenderfreigabe"
        Me.Size = New System.Drawing.Size(486, 381)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lb_Verfuegbare_Laender As System.Windows.Forms.ListBox
    Friend WithEvents lb_Freigegebene_Laender As System.Windows.Forms.ListBox
    Friend WithEvents btn_land_freigegeben As Galnelio.Controls.ButtonLanguage
    Friend WithEvents btn_land_freigegeben_entfernen As Galnelio.Controls.ButtonLanguage
    Friend WithEvents btn_land_gesperrt_entfernen As Galnelio.Controls.ButtonLanguage
    Friend WithEvents btn_land_gesperrt As Galnelio.Controls.ButtonLanguage
    Friend WithEvents lb_gesperrte_laender As System.Windows.Forms.ListBox
    Friend WithEvents LabelLanguage1 As Galnelio.Controls.LabelLanguage
    Friend WithEvents LabelLanguage2 As Galnelio.Controls.LabelLanguage
    Friend WithEvents LabelLanguage3 As Galnelio.Controls.LabelLanguage

End Class
