<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmFixZParameter
    Inherits FrmBase

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmFixZParameter))
        Me.pbDetailbild = New System.Windows.Forms.PictureBox
        Me.labAufstellwinkelBild = New System.Windows.Forms.Label
        Me.labAbstandSystemprofileBild = New System.Windows.Forms.Label
        Me.labEinrueckabstandMitteBild = New System.Windows.Forms.Label
        Me.labEinrueckabstandBild = New System.Windows.Forms.Label
        Me.labReihenabstandBild = New System.Windows.Forms.Label
        Me.labModulhoeheBild = New System.Windows.Forms.Label
        Me.labModulneigungGesamtBild = New System.Windows.Forms.Label
        Me.labDachneigungBild = New System.Windows.Forms.Label
        Me.labEinrueckabstand = New Galnelio.Controls.LabelDescriptionValueUnitLanguage
        Me.labAbstandModulkante = New Galnelio.Controls.LabelDescriptionValueUnitLanguage
        Me.labAufstellwinkel = New Galnelio.Controls.LabelDescriptionValueUnitLanguage
        Me.labModulneigungGesamt = New Galnelio.Controls.LabelDescriptionValueUnitLanguage
        Me.labAbstandSystemprofile = New Galnelio.Controls.LabelDescriptionValueUnitLanguage
        Me.labReihenabstand = New Galnelio.Controls.LabelDescriptionValueUnitLanguage
        CType(Me.pbDetailbild, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'buFrmBaseOk
        '
        Me.buFrmBaseOk.Location = New System.Drawing.Point(741, 346)
        '
        'buFrmBaseClose
        '
        Me.buFrmBaseClose.Location = New System.Drawing.Point(854, 348)
        '
        'buFrmBaseApply
        '
        Me.buFrmBaseApply.Location = New System.Drawing.Point(613, 346)
        '
        'pbDetailbild
        '
        Me.pbDetailbild.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.pbDetailbild.Image = CType(resources.GetObject("pbDetailbild.Image"), System.Drawing.Image)
        Me.pbDetailbild.Location = New System.Drawing.Point(12, 132)
        Me.pbDetailbild.Name = "pbDetailbild"
        Me.pbDetailbild.Size = New System.Drawing.Size(946, 210)
        Me.pbDetailbild.TabIndex = 6
        Me.pbDetailbild.TabStop = False
        '
        'labAufstellwinkelBild
        '
        Me.labAufstellwinkelBild.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.labAufstellwinkelBild.AutoSize = True
        Me.labAufstellwinkelBild.BackColor = System.Drawing.Color.Transparent
        Me.labAufstellwinkelBild.Location = New System.Drawing.Point(823, 188)
        Me.labAufstellwinkelBild.Name = "labAufstellwinkelBild"
        Me.labAufstellwinkelBild.Size = New System.Drawing.Size(119, 14)
        Me.labAufstellwinkelBild.TabIndex = 7
        Me.labAufstellwinkelBild.Text = "G_angleClip"
        '
        'labAbstandSystemprofileBild
        '
        Me.labAbstandSystemprofileBild.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.labAbstandSystemprofileBild.AutoSize = True
        Me.labAbstandSystemprofileBild.BackColor = System.Drawing.Color.Transparent
        Me.labAbstandSystemprofileBild.Location = New System.Drawing.Point(683, 267)
        Me.labAbstandSystemprofileBild.Name = "labAbstandSystemprofileBild"
        Me.labAbstandSystemprofileBild.Size = New System.Drawing.Size(53, 14)
        Me.labAbstandSystemprofileBild.TabIndex = 16
        Me.labAbstandSystemprofileBild.Text = "B_7_5b"
        '
        'labEinrueckabstandMitteBild
        '
        Me.labEinrueckabstandMitteBild.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.labEinrueckabstandMitteBild.AutoSize = True
        Me.labEinrueckabstandMitteBild.BackColor = System.Drawing.Color.Transparent
        Me.labEinrueckabstandMitteBild.Location = New System.Drawing.Point(653, 170)
        Me.labEinrueckabstandMitteBild.Name = "labEinrueckabstandMitteBild"
        Me.labEinrueckabstandMitteBild.Size = New System.Drawing.Size(53, 14)
        Me.labEinrueckabstandMitteBild.TabIndex = 17
        Me.labEinrueckabstandMitteBild.Text = "X_c"
        '
        'labEinrueckabstandBild
        '
        Me.labEinrueckabstandBild.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.labEinrueckabstandBild.AutoSize = True
        Me.labEinrueckabstandBild.BackColor = System.Drawing.Color.Transparent
        Me.labEinrueckabstandBild.Location = New System.Drawing.Point(503, 202)
        Me.labEinrueckabstandBild.Name = "labEinrueckabstandBild"
        Me.labEinrueckabstandBild.Size = New System.Drawing.Size(63, 14)
        Me.labEinrueckabstandBild.TabIndex = 18
        Me.labEinrueckabstandBild.Text = "X_s"
        '
        'labReihenabstandBild
        '
        Me.labReihenabstandBild.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.labReihenabstandBild.AutoSize = True
        Me.labReihenabstandBild.BackColor = System.Drawing.Color.Transparent
        Me.labReihenabstandBild.Location = New System.Drawing.Point(192, 187)
        Me.labReihenabstandBild.Name = "labReihenabstandBild"
        Me.labReihenabstandBild.Size = New System.Drawing.Size(60, 14)
        Me.labReihenabstandBild.TabIndex = 19
        Me.labReihenabstandBild.Text = "horizontal_clear"
        '
        'labModulhoeheBild
        '
        Me.labModulhoeheBild.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.labModulhoeheBild.AutoSize = True
        Me.labModulhoeheBild.BackColor = System.Drawing.Color.Transparent
        Me.labModulhoeheBild.Location = New System.Drawing.Point(169, 227)
        Me.labModulhoeheBild.Name = "labModulhoeheBild"
        Me.labModulhoeheBild.Size = New System.Drawing.Size(60, 14)
        Me.labModulhoeheBild.TabIndex = 20
        Me.labModulhoeheBild.Text = "H_module_projection"
        '
        'labModulneigungGesamtBild
        '
        Me.labModulneigungGesamtBild.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.labModulneigungGesamtBild.AutoSize = True
        Me.labModulneigungGesamtBild.BackColor = System.Drawing.Color.Transparent
        Me.labModulneigungGesamtBild.Location = New System.Drawing.Point(362, 295)
        Me.labModulneigungGesamtBild.Name = "labModulneigungGesamtBild"
        Me.labModulneigungGesamtBild.Size = New System.Drawing.Size(84, 14)
        Me.labModulneigungGesamtBild.TabIndex = 21
        Me.labModulneigungGesamtBild.Text = "G_tiltClip"
        '
        'labDachneigungBild
        '
        Me.labDachneigungBild.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.labDachneigungBild.AutoSize = True
        Me.labDachneigungBild.BackColor = System.Drawing.Color.Transparent
        Me.labDachneigungBild.Location = New System.Drawing.Point(500, 295)
        Me.labDachneigungBild.Name = "labDachneigungBild"
        Me.labDachneigungBild.Size = New System.Drawing.Size(22, 14)
        Me.labDachneigungBild.TabIndex = 22
        Me.labDachneigungBild.Text = "G_tilt_n"
        '
        'labEinrueckabstand
        '
        Me.labEinrueckabstand.BackColor = System.Drawing.Color.Transparent
        Me.labEinrueckabstand.ForeColor = System.Drawing.Color.Black
        Me.labEinrueckabstand.Location = New System.Drawing.Point(12, 52)
        Me.labEinrueckabstand.Margin = New System.Windows.Forms.Padding(10, 5, 10, 0)
        Me.labEinrueckabstand.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.labEinrueckabstand.Name = "labEinrueckabstand"
        Me.labEinrueckabstand.Size = New System.Drawing.Size(350, 20)
        Me.labEinrueckabstand.TabIndex = 4
        Me.labEinrueckabstand.TextAlignmentValue = System.Drawing.ContentAlignment.MiddleRight
        Me.labEinrueckabstand.TextKey = Nothing
        Me.labEinrueckabstand.TextKeyDescription = "s003_1_W"
        Me.labEinrueckabstand.TextKeyValue = "s003_5_W"
        Me.labEinrueckabstand.TextKeyUnit = "s09_7`S"
        Me.labEinrueckabstand.Maske = Galnelio.Globals.Enums.Maske.ZahlNachStellen1
        Me.labEinrueckabstand.WidthDescription = 240
        Me.labEinrueckabstand.WidthUnit = 30
        Me.labEinrueckabstand.WidthValue = 80
        '
        'labAbstandModulkante
        '
        Me.labAbstandModulkante.BackColor = System.Drawing.Color.Transparent
        Me.labAbstandModulkante.ForeColor = System.Drawing.Color.Black
        Me.labAbstandModulkante.Location = New System.Drawing.Point(484, 52)
        Me.labAbstandModulkante.Margin = New System.Windows.Forms.Padding(10, 5, 10, 0)
        Me.labAbstandModulkante.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.labAbstandModulkante.Name = "labAbstandModulkante"
        Me.labAbstandModulkante.Size = New System.Drawing.Size(350, 20)
        Me.labAbstandModulkante.TabIndex = 4
        Me.labAbstandModulkante.TextAlignmentValue = System.Drawing.ContentAlignment.MiddleRight
        Me.labAbstandModulkante.TextKey = Nothing
        Me.labAbstandModulkante.TextKeyDescription = "s003_2_W"
        Me.labAbstandModulkante.TextKeyValue = "s003_5_W"
        Me.labAbstandModulkante.TextKeyUnit = "s09_7`S"
        Me.labAbstandModulkante.Maske = Galnelio.Globals.Enums.Maske.ZahlNachStellen1
        Me.labAbstandModulkante.WidthDescription = 240
        Me.labAbstandModulkante.WidthUnit = 30
        Me.labAbstandModulkante.WidthValue = 80
        '
        'labAufstellwinkel
        '
        Me.labAufstellwinkel.BackColor = System.Drawing.Color.Transparent
        Me.labAufstellwinkel.ForeColor = System.Drawing.Color.Black
        Me.labAufstellwinkel.Location = New System.Drawing.Point(12, 77)
        Me.labAufstellwinkel.Margin = New System.Windows.Forms.Padding(10, 5, 10, 0)
        Me.labAufstellwinkel.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.labAufstellwinkel.Name = "labAufstellwinkel"
        Me.labAufstellwinkel.Size = New System.Drawing.Size(350, 20)
        Me.labAufstellwinkel.TabIndex = 4
        Me.labAufstellwinkel.TextAlignmentValue = System.Drawing.ContentAlignment.MiddleRight
        Me.labAufstellwinkel.TextKey = Nothing
        Me.labAufstellwinkel.TextKeyDescription = "s003_3_W"
        Me.labAufstellwinkel.TextKeyValue = "s003_5_W"
        Me.labAufstellwinkel.TextKeyUnit = "s09_8`S"
        Me.labAufstellwinkel.Maske = Galnelio.Globals.Enums.Maske.ZahlNachStellen1
        Me.labAufstellwinkel.WidthDescription = 240
        Me.labAufstellwinkel.WidthUnit = 30
        Me.labAufstellwinkel.WidthValue = 80
        '
        'labModulneigungGesamt
        '
        Me.labModulneigungGesamt.BackColor = System.Drawing.Color.Transparent
        Me.labModulneigungGesamt.ForeColor = System.Drawing.Color.Black
        Me.labModulneigungGesamt.Location = New System.Drawing.Point(12, 102)
        Me.labModulneigungGesamt.Margin = New System.Windows.Forms.Padding(10, 5, 10, 0)
        Me.labModulneigungGesamt.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.labModulneigungGesamt.Name = "labModulneigungGesamt"
        Me.labModulneigungGesamt.Size = New System.Drawing.Size(350, 20)
        Me.labModulneigungGesamt.TabIndex = 4
        Me.labModulneigungGesamt.TextAlignmentValue = System.Drawing.ContentAlignment.MiddleRight
        Me.labModulneigungGesamt.TextKey = Nothing
        Me.labModulneigungGesamt.TextKeyDescription = "s003_4_W"
        Me.labModulneigungGesamt.TextKeyValue = "s003_5_W"
        Me.labModulneigungGesamt.TextKeyUnit = "s09_8`S"
        Me.labModulneigungGesamt.Maske = Galnelio.Globals.Enums.Maske.ZahlNachStellen1
        Me.labModulneigungGesamt.WidthDescription = 240
        Me.labModulneigungGesamt.WidthUnit = 30
        Me.labModulneigungGesamt.WidthValue = 80
        '
        'labAbstandSystemprofile
        '
        Me.labAbstandSystemprofile.BackColor = System.Drawing.Color.Transparent
        Me.labAbstandSystemprofile.ForeColor = System.Drawing.Color.Black
        Me.labAbstandSystemprofile.Location = New System.Drawing.Point(484, 77)
        Me.labAbstandSystemprofile.Margin = New System.Windows.Forms.Padding(10, 5, 10, 0)
        Me.labAbstandSystemprofile.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.labAbstandSystemprofile.Name = "labAbstandSystemprofile"
        Me.labAbstandSystemprofile.Size = New System.Drawing.Size(350, 20)
        Me.labAbstandSystemprofile.TabIndex = 4
        Me.labAbstandSystemprofile.TextAlignmentValue = System.Drawing.ContentAlignment.MiddleRight
        Me.labAbstandSystemprofile.TextKey = Nothing
        Me.labAbstandSystemprofile.TextKeyDescription = "s003_6_W"
        Me.labAbstandSystemprofile.TextKeyValue = "s003_5_W"
        Me.labAbstandSystemprofile.TextKeyUnit = "s09_7`S"
        Me.labAbstandSystemprofile.Maske = Galnelio.Globals.Enums.Maske.ZahlNachStellen1
        Me.labAbstandSystemprofile.WidthDescription = 240
        Me.labAbstandSystemprofile.WidthUnit = 30
        Me.labAbstandSystemprofile.WidthValue = 80
        '
        'labReihenabstand
        '
        Me.labReihenabstand.BackColor = System.Drawing.Color.Transparent
        Me.labReihenabstand.ForeColor = System.Drawing.Color.Black
        Me.labReihenabstand.Location = New System.Drawing.Point(484, 102)
        Me.labReihenabstand.Margin = New System.Windows.Forms.Padding(10, 5, 10, 0)
        Me.labReihenabstand.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.labReihenabstand.Name = "labReihenabstand"
        Me.labReihenabstand.Size = New System.Drawing.Size(350, 20)
        Me.labReihenabstand.TabIndex = 4
        Me.labReihenabstand.TextAlignmentValue = System.Drawing.ContentAlignment.MiddleRight
        Me.labReihenabstand.TextKey = Nothing
        Me.labReihenabstand.TextKeyDescription = "s003_7_W"
        Me.labReihenabstand.TextKeyValue = "s003_5_W"
        Me.labReihenabstand.TextKeyUnit = "s09_7`S"
        Me.labReihenabstand.Maske = Galnelio.Globals.Enums.Maske.ZahlNachStellen1
        Me.labReihenabstand.WidthDescription = 240
        Me.labReihenabstand.WidthUnit = 30
        Me.labReihenabstand.WidthValue = 80
        '
        'FrmFixZParameter
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 14.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(969, 381)
        Me.Controls.Add(Me.labReihenabstand)
        Me.Controls.Add(Me.labAbstandSystemprofile)
        Me.Controls.Add(Me.labModulneigungGesamt)
        Me.Controls.Add(Me.labAufstellwinkel)
        Me.Controls.Add(Me.labAbstandModulkante)
        Me.Controls.Add(Me.labEinrueckabstand)
        Me.Controls.Add(Me.labDachneigungBild)
        Me.Controls.Add(Me.labModulneigungGesamtBild)
        Me.Controls.Add(Me.labModulhoeheBild)
        Me.Controls.Add(Me.labReihenabstandBild)
        Me.Controls.Add(Me.labEinrueckabstandBild)
        Me.Controls.Add(Me.labEinrueckabstandMitteBild)
        Me.Controls.Add(Me.labAbstandSystemprofileBild)
        Me.Controls.Add(Me.labAufstellwinkelBild)
        Me.Controls.Add(Me.pbDetailbild)
        Me.Name = "FrmFixZParameter"
        Me.Controls.SetChildIndex(Me.buFrmBaseApply, 0)
        Me.Controls.SetChildIndex(Me.buFrmBaseOk, 0)
        Me.Controls.SetChildIndex(Me.buFrmBaseClose, 0)
        Me.Controls.SetChildIndex(Me.pbDetailbild, 0)
        Me.Controls.SetChildIndex(Me.labAufstellwinkelBild, 0)
        Me.Controls.SetChildIndex(Me.labAbstandSystemprofileBild, 0)
        Me.Controls.SetChildIndex(Me.labEinrueckabstandMitteBild, 0)
        Me.Controls.SetChildIndex(Me.labEinrueckabstandBild, 0)
        Me.Controls.SetChildIndex(Me.labReihenabstandBild, 0)
        Me.Controls.SetChildIndex(Me.labModulhoeheBild, 0)
        Me.Controls.SetChildIndex(Me.labModulneigungGesamtBild, 0)
        Me.Controls.SetChildIndex(Me.labDachneigungBild, 0)
        Me.Controls.SetChildIndex(Me.labEinrueckabstand, 0)
        Me.Controls.SetChildIndex(Me.labAbstandModulkante, 0)
        Me.Controls.SetChildIndex(Me.labAufstellwinkel, 0)
        Me.Controls.SetChildIndex(Me.labModulneigungGesamt, 0)
        Me.Controls.SetChildIndex(Me.labAbstandSystemprofile, 0)
        Me.Controls.SetChildIndex(Me.labReihenabstand, 0)
        CType(Me.pbDetailbild, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents pbDetailbild As System.Windows.Forms.PictureBox
    Friend WithEvents labAufstellwinkelBild As System.Windows.Forms.Label
    Friend WithEvents labAbstandSystemprofileBild As System.Windows.Forms.Label
    Friend WithEvents labEinrueckabstandMitteBild As System.Windows.Forms.Label
    Friend WithEvents labEinrueckabstandBild As System.Windows.Forms.Label
    Friend WithEvents labReihenabstandBild As System.Windows.Forms.Label
    Friend WithEvents labModulhoeheBild As System.Windows.Forms.Label
    Friend WithEvents labModulneigungGesamtBild As System.Windows.Forms.Label
    Friend WithEvents labDachneigungBild As System.Windows.Forms.Label
    Friend WithEvents labEinrueckabstand As Galnelio.Controls.LabelDescriptionValueUnitLanguage
    Friend WithEvents labAbstandModulkante As Galnelio.Controls.LabelDescriptionValueUnitLanguage
    Friend WithEvents labAufstellwinkel As Galnelio.Controls.LabelDescriptionValueUnitLanguage
    Friend WithEvents labModulneigungGesamt As Galnelio.Controls.LabelDescriptionValueUnitLanguage
    Friend WithEvents labAbstandSystemprofile As Galnelio.Controls.LabelDescriptionValueUnitLanguage
    Friend WithEvents labReihenabstand As Galnelio.Controls.LabelDescriptionValueUnitLanguage
End Class
