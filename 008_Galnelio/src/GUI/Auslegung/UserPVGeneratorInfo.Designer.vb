Namespace GUI.Auslegung
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class UserPVGeneratorInfo
    Inherits Galnelio.UserControl

    'UserControl overrides dispose to clean up the component list.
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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.labanzahlstrings = New Galnelio.Controls.LabelDescriptionValueUnitLanguage()
        Me.labAnzahlModule = New Galnelio.Controls.LabelDescriptionValueUnitLanguage()
        Me.labGeneratroflaeche = New Galnelio.Controls.LabelDescriptionValueUnitLanguage()
        Me.labMaxWirkungsgrad = New Galnelio.Controls.LabelDescriptionValueUnitLanguage()
        Me.labMaxStrangStrom = New Galnelio.Controls.LabelDescriptionValueUnitLanguage()
        Me.labMaxStrangSpannung = New Galnelio.Controls.LabelDescriptionValueUnitLanguage()
        Me.labStromMPP = New Galnelio.Controls.LabelDescriptionValueUnitLanguage()
        Me.labSpannungMPP = New Galnelio.Controls.LabelDescriptionValueUnitLanguage()
        Me.labMaxSystemSpannung = New Galnelio.Controls.LabelDescriptionValueUnitLanguage()
        Me.labGeneratorleistung = New Galnelio.Controls.LabelDescriptionValueUnitLanguage()
        Me.TableLayoutPanel3 = New System.Windows.Forms.TableLayoutPanel()
        Me.labModultyp = New Galnelio.Controls.LabelLanguage()
        Me.labModultypWert = New Galnelio.Controls.Label()
        Me.TableLayoutPanel2 = New System.Windows.Forms.TableLayoutPanel()
        Me.labModulherstellerWert = New Galnelio.Controls.Label()
        Me.labModulhersteller = New Galnelio.Controls.LabelLanguage()
        Me.labDachname = New Galnelio.Controls.LabelDescriptionValueUnitLanguage()
        Me.labDCOptimierer = New Galnelio.Controls.Label()
        Me.labMinStrangspannung = New Galnelio.Controls.LabelDescriptionValueUnitLanguage()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.TableLayoutPanel3.SuspendLayout()
        Me.TableLayoutPanel2.SuspendLayout()
        Me.SuspendLayout()
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.ColumnCount = 1
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.labMaxStrangStrom, 0, 7)
        Me.TableLayoutPanel1.Controls.Add(Me.labMaxStrangSpannung, 0, 6)
        Me.TableLayoutPanel1.Controls.Add(Me.labStromMPP, 0, 5)
        Me.TableLayoutPanel1.Controls.Add(Me.labSpannungMPP, 0, 4)
        Me.TableLayoutPanel1.Controls.Add(Me.labMaxSystemSpannung, 0, 3)
        Me.TableLayoutPanel1.Controls.Add(Me.labGeneratorleistung, 0, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.TableLayoutPanel3, 0, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.TableLayoutPanel2, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.labDCOptimierer, 0, 14)
        Me.TableLayoutPanel1.Controls.Add(Me.labDachname, 0, 13)
        Me.TableLayoutPanel1.Controls.Add(Me.labanzahlstrings, 0, 12)
        Me.TableLayoutPanel1.Controls.Add(Me.labAnzahlModule, 0, 11)
        Me.TableLayoutPanel1.Controls.Add(Me.labGeneratroflaeche, 0, 10)
        Me.TableLayoutPanel1.Controls.Add(Me.labMaxWirkungsgrad, 0, 9)
        Me.TableLayoutPanel1.Controls.Add(Me.labMinStrangspannung, 0, 8)
        Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.Padding = New System.Windows.Forms.Padding(10, 0, 0, 0)
        Me.TableLayoutPanel1.RowCount = 16
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 27.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 27.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 27.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 27.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 27.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 27.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 27.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 27.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 27.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 27.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 27.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 27.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 27.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 27.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(381, 425)
        Me.TableLayoutPanel1.TabIndex = 26
        '
        'labanzahlstrings
        '
        Me.labanzahlstrings.AllowDrop = True
        Me.labanzahlstrings.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.labanzahlstrings.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.labanzahlstrings.ForeColor = System.Drawing.Color.FromArgb(CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer))
        Me.labanzahlstrings.Location = New System.Drawing.Point(10, 326)
        Me.labanzahlstrings.Margin = New System.Windows.Forms.Padding(0)
        Me.labanzahlstrings.Maske = Galnelio.Globals.Enums.Maske.ZahlOhneNachkommaStellen
        Me.labanzahlstrings.Name = "labanzahlstrings"
        Me.labanzahlstrings.Size = New System.Drawing.Size(319, 23)
        Me.labanzahlstrings.TabIndex = 35
        Me.labanzahlstrings.TextKey = Nothing
        Me.labanzahlstrings.TextKeyDescription = "69004"
        Me.labanzahlstrings.TextKeyUnit = ""
        Me.labanzahlstrings.TextKeyValue = Nothing
        Me.labanzahlstrings.TextValue = Nothing
        Me.labanzahlstrings.WidthDescription = 115
        Me.labanzahlstrings.WidthUnit = 40
        Me.labanzahlstrings.WidthValue = 160
        '
        'labAnzahlModule
        '
        Me.labAnzahlModule.AllowDrop = True
        Me.labAnzahlModule.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.labAnzahlModule.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.labAnzahlModule.ForeColor = System.Drawing.Color.FromArgb(CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer))
        Me.labAnzahlModule.Location = New System.Drawing.Point(10, 299)
        Me.labAnzahlModule.Margin = New System.Windows.Forms.Padding(0)
        Me.labAnzahlModule.Maske = Galnelio.Globals.Enums.Maske.ZahlOhneNachkommaStellen
        Me.labAnzahlModule.Name = "labAnzahlModule"
        Me.labAnzahlModule.Size = New System.Drawing.Size(319, 23)
        Me.labAnzahlModule.TabIndex = 34
        Me.labAnzahlModule.TextKey = Nothing
        Me.labAnzahlModule.TextKeyDescription = "3411"
        Me.labAnzahlModule.TextKeyUnit = ""
        Me.labAnzahlModule.TextKeyValue = Nothing
        Me.labAnzahlModule.TextValue = Nothing
        Me.labAnzahlModule.WidthDescription = 155
        Me.labAnzahlModule.WidthUnit = 40
        Me.labAnzahlModule.WidthValue = 120
        '
        'labGeneratroflaeche
        '
        Me.labGeneratroflaeche.AllowDrop = True
        Me.labGeneratroflaeche.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.labGeneratroflaeche.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.labGeneratroflaeche.ForeColor = System.Drawing.Color.FromArgb(CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer))
        Me.labGeneratroflaeche.Location = New System.Drawing.Point(10, 272)
        Me.labGeneratroflaeche.Margin = New System.Windows.Forms.Padding(0)
        Me.labGeneratroflaeche.Maske = Galnelio.Globals.Enums.Maske.ZahlNachStellen2MitTausendertrennzeichen
        Me.labGeneratroflaeche.Name = "labGeneratroflaeche"
        Me.labGeneratroflaeche.Size = New System.Drawing.Size(319, 23)
        Me.labGeneratroflaeche.TabIndex = 33
        Me.labGeneratroflaeche.TextKey = Nothing
        Me.labGeneratroflaeche.TextKeyDescription = "1632"
        Me.labGeneratroflaeche.TextKeyUnit = "2228"
        Me.labGeneratroflaeche.TextKeyValue = Nothing
        Me.labGeneratroflaeche.TextValue = Nothing
        Me.labGeneratroflaeche.WidthDescription = 115
        Me.labGeneratroflaeche.WidthUnit = 40
        Me.labGeneratroflaeche.WidthValue = 160
        '
        'labMaxWirkungsgrad
        '
        Me.labMaxWirkungsgrad.AllowDrop = True
        Me.labMaxWirkungsgrad.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.labMaxWirkungsgrad.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.labMaxWirkungsgrad.ForeColor = System.Drawing.Color.FromArgb(CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer))
        Me.labMaxWirkungsgrad.Location = New System.Drawing.Point(10, 245)
        Me.labMaxWirkungsgrad.Margin = New System.Windows.Forms.Padding(0)
        Me.labMaxWirkungsgrad.Maske = Galnelio.Globals.Enums.Maske.ZahlNachStellen2
        Me.labMaxWirkungsgrad.Name = "labMaxWirkungsgrad"
        Me.labMaxWirkungsgrad.Size = New System.Drawing.Size(319, 23)
        Me.labMaxWirkungsgrad.TabIndex = 32
        Me.labMaxWirkungsgrad.TextKey = Nothing
        Me.labMaxWirkungsgrad.TextKeyDescription = "2470"
        Me.labMaxWirkungsgrad.TextKeyUnit = "2228"
        Me.labMaxWirkungsgrad.TextKeyValue = Nothing
        Me.labMaxWirkungsgrad.TextValue = Nothing
        Me.labMaxWirkungsgrad.WidthDescription = 145
        Me.labMaxWirkungsgrad.WidthUnit = 40
        Me.labMaxWirkungsgrad.WidthValue = 130
        '
        'labMaxStrangStrom
        '
        Me.labMaxStrangStrom.AllowDrop = True
        Me.labMaxStrangStrom.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.labMaxStrangStrom.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.labMaxStrangStrom.ForeColor = System.Drawing.Color.FromArgb(CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer))
        Me.labMaxStrangStrom.Location = New System.Drawing.Point(10, 191)
        Me.labMaxStrangStrom.Margin = New System.Windows.Forms.Padding(0)
        Me.labMaxStrangStrom.Maske = Galnelio.Globals.Enums.Maske.ZahlNachStellen2MitTausendertrennzeichen
        Me.labMaxStrangStrom.Name = "labMaxStrangStrom"
        Me.labMaxStrangStrom.Size = New System.Drawing.Size(319, 23)
        Me.labMaxStrangStrom.TabIndex = 31
        Me.labMaxStrangStrom.TextKey = Nothing
        Me.labMaxStrangStrom.TextKeyDescription = "9377"
        Me.labMaxStrangStrom.TextKeyUnit = "2230"
        Me.labMaxStrangStrom.TextKeyValue = Nothing
        Me.labMaxStrangStrom.TextValue = Nothing
        Me.labMaxStrangStrom.WidthDescription = 165
        Me.labMaxStrangStrom.WidthUnit = 40
        Me.labMaxStrangStrom.WidthValue = 110
        '
        'labMaxStrangSpannung
        '
        Me.labMaxStrangSpannung.AllowDrop = True
        Me.labMaxStrangSpannung.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.labMaxStrangSpannung.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.labMaxStrangSpannung.ForeColor = System.Drawing.Color.FromArgb(CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer))
        Me.labMaxStrangSpannung.Location = New System.Drawing.Point(10, 164)
        Me.labMaxStrangSpannung.Margin = New System.Windows.Forms.Padding(0)
        Me.labMaxStrangSpannung.Maske = Galnelio.Globals.Enums.Maske.ZahlNachStellen2MitTausendertrennzeichen
        Me.labMaxStrangSpannung.Name = "labMaxStrangSpannung"
        Me.labMaxStrangSpannung.Size = New System.Drawing.Size(319, 23)
        Me.labMaxStrangSpannung.TabIndex = 30
        Me.labMaxStrangSpannung.TextKey = Nothing
        Me.labMaxStrangSpannung.TextKeyDescription = "9387"
        Me.labMaxStrangSpannung.TextKeyUnit = "2229"
        Me.labMaxStrangSpannung.TextKeyValue = Nothing
        Me.labMaxStrangSpannung.TextValue = Nothing
        Me.labMaxStrangSpannung.WidthDescription = 185
        Me.labMaxStrangSpannung.WidthUnit = 40
        Me.labMaxStrangSpannung.WidthValue = 90
        '
        'labStromMPP
        '
        Me.labStromMPP.AllowDrop = True
        Me.labStromMPP.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.labStromMPP.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.labStromMPP.ForeColor = System.Drawing.Color.FromArgb(CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer))
        Me.labStromMPP.Location = New System.Drawing.Point(10, 137)
        Me.labStromMPP.Margin = New System.Windows.Forms.Padding(0)
        Me.labStromMPP.Maske = Galnelio.Globals.Enums.Maske.ZahlNachStellen2MitTausendertrennzeichen
        Me.labStromMPP.Name = "labStromMPP"
        Me.labStromMPP.Size = New System.Drawing.Size(319, 23)
        Me.labStromMPP.TabIndex = 29
        Me.labStromMPP.TextKey = Nothing
        Me.labStromMPP.TextKeyDescription = "3409"
        Me.labStromMPP.TextKeyUnit = "2230"
        Me.labStromMPP.TextKeyValue = Nothing
        Me.labStromMPP.TextValue = Nothing
        Me.labStromMPP.WidthDescription = 165
        Me.labStromMPP.WidthUnit = 40
        Me.labStromMPP.WidthValue = 110
        '
        'labSpannungMPP
        '
        Me.labSpannungMPP.AllowDrop = True
        Me.labSpannungMPP.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.labSpannungMPP.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.labSpannungMPP.ForeColor = System.Drawing.Color.FromArgb(CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer))
        Me.labSpannungMPP.Location = New System.Drawing.Point(10, 110)
        Me.labSpannungMPP.Margin = New System.Windows.Forms.Padding(0)
        Me.labSpannungMPP.Maske = Galnelio.Globals.Enums.Maske.ZahlNachStellen2MitTausendertrennzeichen
        Me.labSpannungMPP.Name = "labSpannungMPP"
        Me.labSpannungMPP.Size = New System.Drawing.Size(319, 23)
        Me.labSpannungMPP.TabIndex = 28
        Me.labSpannungMPP.TextKey = Nothing
        Me.labSpannungMPP.TextKeyDescription = "9347"
        Me.labSpannungMPP.TextKeyUnit = "2229"
        Me.labSpannungMPP.TextKeyValue = Nothing
        Me.labSpannungMPP.TextValue = Nothing
        Me.labSpannungMPP.WidthDescription = 185
        Me.labSpannungMPP.WidthUnit = 40
        Me.labSpannungMPP.WidthValue = 90
        '
        'labMaxSystemSpannung
        '
        Me.labMaxSystemSpannung.AllowDrop = True
        Me.labMaxSystemSpannung.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.labMaxSystemSpannung.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.labMaxSystemSpannung.ForeColor = System.Drawing.Color.FromArgb(CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer))
        Me.labMaxSystemSpannung.Location = New System.Drawing.Point(10, 83)
        Me.labMaxSystemSpannung.Margin = New System.Windows.Forms.Padding(0)
        Me.labMaxSystemSpannung.Maske = Galnelio.Globals.Enums.Maske.ZahlNachStellen2MitTausendertrennzeichen
        Me.labMaxSystemSpannung.Name = "labMaxSystemSpannung"
        Me.labMaxSystemSpannung.Size = New System.Drawing.Size(319, 23)
        Me.labMaxSystemSpannung.TabIndex = 27
        Me.labMaxSystemSpannung.TextKey = Nothing
        Me.labMaxSystemSpannung.TextKeyDescription = "8634"
        Me.labMaxSystemSpannung.TextKeyUnit = "2229"
        Me.labMaxSystemSpannung.TextKeyValue = Nothing
        Me.labMaxSystemSpannung.TextValue = Nothing
        Me.labMaxSystemSpannung.WidthDescription = 170
        Me.labMaxSystemSpannung.WidthUnit = 40
        Me.labMaxSystemSpannung.WidthValue = 105
        '
        'labGeneratorleistung
        '
        Me.labGeneratorleistung.AllowDrop = True
        Me.labGeneratorleistung.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.labGeneratorleistung.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.labGeneratorleistung.ForeColor = System.Drawing.Color.FromArgb(CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer))
        Me.labGeneratorleistung.Location = New System.Drawing.Point(10, 56)
        Me.labGeneratorleistung.Margin = New System.Windows.Forms.Padding(0)
        Me.labGeneratorleistung.Maske = Galnelio.Globals.Enums.Maske.ZahlNachStellen2MitTausendertrennzeichen
        Me.labGeneratorleistung.Name = "labGeneratorleistung"
        Me.labGeneratorleistung.Size = New System.Drawing.Size(319, 23)
        Me.labGeneratorleistung.TabIndex = 26
        Me.labGeneratorleistung.TextKey = Nothing
        Me.labGeneratorleistung.TextKeyDescription = "192220"
        Me.labGeneratorleistung.TextKeyUnit = "2228"
        Me.labGeneratorleistung.TextKeyValue = Nothing
        Me.labGeneratorleistung.TextValue = Nothing
        Me.labGeneratorleistung.WidthDescription = 115
        Me.labGeneratorleistung.WidthUnit = 40
        Me.labGeneratorleistung.WidthValue = 160
        '
        'TableLayoutPanel3
        '
        Me.TableLayoutPanel3.ColumnCount = 2
        Me.TableLayoutPanel3.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel3.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel3.Controls.Add(Me.labModultyp, 0, 0)
        Me.TableLayoutPanel3.Controls.Add(Me.labModultypWert, 1, 0)
        Me.TableLayoutPanel3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel3.Location = New System.Drawing.Point(10, 27)
        Me.TableLayoutPanel3.Margin = New System.Windows.Forms.Padding(0)
        Me.TableLayoutPanel3.Name = "TableLayoutPanel3"
        Me.TableLayoutPanel3.RowCount = 1
        Me.TableLayoutPanel3.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel3.Size = New System.Drawing.Size(371, 27)
        Me.TableLayoutPanel3.TabIndex = 1
        '
        'labModultyp
        '
        Me.labModultyp.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.labModultyp.BackColor = System.Drawing.Color.Transparent
        Me.labModultyp.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.labModultyp.ForeColor = System.Drawing.Color.FromArgb(CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer))
        Me.labModultyp.Forecolor = System.Drawing.Color.FromArgb(CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer))
        Me.labModultyp.Location = New System.Drawing.Point(0, 2)
        Me.labModultyp.Margin = New System.Windows.Forms.Padding(0)
        Me.labModultyp.Name = "labModultyp"
        Me.labModultyp.Size = New System.Drawing.Size(46, 23)
        Me.labModultyp.TabIndex = 20
        Me.labModultyp.Text = "5805"
        Me.labModultyp.TextKey = "5805"
        Me.labModultyp.UseCompatibleTextRendering = True
        '
        'labModultypWert
        '
        Me.labModultypWert.BackColor = System.Drawing.Color.Transparent
        Me.labModultypWert.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.labModultypWert.ForeColor = System.Drawing.Color.FromArgb(CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer))
        Me.labModultypWert.Location = New System.Drawing.Point(46, 0)
        Me.labModultypWert.Margin = New System.Windows.Forms.Padding(0)
        Me.labModultypWert.Name = "labModultypWert"
        Me.labModultypWert.Size = New System.Drawing.Size(248, 23)
        Me.labModultypWert.TabIndex = 21
        Me.labModultypWert.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.labModultypWert.UseCompatibleTextRendering = True
        '
        'TableLayoutPanel2
        '
        Me.TableLayoutPanel2.ColumnCount = 2
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel2.Controls.Add(Me.labModulherstellerWert, 0, 0)
        Me.TableLayoutPanel2.Controls.Add(Me.labModulhersteller, 0, 0)
        Me.TableLayoutPanel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel2.Location = New System.Drawing.Point(10, 0)
        Me.TableLayoutPanel2.Margin = New System.Windows.Forms.Padding(0)
        Me.TableLayoutPanel2.Name = "TableLayoutPanel2"
        Me.TableLayoutPanel2.RowCount = 1
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel2.Size = New System.Drawing.Size(371, 27)
        Me.TableLayoutPanel2.TabIndex = 0
        '
        'labModulherstellerWert
        '
        Me.labModulherstellerWert.BackColor = System.Drawing.Color.Transparent
        Me.labModulherstellerWert.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.labModulherstellerWert.ForeColor = System.Drawing.Color.FromArgb(CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer))
        Me.labModulherstellerWert.Location = New System.Drawing.Point(90, 0)
        Me.labModulherstellerWert.Margin = New System.Windows.Forms.Padding(0)
        Me.labModulherstellerWert.Name = "labModulherstellerWert"
        Me.labModulherstellerWert.Size = New System.Drawing.Size(204, 23)
        Me.labModulherstellerWert.TabIndex = 20
        Me.labModulherstellerWert.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.labModulherstellerWert.UseCompatibleTextRendering = True
        '
        'labModulhersteller
        '
        Me.labModulhersteller.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.labModulhersteller.BackColor = System.Drawing.Color.Transparent
        Me.labModulhersteller.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.labModulhersteller.ForeColor = System.Drawing.Color.FromArgb(CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer))
        Me.labModulhersteller.Forecolor = System.Drawing.Color.FromArgb(CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer))
        Me.labModulhersteller.Location = New System.Drawing.Point(0, 2)
        Me.labModulhersteller.Margin = New System.Windows.Forms.Padding(0)
        Me.labModulhersteller.Name = "labModulhersteller"
        Me.labModulhersteller.Size = New System.Drawing.Size(90, 23)
        Me.labModulhersteller.TabIndex = 19
        Me.labModulhersteller.Text = "5810"
        Me.labModulhersteller.TextKey = "5810"
        Me.labModulhersteller.UseCompatibleTextRendering = True
        '
        'labDachname
        '
        Me.labDachname.AllowDrop = True
        Me.labDachname.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.labDachname.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.labDachname.ForeColor = System.Drawing.Color.FromArgb(CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer))
        Me.labDachname.Location = New System.Drawing.Point(10, 353)
        Me.labDachname.Margin = New System.Windows.Forms.Padding(0)
        Me.labDachname.Name = "labDachname"
        Me.labDachname.Size = New System.Drawing.Size(319, 23)
        Me.labDachname.TabIndex = 37
        Me.labDachname.TextAlignmentValue = System.Drawing.ContentAlignment.MiddleLeft
        Me.labDachname.TextKey = Nothing
        Me.labDachname.TextKeyDescription = "33721"
        Me.labDachname.TextKeyUnit = ""
        Me.labDachname.TextKeyValue = Nothing
        Me.labDachname.TextValue = Nothing
        Me.labDachname.WidthDescription = 145
        Me.labDachname.WidthUnit = 40
        Me.labDachname.WidthValue = 130
        '
        'labDCOptimierer
        '
        Me.labDCOptimierer.BackColor = System.Drawing.Color.Transparent
        Me.labDCOptimierer.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.labDCOptimierer.ForeColor = System.Drawing.Color.FromArgb(CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer))
        Me.labDCOptimierer.Location = New System.Drawing.Point(13, 378)
        Me.labDCOptimierer.Name = "labDCOptimierer"
        Me.labDCOptimierer.Size = New System.Drawing.Size(334, 26)
        Me.labDCOptimierer.TabIndex = 36
        Me.labDCOptimierer.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.labDCOptimierer.UseCompatibleTextRendering = True
        '
        'labMinStrangspannung
        '
        Me.labMinStrangspannung.AllowDrop = True
        Me.labMinStrangspannung.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.labMinStrangspannung.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.labMinStrangspannung.ForeColor = System.Drawing.Color.FromArgb(CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer))
        Me.labMinStrangspannung.Location = New System.Drawing.Point(10, 218)
        Me.labMinStrangspannung.Margin = New System.Windows.Forms.Padding(0)
        Me.labMinStrangspannung.Maske = Galnelio.Globals.Enums.Maske.ZahlNachStellen2MitTausendertrennzeichen
        Me.labMinStrangspannung.Name = "labMinStrangspannung"
        Me.labMinStrangspannung.Size = New System.Drawing.Size(319, 23)
        Me.labMinStrangspannung.TabIndex = 38
        Me.labMinStrangspannung.TextKey = Nothing
        Me.labMinStrangspannung.TextKeyDescription = "8632"
        Me.labMinStrangspannung.TextKeyUnit = "2229"
        Me.labMinStrangspannung.TextKeyValue = Nothing
        Me.labMinStrangspannung.TextValue = Nothing
        Me.labMinStrangspannung.WidthDescription = 185
        Me.labMinStrangspannung.WidthUnit = 40
        Me.labMinStrangspannung.WidthValue = 90
        '
        'UserPVGeneratorInfo
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoSize = True
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.Name = "UserPVGeneratorInfo"
        Me.Size = New System.Drawing.Size(381, 425)
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TableLayoutPanel3.ResumeLayout(False)
        Me.TableLayoutPanel2.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents labanzahlstrings As Galnelio.Controls.LabelDescriptionValueUnitLanguage
    Friend WithEvents labAnzahlModule As Galnelio.Controls.LabelDescriptionValueUnitLanguage
    Friend WithEvents labGeneratroflaeche As Galnelio.Controls.LabelDescriptionValueUnitLanguage
    Friend WithEvents labMaxWirkungsgrad As Galnelio.Controls.LabelDescriptionValueUnitLanguage
    Friend WithEvents labMaxStrangStrom As Galnelio.Controls.LabelDescriptionValueUnitLanguage
    Friend WithEvents labMaxStrangSpannung As Galnelio.Controls.LabelDescriptionValueUnitLanguage
    Friend WithEvents labStromMPP As Galnelio.Controls.LabelDescriptionValueUnitLanguage
    Friend WithEvents labSpannungMPP As Galnelio.Controls.LabelDescriptionValueUnitLanguage
    Friend WithEvents labMaxSystemSpannung As Galnelio.Controls.LabelDescriptionValueUnitLanguage
    Friend WithEvents labGeneratorleistung As Galnelio.Controls.LabelDescriptionValueUnitLanguage
    Friend WithEvents TableLayoutPanel3 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents labModultypWert As Galnelio.Controls.Label
    Friend WithEvents labModultyp As Galnelio.Controls.LabelLanguage
    Friend WithEvents TableLayoutPanel2 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents labModulherstellerWert As Galnelio.Controls.Label
    Friend WithEvents labModulhersteller As Galnelio.Controls.LabelLanguage
    Friend WithEvents labDCOptimierer As Galnelio.Controls.Label
    Friend WithEvents labDachname As Galnelio.Controls.LabelDescriptionValueUnitLanguage
    Friend WithEvents labMinStrangspannung As Galnelio.Controls.LabelDescriptionValueUnitLanguage

End Class
End Namespace
