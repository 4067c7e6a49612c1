Partial Public Class UserGeneratorDaten
    Inherits Galnelio.UserControl
    Implements Galnelio.Navigation.IControlUserMainFrame, Galnelio.Controls.IReloadable

    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(UserGeneratorDaten))
        Me.GroupBoxDach = New Galnelio.Controls.GroupBoxLanguage()
        Me.panelDacheindeckung = New Galnelio.Controls.PanelWithPictureBox()
        Me.panelDacheindeckungText = New System.Windows.Forms.Panel()
        Me.panel1 = New System.Windows.Forms.Panel()
        Me.labBefestigungssystemAuswahl = New Galnelio.Controls.LabelLanguage()
        Me.TextboxDescValueUnitConverterLanguage64 = New Galnelio.Controls.TextboxDescValueUnitConverterLanguage()
        Me.TextboxDescValueUnitConverterLanguage65 = New Galnelio.Controls.TextboxDescValueUnitConverterLanguage()
        Me.LabAbstandHorizontal1 = New Galnelio.Controls.TextboxDescValueUnitConverterLanguage()
        Me.LabAbstandVertikal1 = New Galnelio.Controls.TextboxDescValueUnitConverterLanguage()
        Me.LabAbstandHorizontal2 = New Galnelio.Controls.TextboxDescValueUnitConverterLanguage()
        Me.LabAbstandVertikal2 = New Galnelio.Controls.TextboxDescValueUnitConverterLanguage()
        Me.labAbstandHorizontal1OLD = New Galnelio.Controls.LabelLanguage()
        Me.labAbstandVertikal1OLD = New Galnelio.Controls.LabelLanguage()
        Me.labAbstandHorizontal2OLD = New Galnelio.Controls.LabelLanguage()
        Me.labAbstandVertikal2OLD = New Galnelio.Controls.LabelLanguage()
        Me.labAbstandErsteHochsicke = New Galnelio.Controls.TextboxDescValueUnitConverterLanguage()
        Me.labAbstandHochSicken = New Galnelio.Controls.TextboxDescValueUnitConverterLanguage()
        Me.labBreiteHochsicke_mm = New Galnelio.Controls.TextboxDescValueUnitConverterLanguage()
        Me.comboStahlqualitaet = New Galnelio.Controls.ComboBoxLanguage()
        Me.comboMaterialart = New Galnelio.Controls.ComboBoxLanguage()
        Me.labStahlqualitaet = New Galnelio.Controls.LabelLanguage()
        Me.labMaterialart = New Galnelio.Controls.LabelLanguage()
        Me.panel2 = New System.Windows.Forms.Panel()
        Me.labE = New Galnelio.Controls.LabelLanguage()
        Me.labD = New Galnelio.Controls.LabelLanguage()
        Me.labC = New Galnelio.Controls.LabelLanguage()
        Me.labA = New Galnelio.Controls.LabelLanguage()
        Me.labB = New Galnelio.Controls.LabelLanguage()
        Me.labDescText = New Galnelio.Controls.LabelLanguage()
        Me.checkTrapezeindeckung = New Galnelio.Controls.CheckBoxLanguage()
        Me.labModulausrichtung = New Galnelio.Controls.LabelLanguage()
        Me.labDacheindeckung = New Galnelio.Controls.LabelLanguage()
        Me.comboDacheindeckung = New Galnelio.Controls.ComboBoxLanguage()
        Me.labLattungsHoehe_mm = New Galnelio.Controls.LabelLanguage()
        Me.labDachHoehe = New Galnelio.Controls.LabelLanguage()
        Me.labAusrichtung = New Galnelio.Controls.LabelLanguage()
        Me.labBlechdicke = New Galnelio.Controls.LabelLanguage()
        Me.labBlechdicke_Einheit = New Galnelio.Controls.LabelLanguage()
        Me.comboBlechdicke = New Galnelio.Controls.ComboBox()
        Me.labLinkrand = New Galnelio.Controls.LabelLanguage()
        Me.labObenrand = New Galnelio.Controls.LabelLanguage()
        Me.labRechtrand = New Galnelio.Controls.LabelLanguage()
        Me.labUntenrand = New Galnelio.Controls.LabelLanguage()
        Me.labDachNeigung = New Galnelio.Controls.LabelLanguage()
        Me.labDachkonstruktion = New Galnelio.Controls.LabelLanguage()
        Me.ComboDachkonstruktion = New Galnelio.Controls.ComboBoxLanguage()
        Me.labSonnenEinfallswinkel = New Galnelio.Controls.LabelLanguage()
        Me.labSonnenEinfallswinkel_Einheit = New Galnelio.Controls.LabelLanguage()
        Me.comboModulausrichtung = New System.Windows.Forms.ComboBox()
        Me.labStartpos = New Galnelio.Controls.LabelLanguage()
        Me.labAbstandHorizontalStartpunkt = New Galnelio.Controls.LabelLanguage()
        Me.comboStartpos = New System.Windows.Forms.ComboBox()
        Me.labAbstandVertikalStartpunkt = New Galnelio.Controls.LabelLanguage()
        Me.labZiegelSichtbareBreite = New Galnelio.Controls.LabelLanguage()
        Me.labZiegelSichtbareLaenge = New Galnelio.Controls.LabelLanguage()
        Me.labErstSparren = New Galnelio.Controls.TextboxDescValueUnitConverterLanguage()
        Me.labSparrenAbstand = New Galnelio.Controls.TextboxDescValueUnitConverterLanguage()
        Me.GroupBoxDach.SuspendLayout()
        Me.panelDacheindeckung.SuspendLayout()
        Me.panel1.SuspendLayout()
        Me.panel2.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBoxDach
        '
        Me.GroupBoxDach.BackColor = System.Drawing.Color.AliceBlue
        Me.GroupBoxDach.Controls.Add(Me.panelDacheindeckung)
        Me.GroupBoxDach.Controls.Add(Me.labBefestigungssystemAuswahl)
        Me.GroupBoxDach.Controls.Add(Me.TextboxDescValueUnitConverterLanguage64)
        Me.GroupBoxDach.Controls.Add(Me.TextboxDescValueUnitConverterLanguage65)
        Me.GroupBoxDach.Controls.Add(Me.LabAbstandHorizontal1)
        Me.GroupBoxDach.Controls.Add(Me.LabAbstandVertikal1)
        Me.GroupBoxDach.Controls.Add(Me.LabAbstandHorizontal2)
        Me.GroupBoxDach.Controls.Add(Me.LabAbstandVertikal2)
        Me.GroupBoxDach.Controls.Add(Me.labAbstandHorizontal1OLD)
        Me.GroupBoxDach.Controls.Add(Me.labAbstandVertikal1OLD)
        Me.GroupBoxDach.Controls.Add(Me.labAbstandHorizontal2OLD)
        Me.GroupBoxDach.Controls.Add(Me.labAbstandVertikal2OLD)
        Me.GroupBoxDach.Controls.Add(Me.labAbstandErsteHochsicke)
        Me.GroupBoxDach.Controls.Add(Me.labAbstandHochSicken)
        Me.GroupBoxDach.Controls.Add(Me.labBreiteHochsicke_mm)
        Me.GroupBoxDach.Controls.Add(Me.comboStahlqualitaet)
        Me.GroupBoxDach.Controls.Add(Me.comboMaterialart)
        Me.GroupBoxDach.Controls.Add(Me.labStahlqualitaet)
        Me.GroupBoxDach.Controls.Add(Me.labMaterialart)
        Me.GroupBoxDach.Controls.Add(Me.panel2)
        Me.GroupBoxDach.Controls.Add(Me.checkTrapezeindeckung)
        Me.GroupBoxDach.Controls.Add(Me.labModulausrichtung)
        Me.GroupBoxDach.Controls.Add(Me.labDacheindeckung)
        Me.GroupBoxDach.Controls.Add(Me.comboDacheindeckung)
        Me.GroupBoxDach.Controls.Add(Me.labLattungsHoehe_mm)
        Me.GroupBoxDach.Controls.Add(Me.labDachHoehe)
        Me.GroupBoxDach.Controls.Add(Me.labAusrichtung)
        Me.GroupBoxDach.Controls.Add(Me.labBlechdicke)
        Me.GroupBoxDach.Controls.Add(Me.labBlechdicke_Einheit)
        Me.GroupBoxDach.Controls.Add(Me.comboBlechdicke)
        Me.GroupBoxDach.Controls.Add(Me.labLinkrand)
        Me.GroupBoxDach.Controls.Add(Me.labObenrand)
        Me.GroupBoxDach.Controls.Add(Me.labRechtrand)
        Me.GroupBoxDach.Controls.Add(Me.labUntenrand)
        Me.GroupBoxDach.Controls.Add(Me.labDachNeigung)
        Me.GroupBoxDach.Controls.Add(Me.labDachkonstruktion)
        Me.GroupBoxDach.Controls.Add(Me.ComboDachkonstruktion)
        Me.GroupBoxDach.Controls.Add(Me.labSonnenEinfallswinkel)
        Me.GroupBoxDach.Controls.Add(Me.labSonnenEinfallswinkel_Einheit)
        Me.GroupBoxDach.Controls.Add(Me.comboModulausrichtung)
        Me.GroupBoxDach.Controls.Add(Me.labStartpos)
        Me.GroupBoxDach.Controls.Add(Me.labAbstandHorizontalStartpunkt)
        Me.GroupBoxDach.Controls.Add(Me.comboStartpos)
        Me.GroupBoxDach.Controls.Add(Me.labAbstandVertikalStartpunkt)
        Me.GroupBoxDach.Controls.Add(Me.labZiegelSichtbareBreite)
        Me.GroupBoxDach.Controls.Add(Me.labZiegelSichtbareLaenge)
        Me.GroupBoxDach.Controls.Add(Me.labErstSparren)
        Me.GroupBoxDach.Controls.Add(Me.labSparrenAbstand)
        Me.GroupBoxDach.DrawFooter = True
        Me.GroupBoxDach.Margin = New System.Windows.Forms.Padding(0)
        Me.GroupBoxDach.Padding = New System.Windows.Forms.Padding(3, 15, 3, 3)
        Me.GroupBoxDach.TextKey = "GeneratorDaten.Dach"
        '
        'panelDacheindeckung
        '
        Me.panelDacheindeckung.BackgroundImage = Global.My.Resources.sonstigeBilder.dacheindeckungTrapez
        Me.panelDacheindeckung.Controls.Add(Me.panelDacheindeckungText)
        Me.panelDacheindeckung.Controls.Add(Me.panel1)
        Me.panelDacheindeckung.Size = New System.Drawing.Size(167, 99)
        '
        'panelDacheindeckungText
        '
        resources.ApplyResources(Me.panelDacheindeckungText, "panelDacheindeckungText")
        Me.panelDacheindeckungText.Name = "panelDacheindeckungText"
        '
        'panel1
        '
        Me.panel1.BackColor = System.Drawing.Color.White
        Me.panel1.Controls.Add(Me.labBefestigungssystemAuswahl)
        resources.ApplyResources(Me.panel1, "panel1")
        Me.panel1.Name = "panel1"
        Me.panel1.TabStop = False
        '
        'labBefestigungssystemAuswahl
        '
        Me.labBefestigungssystemAuswahl.BackColor = System.Drawing.Color.Transparent
        Me.labBefestigungssystemAuswahl.ForeColor = System.Drawing.Color.Red
        resources.ApplyResources(Me.labBefestigungssystemAuswahl, "labBefestigungssystemAuswahl")
        Me.labBefestigungssystemAuswahl.Name = "labBefestigungssystemAuswahl"
        Me.labBefestigungssystemAuswahl.Tag = ""
        Me.labBefestigungssystemAuswahl.TextKey = "Allgemeine.NochNichtVerfugbar"
        '
        'TextboxDescValueUnitConverterLanguage64
        '
        Me.TextboxDescValueUnitConverterLanguage64.AbstandValue = 0
        Me.TextboxDescValueUnitConverterLanguage64.AllgemeineHoehe = 20
        Me.TextboxDescValueUnitConverterLanguage64.AutoCompleteModeTextBox = System.Windows.Forms.AutoCompleteMode.None
        Me.TextboxDescValueUnitConverterLanguage64.AutoCompleteSourceTextBox = System.Windows.Forms.AutoCompleteSource.None
        Me.TextboxDescValueUnitConverterLanguage64.MaxLength = 32767
        Me.TextboxDescValueUnitConverterLanguage64.NotEmpty = False
        Me.TextboxDescValueUnitConverterLanguage64.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.TextboxDescValueUnitConverterLanguage64.TextKeyDescription = Nothing
        Me.TextboxDescValueUnitConverterLanguage64.TextKeyValue = "Allgemeine.Ziegelbreite"
        Me.TextboxDescValueUnitConverterLanguage64.TextUnit = Nothing
        Me.TextboxDescValueUnitConverterLanguage64.ValueImperialMasseinheit = Galnelio.Controls.UnitConverterCollection.UnitConverterEnum.Millimeter
        Me.TextboxDescValueUnitConverterLanguage64.ValueMaske = Galnelio.Globals.Enums.Maske.[Integer]
        Me.TextboxDescValueUnitConverterLanguage64.ValueMetrischeMasseinheit = Galnelio.Controls.UnitConverterCollection.UnitConverterEnum.Millimeter
        Me.TextboxDescValueUnitConverterLanguage64.Visible = False
        Me.TextboxDescValueUnitConverterLanguage64.WidthDescription = 90
        Me.TextboxDescValueUnitConverterLanguage64.WidthUnit = 20
        Me.TextboxDescValueUnitConverterLanguage64.WidthValue = 50
        '
        'TextboxDescValueUnitConverterLanguage65
        '
        Me.TextboxDescValueUnitConverterLanguage65.AbstandValue = 0
        Me.TextboxDescValueUnitConverterLanguage65.AllgemeineHoehe = 20
        Me.TextboxDescValueUnitConverterLanguage65.AutoCompleteModeTextBox = System.Windows.Forms.AutoCompleteMode.None
        Me.TextboxDescValueUnitConverterLanguage65.AutoCompleteSourceTextBox = System.Windows.Forms.AutoCompleteSource.None
        Me.TextboxDescValueUnitConverterLanguage65.MaxLength = 32767
        Me.TextboxDescValueUnitConverterLanguage65.NotEmpty = False
        Me.TextboxDescValueUnitConverterLanguage65.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.TextboxDescValueUnitConverterLanguage65.TextKeyDescription = Nothing
        Me.TextboxDescValueUnitConverterLanguage65.TextKeyValue = "Allgemeine.Ziegellaenge"
        Me.TextboxDescValueUnitConverterLanguage65.TextUnit = Nothing
        Me.TextboxDescValueUnitConverterLanguage65.ValueImperialMasseinheit = Galnelio.Controls.UnitConverterCollection.UnitConverterEnum.Millimeter
        Me.TextboxDescValueUnitConverterLanguage65.ValueMaske = Galnelio.Globals.Enums.Maske.[Integer]
        Me.TextboxDescValueUnitConverterLanguage65.ValueMetrischeMasseinheit = Galnelio.Controls.UnitConverterCollection.UnitConverterEnum.Millimeter
        Me.TextboxDescValueUnitConverterLanguage65.Visible = False
        Me.TextboxDescValueUnitConverterLanguage65.WidthDescription = 90
        Me.TextboxDescValueUnitConverterLanguage65.WidthUnit = 20
        Me.TextboxDescValueUnitConverterLanguage65.WidthValue = 50
        '
        'LabAbstandHorizontal1
        '
        Me.LabAbstandHorizontal1.AbstandValue = 0
        Me.LabAbstandHorizontal1.AllgemeineHoehe = 17
        Me.LabAbstandHorizontal1.AutoCompleteModeTextBox = System.Windows.Forms.AutoCompleteMode.None
        Me.LabAbstandHorizontal1.AutoCompleteSourceTextBox = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.LabAbstandHorizontal1.CheckMinMaxValue = True
        Me.LabAbstandHorizontal1.MaxLength = 32767
        Me.LabAbstandHorizontal1.MaxValue = New Decimal(New Integer() {10000, 0, 0, 0})
        Me.LabAbstandHorizontal1.MinValue = New Decimal(New Integer() {0, 0, 0, 0})
        Me.LabAbstandHorizontal1.NotEmpty = False
        Me.LabAbstandHorizontal1.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.LabAbstandHorizontal1.TextKeyDescription = Nothing
        Me.LabAbstandHorizontal1.TextKeyValue = Nothing
        Me.LabAbstandHorizontal1.TextUnit = Nothing
        Me.LabAbstandHorizontal1.ValueImperialMasseinheit = Galnelio.Controls.UnitConverterCollection.UnitConverterEnum.Millimeter
        Me.LabAbstandHorizontal1.ValueMaske = Galnelio.Globals.Enums.Maske.[Integer]
        Me.LabAbstandHorizontal1.ValueMetrischeMasseinheit = Galnelio.Controls.UnitConverterCollection.UnitConverterEnum.Millimeter
        Me.LabAbstandHorizontal1.Visible = False
        Me.LabAbstandHorizontal1.WidthDescription = 140
        Me.LabAbstandHorizontal1.WidthUnit = 20
        Me.LabAbstandHorizontal1.WidthValue = 50
        '
        'LabAbstandVertikal1
        '
        Me.LabAbstandVertikal1.AbstandValue = 0
        Me.LabAbstandVertikal1.AllgemeineHoehe = 17
        Me.LabAbstandVertikal1.AutoCompleteModeTextBox = System.Windows.Forms.AutoCompleteMode.None
        Me.LabAbstandVertikal1.AutoCompleteSourceTextBox = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.LabAbstandVertikal1.CheckMinMaxValue = True
        Me.LabAbstandVertikal1.MaxLength = 32767
        Me.LabAbstandVertikal1.MaxValue = New Decimal(New Integer() {10000, 0, 0, 0})
        Me.LabAbstandVertikal1.MinValue = New Decimal(New Integer() {0, 0, 0, 0})
        Me.LabAbstandVertikal1.NotEmpty = False
        Me.LabAbstandVertikal1.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.LabAbstandVertikal1.TextKeyDescription = Nothing
        Me.LabAbstandVertikal1.TextKeyValue = Nothing
        Me.LabAbstandVertikal1.TextUnit = Nothing
        Me.LabAbstandVertikal1.ValueImperialMasseinheit = Galnelio.Controls.UnitConverterCollection.UnitConverterEnum.Millimeter
        Me.LabAbstandVertikal1.ValueMaske = Galnelio.Globals.Enums.Maske.[Integer]
        Me.LabAbstandVertikal1.ValueMetrischeMasseinheit = Galnelio.Controls.UnitConverterCollection.UnitConverterEnum.Millimeter
        Me.LabAbstandVertikal1.Visible = False
        Me.LabAbstandVertikal1.WidthDescription = 140
        Me.LabAbstandVertikal1.WidthUnit = 20
        Me.LabAbstandVertikal1.WidthValue = 50
        '
        'LabAbstandHorizontal2
        '
        Me.LabAbstandHorizontal2.AbstandValue = 0
        Me.LabAbstandHorizontal2.AllgemeineHoehe = 17
        Me.LabAbstandHorizontal2.AutoCompleteModeTextBox = System.Windows.Forms.AutoCompleteMode.None
        Me.LabAbstandHorizontal2.AutoCompleteSourceTextBox = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.LabAbstandHorizontal2.CheckMinMaxValue = True
        Me.LabAbstandHorizontal2.MaxLength = 32767
        Me.LabAbstandHorizontal2.MaxValue = New Decimal(New Integer() {10000, 0, 0, 0})
        Me.LabAbstandHorizontal2.MinValue = New Decimal(New Integer() {0, 0, 0, 0})
        Me.LabAbstandHorizontal2.NotEmpty = False
        Me.LabAbstandHorizontal2.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.LabAbstandHorizontal2.TextKeyDescription = Nothing
        Me.LabAbstandHorizontal2.TextKeyValue = Nothing
        Me.LabAbstandHorizontal2.TextUnit = Nothing
        Me.LabAbstandHorizontal2.ValueImperialMasseinheit = Galnelio.Controls.UnitConverterCollection.UnitConverterEnum.Millimeter
        Me.LabAbstandHorizontal2.ValueMaske = Galnelio.Globals.Enums.Maske.[Integer]
        Me.LabAbstandHorizontal2.ValueMetrischeMasseinheit = Galnelio.Controls.UnitConverterCollection.UnitConverterEnum.Millimeter
        Me.LabAbstandHorizontal2.Visible = False
        Me.LabAbstandHorizontal2.WidthDescription = 140
        Me.LabAbstandHorizontal2.WidthUnit = 20
        Me.LabAbstandHorizontal2.WidthValue = 50
        '
        'LabAbstandVertikal2
        '
        Me.LabAbstandVertikal2.AbstandValue = 0
        Me.LabAbstandVertikal2.AllgemeineHoehe = 17
        Me.LabAbstandVertikal2.AutoCompleteModeTextBox = System.Windows.Forms.AutoCompleteMode.None
        Me.LabAbstandVertikal2.AutoCompleteSourceTextBox = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.LabAbstandVertikal2.CheckMinMaxValue = True
        Me.LabAbstandVertikal2.MaxLength = 32767
        Me.LabAbstandVertikal2.MaxValue = New Decimal(New Integer() {10000, 0, 0, 0})
        Me.LabAbstandVertikal2.MinValue = New Decimal(New Integer() {0, 0, 0, 0})
        Me.LabAbstandVertikal2.NotEmpty = False
        Me.LabAbstandVertikal2.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.LabAbstandVertikal2.TextKeyDescription = Nothing
        Me.LabAbstandVertikal2.TextKeyValue = Nothing
        Me.LabAbstandVertikal2.TextUnit = Nothing
        Me.LabAbstandVertikal2.ValueImperialMasseinheit = Galnelio.Controls.UnitConverterCollection.UnitConverterEnum.Millimeter
        Me.LabAbstandVertikal2.ValueMaske = Galnelio.Globals.Enums.Maske.[Integer]
        Me.LabAbstandVertikal2.ValueMetrischeMasseinheit = Galnelio.Controls.UnitConverterCollection.UnitConverterEnum.Millimeter
        Me.LabAbstandVertikal2.Visible = False
        Me.LabAbstandVertikal2.WidthDescription = 140
        Me.LabAbstandVertikal2.WidthUnit = 20
        Me.LabAbstandVertikal2.WidthValue = 50
        '
        'labAbstandHorizontal1OLD
        '
        Me.labAbstandHorizontal1OLD.AccessibleRole = System.Windows.Forms.AccessibleRole.Text
        Me.labAbstandHorizontal1OLD.AutoEllipsis = True
        Me.labAbstandHorizontal1OLD.Name = "LabAbstandHorizontal1OLD"
        Me.labAbstandHorizontal1OLD.TextKey = "Allgemeine.Abstand"
        '
        'labAbstandVertikal1OLD
        '
        Me.labAbstandVertikal1OLD.AccessibleRole = System.Windows.Forms.AccessibleRole.Text
        Me.labAbstandVertikal1OLD.AutoEllipsis = True
        Me.labAbstandVertikal1OLD.Name = "LabAbstandVertikal1OLD"
        Me.labAbstandVertikal1OLD.TextKey = "Allgemeine.Abstand"
        '
        'labAbstandHorizontal2OLD
        '
        Me.labAbstandHorizontal2OLD.AccessibleRole = System.Windows.Forms.AccessibleRole.Text
        Me.labAbstandHorizontal2OLD.AutoEllipsis = True
        Me.labAbstandHorizontal2OLD.Name = "LabAbstandHorizontal2OLD"
        Me.labAbstandHorizontal2OLD.TextKey = "Allgemeine.Abstand"
        '
        'labAbstandVertikal2OLD
        '
        Me.labAbstandVertikal2OLD.AccessibleRole = System.Windows.Forms.AccessibleRole.Text
        Me.labAbstandVertikal2OLD.AutoEllipsis = True
        Me.labAbstandVertikal2OLD.Name = "LabAbstandVertikal2OLD"
        Me.labAbstandVertikal2OLD.TextKey = "Allgemeine.Abstand"
        '
        'labAbstandErsteHochsicke
        '
        Me.labAbstandErsteHochsicke.AbstandValue = 0
        Me.labAbstandErsteHochsicke.AllgemeineHoehe = 17
        Me.labAbstandErsteHochsicke.AutoCompleteModeTextBox = System.Windows.Forms.AutoCompleteMode.None
        Me.labAbstandErsteHochsicke.AutoCompleteSourceTextBox = System.Windows.Forms.AutoCompleteSource.None
        Me.labAbstandErsteHochsicke.MaxLength = 32767
        Me.labAbstandErsteHochsicke.NotEmpty = False
        Me.labAbstandErsteHochsicke.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.labAbstandErsteHochsicke.TextKeyDescription = Nothing
        Me.labAbstandErsteHochsicke.TextKeyValue = Nothing
        Me.labAbstandErsteHochsicke.TextUnit = Nothing
        Me.labAbstandErsteHochsicke.ValueImperialMasseinheit = Galnelio.Controls.UnitConverterCollection.UnitConverterEnum.Millimeter
        Me.labAbstandErsteHochsicke.ValueMaske = Galnelio.Globals.Enums.Maske.[Integer]
        Me.labAbstandErsteHochsicke.ValueMetrischeMasseinheit = Galnelio.Controls.UnitConverterCollection.UnitConverterEnum.Millimeter
        Me.labAbstandErsteHochsicke.Visible = False
        Me.labAbstandErsteHochsicke.WidthDescription = 140
        Me.labAbstandErsteHochsicke.WidthUnit = 20
        Me.labAbstandErsteHochsicke.WidthValue = 50
        '
        'labAbstandHochSicken
        '
        Me.labAbstandHochSicken.AbstandValue = 0
        Me.labAbstandHochSicken.AllgemeineHoehe = 17
        Me.labAbstandHochSicken.AutoCompleteModeTextBox = System.Windows.Forms.AutoCompleteMode.None
        Me.labAbstandHochSicken.AutoCompleteSourceTextBox = System.Windows.Forms.AutoCompleteSource.None
        Me.labAbstandHochSicken.MaxLength = 32767
        Me.labAbstandHochSicken.NotEmpty = False
        Me.labAbstandHochSicken.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.labAbstandHochSicken.TextKeyDescription = Nothing
        Me.labAbstandHochSicken.TextKeyValue = Nothing
        Me.labAbstandHochSicken.TextUnit = Nothing
        Me.labAbstandHochSicken.ValueImperialMasseinheit = Galnelio.Controls.UnitConverterCollection.UnitConverterEnum.Millimeter
        Me.labAbstandHochSicken.ValueMaske = Galnelio.Globals.Enums.Maske.[Integer]
        Me.labAbstandHochSicken.ValueMetrischeMasseinheit = Galnelio.Controls.UnitConverterCollection.UnitConverterEnum.Millimeter
        Me.labAbstandHochSicken.Visible = False
        Me.labAbstandHochSicken.WidthDescription = 140
        Me.labAbstandHochSicken.WidthUnit = 20
        Me.labAbstandHochSicken.WidthValue = 50
        '
        'labBreiteHochsicke_mm
        '
        Me.labBreiteHochsicke_mm.AbstandValue = 0
        Me.labBreiteHochsicke_mm.AllgemeineHoehe = 17
        Me.labBreiteHochsicke_mm.AutoCompleteModeTextBox = System.Windows.Forms.AutoCompleteMode.None
        Me.labBreiteHochsicke_mm.AutoCompleteSourceTextBox = System.Windows.Forms.AutoCompleteSource.None
        Me.labBreiteHochsicke_mm.CheckMinMaxValue = True
        Me.labBreiteHochsicke_mm.MaxLength = 32767
        Me.labBreiteHochsicke_mm.MaxValue = New Decimal(New Integer() {200, 0, 0, 0})
        Me.labBreiteHochsicke_mm.MinValue = New Decimal(New Integer() {0, 0, 0, 0})
        Me.labBreiteHochsicke_mm.NotEmpty = False
        Me.labBreiteHochsicke_mm.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.labBreiteHochsicke_mm.TextKeyDescription = Nothing
        Me.labBreiteHochsicke_mm.TextKeyValue = "Allgemein.BreiteHochsicke"
        Me.labBreiteHochsicke_mm.TextUnit = Nothing
        Me.labBreiteHochsicke_mm.ValueImperialMasseinheit = Galnelio.Controls.UnitConverterCollection.UnitConverterEnum.Millimeter
        Me.labBreiteHochsicke_mm.ValueMaske = Galnelio.Globals.Enums.Maske.Empty
        Me.labBreiteHochsicke_mm.ValueMetrischeMasseinheit = Galnelio.Controls.UnitConverterCollection.UnitConverterEnum.Millimeter
        Me.labBreiteHochsicke_mm.Visible = False
        Me.labBreiteHochsicke_mm.WidthDescription = 140
        Me.labBreiteHochsicke_mm.WidthUnit = 7
        Me.labBreiteHochsicke_mm.WidthValue = 50
        '
        'comboStahlqualitaet
        '
        Me.comboStahlqualitaet.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.comboStahlqualitaet.DropDownWidth = 150
        Me.comboStahlqualitaet.Name = "comboStahlqualitaet"
        Me.comboStahlqualitaet.Sorted = True
        '
        'comboMaterialart
        '
        Me.comboMaterialart.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.comboMaterialart.DropDownWidth = 150
        Me.comboMaterialart.Name = "comboMaterialart"
        Me.comboMaterialart.Sorted = True
        '
        'labStahlqualitaet
        '
        Me.labStahlqualitaet.AccessibleRole = System.Windows.Forms.AccessibleRole.Text
        Me.labStahlqualitaet.AutoEllipsis = True
        Me.labStahlqualitaet.Name = "labStahlqualitaet"
        Me.labStahlqualitaet.TextKey = "Konstruktion.Stahl.Qualitat"
        '
        'labMaterialart
        '
        Me.labMaterialart.AccessibleRole = System.Windows.Forms.AccessibleRole.Text
        Me.labMaterialart.AutoEllipsis = True
        Me.labMaterialart.Name = "labMaterialart"
        Me.labMaterialart.TextKey = "Konstruktion.Stahl.Art"
        '
        'panel2
        '
        Me.panel2.AutoSize = True
        Me.panel2.Controls.Add(Me.labE)
        Me.panel2.Controls.Add(Me.labD)
        Me.panel2.Controls.Add(Me.labC)
        Me.panel2.Controls.Add(Me.labA)
        Me.panel2.Controls.Add(Me.labB)
        Me.panel2.Controls.Add(Me.labDescText)
        Me.panel2.Name = "panel2"
        Me.panel2.TabStop = False
        '
        'labE
        '
        Me.labE.AutoEllipsis = True
        Me.labE.BackColor = System.Drawing.Color.Transparent
        Me.labE.Cursor = System.Windows.Forms.Cursors.Default
        Me.labE.Name = "labE"
        Me.labE.Size = New System.Drawing.Size(47, 15)
        Me.labE.TextKey = "Ancor_E"
        '
        'labD
        '
        Me.labD.AutoEllipsis = True
        Me.labD.BackColor = System.Drawing.Color.Transparent
        Me.labD.Cursor = System.Windows.Forms.Cursors.Default
        Me.labD.Name = "labD"
        Me.labD.Size = New System.Drawing.Size(46, 15)
        Me.labD.TextKey = "Ancor_D"
        '
        'labC
        '
        Me.labC.AutoEllipsis = True
        Me.labC.BackColor = System.Drawing.Color.Transparent
        Me.labC.Cursor = System.Windows.Forms.Cursors.Default
        Me.labC.Name = "labC"
        Me.labC.Size = New System.Drawing.Size(47, 15)
        Me.labC.TextKey = "Ancor_C"
        '
        'labA
        '
        Me.labA.BackColor = System.Drawing.Color.Transparent
        Me.labA.Cursor = System.Windows.Forms.Cursors.Default
        Me.labA.Name = "labA"
        Me.labA.Size = New System.Drawing.Size(47, 15)
        Me.labA.TextKey = "Ancor_A"
        '
        'labB
        '
        Me.labB.AutoEllipsis = True
        Me.labB.BackColor = System.Drawing.Color.Transparent
        Me.labB.Cursor = System.Windows.Forms.Cursors.Default
        Me.labB.Name = "labB"
        Me.labB.Size = New System.Drawing.Size(47, 15)
        Me.labB.TextKey = "Ancor_B"
        '
        'labDescText
        '
        Me.labDescText.AutoEllipsis = True
        Me.labDescText.BackColor = System.Drawing.Color.Transparent
        Me.labDescText.Name = "labDescText"
        Me.labDescText.Size = New System.Drawing.Size(140, 15)
        Me.labDescText.TextKey = "Konstruktion.DachhautGrundriss"
        '
        'checkTrapezeindeckung
        '
        resources.ApplyResources(Me.checkTrapezeindeckung, "checkTrapezeindeckung")
        Me.checkTrapezeindeckung.Name = "checkTrapezeindeckung"
        Me.checkTrapezeindeckung.TextKey = "GeneratorDaten.Trapezeindeckung"
        Me.checkTrapezeindeckung.UseVisualStyleBackColor = True
        '
        'labModulausrichtung
        '
        Me.labModulausrichtung.AccessibleRole = System.Windows.Forms.AccessibleRole.Text
        Me.labModulausrichtung.AutoEllipsis = True
        Me.labModulausrichtung.Name = "labModulausrichtung"
        Me.labModulausrichtung.TextKey = "Allgemeine.Eindeckung.Paneelausrichtung"
        '
        'labDacheindeckung
        '
        Me.labDacheindeckung.AccessibleRole = System.Windows.Forms.AccessibleRole.Text
        Me.labDacheindeckung.AutoEllipsis = True
        Me.labDacheindeckung.Name = "labDacheindeckung"
        Me.labDacheindeckung.TextKey = "Allgemeine.Eindeckung"
        '
        'comboDacheindeckung
        '
        Me.comboDacheindeckung.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.comboDacheindeckung.Name = "comboDacheindeckung"
        '
        'labLattungsHoehe_mm
        '
        Me.labLattungsHoehe_mm.AccessibleRole = System.Windows.Forms.AccessibleRole.Text
        Me.labLattungsHoehe_mm.AutoEllipsis = True
        Me.labLattungsHoehe_mm.Name = "labLattungsHoehe_mm"
        Me.labLattungsHoehe_mm.TextKey = "Allgemeine.LattungsInBaujahrHoehe"
        '
        'labDachHoehe
        '
        Me.labDachHoehe.AccessibleRole = System.Windows.Forms.AccessibleRole.Text
        Me.labDachHoehe.AutoEllipsis = True
        Me.labDachHoehe.Name = "labDachHoehe"
        Me.labDachHoehe.TextKey = "Dach.Hoehe"
        '
        'labAusrichtung
        '
        Me.labAusrichtung.AccessibleRole = System.Windows.Forms.AccessibleRole.Text
        Me.labAusrichtung.AutoEllipsis = True
        Me.labAusrichtung.Name = "labAusrichtung"
        Me.labAusrichtung.TextKey = "Allgemeine.Dach.Ausrichtung"
        '
        'labBlechdicke
        '
        Me.labBlechdicke.AccessibleRole = System.Windows.Forms.AccessibleRole.Text
        Me.labBlechdicke.AutoEllipsis = True
        Me.labBlechdicke.Name = "labBlechdicke"
        Me.labBlechdicke.TextKey = "Konstruktion.Stahl.Blechdicke"
        '
        'labBlechdicke_Einheit
        '
        Me.labBlechdicke_Einheit.AccessibleRole = System.Windows.Forms.AccessibleRole.Text
        Me.labBlechdicke_Einheit.AutoEllipsis = True
        Me.labBlechdicke_Einheit.Name = "labBlechdicke_Einheit"
        Me.labBlechdicke_Einheit.TextKey = "Allgemeine.Einheit.mm"
        '
        'comboBlechdicke
        '
        Me.comboBlechdicke.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.comboBlechdicke.Name = "comboBlechdicke"
        '
        'labLinkrand
        '
        Me.labLinkrand.AccessibleRole = System.Windows.Forms.AccessibleRole.Text
        Me.labLinkrand.AutoEllipsis = True
        Me.labLinkrand.Name = "labLinkrand"
        Me.labLinkrand.TextKey = "Geometrie.Rand.DialogTitel.Links"
        '
        'labObenrand
        '
        Me.labObenrand.AccessibleRole = System.Windows.Forms.AccessibleRole.Text
        Me.labObenrand.AutoEllipsis = True
        Me.labObenrand.Name = "labObenrand"
        Me.labObenrand.TextKey = "Geometrie.Rand.DialogTitel.Oben"
        '
        'labRechtrand
        '
        Me.labRechtrand.AccessibleRole = System.Windows.Forms.AccessibleRole.Text
        Me.labRechtrand.AutoEllipsis = True
        Me.labRechtrand.Name = "labRechtrand"
        Me.labRechtrand.TextKey = "Geometrie.Rand.DialogTitel.Rechts"
        '
        'labUntenrand
        '
        Me.labUntenrand.AccessibleRole = System.Windows.Forms.AccessibleRole.Text
        Me.labUntenrand.AutoEllipsis = True
        Me.labUntenrand.Name = "labUntenrand"
        Me.labUntenrand.TextKey = "Geometrie.Rand.DialogTitel.Unten"
        '
        'labDachNeigung
        '
        Me.labDachNeigung.AccessibleRole = System.Windows.Forms.AccessibleRole.Text
        Me.labDachNeigung.AutoEllipsis = True
        Me.labDachNeigung.Name = "labDachNeigung"
        Me.labDachNeigung.TextKey = "Allgemeine.NeigungsWinkel"
        '
        'labDachkonstruktion
        '
        Me.labDachkonstruktion.AccessibleRole = System.Windows.Forms.AccessibleRole.Text
        Me.labDachkonstruktion.AutoEllipsis = True
        Me.labDachkonstruktion.Name = "labDachkonstruktion"
        Me.labDachkonstruktion.TextKey = "Allgemeine.Dach.Deckensystem"
        '
        'ComboDachkonstruktion
        '
        Me.ComboDachkonstruktion.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboDachkonstruktion.Name = "ComboDachkonstruktion"
        '
        'labSonnenEinfallswinkel
        '
        Me.labSonnenEinfallswinkel.AccessibleRole = System.Windows.Forms.AccessibleRole.Text
        Me.labSonnenEinfallswinkel.AutoEllipsis = True
        Me.labSonnenEinfallswinkel.Name = "labSonnenEinfallswinkel"
        Me.labSonnenEinfallswinkel.TextKey = "Eindeckung.Neigungswinkel"
        '
        'labSonnenEinfallswinkel_Einheit
        '
        Me.labSonnenEinfallswinkel_Einheit.AccessibleRole = System.Windows.Forms.AccessibleRole.Text
        Me.labSonnenEinfallswinkel_Einheit.AutoEllipsis = True
        Me.labSonnenEinfallswinkel_Einheit.Name = "labSonnenEinfallswinkel_Einheit"
        Me.labSonnenEinfallswinkel_Einheit.TextKey = "Benutzeroberflaeche.Allgemeine_Einheit_Winkel"
        '
        'comboModulausrichtung
        '
        Me.comboModulausrichtung.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.comboModulausrichtung.Name = "comboModulausrichtung"
        '
        'labStartpos
        '
        Me.labStartpos.AccessibleRole = System.Windows.Forms.AccessibleRole.Text
        Me.labStartpos.AutoEllipsis = True
        Me.labStartpos.Name = "labStartpos"
        Me.labStartpos.TextKey = "Allgemeine.Startposition"
        '
        'labAbstandHorizontalStartpunkt
        '
        Me.labAbstandHorizontalStartpunkt.AccessibleRole = System.Windows.Forms.AccessibleRole.Text
        Me.labAbstandHorizontalStartpunkt.AutoEllipsis = True
        Me.labAbstandHorizontalStartpunkt.Name = "labAbstandHorizontalStartpunkt"
        Me.labAbstandHorizontalStartpunkt.TextKey = "Benutzeroberflaeche.Allgemeine_AbstandHorizontalStartpunkt"
        '
        'comboStartpos
        '
        Me.comboStartpos.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.comboStartpos.Name = "comboStartpos"
        '
        'labAbstandVertikalStartpunkt
        '
        Me.labAbstandVertikalStartpunkt.AccessibleRole = System.Windows.Forms.AccessibleRole.Text
        Me.labAbstandVertikalStartpunkt.AutoEllipsis = True
        Me.labAbstandVertikalStartpunkt.Name = "labAbstandVertikalStartpunkt"
        Me.labAbstandVertikalStartpunkt.TextKey = "Benutzeroberflaeche.Allgemeine_AbstandVertikalStartpunkt"
        '
        'labZiegelSichtbareBreite
        '
        Me.labZiegelSichtbareBreite.AccessibleRole = System.Windows.Forms.AccessibleRole.Text
        Me.labZiegelSichtbareBreite.AutoEllipsis = True
        Me.labZiegelSichtbareBreite.Name = "labZiegelSichtbareBreite"
        Me.labZiegelSichtbareBreite.TextKey = "Allgemeine.SichtbareBreite"
        '
        'labZiegelSichtbareLaenge
        '
        Me.labZiegelSichtbareLaenge.AccessibleRole = System.Windows.Forms.AccessibleRole.Text
        Me.labZiegelSichtbareLaenge.AutoEllipsis = True
        Me.labZiegelSichtbareLaenge.Name = "labZiegelSichtbareLaenge"
        Me.labZiegelSichtbareLaenge.TextKey = "Allgemeine.SichtbareLaenge"
        '
        'labErstSparren
        '
        Me.labErstSparren.AbstandValue = 0
        Me.labErstSparren.AllgemeineHoehe = 20
        Me.labErstSparren.AutoCompleteModeTextBox = System.Windows.Forms.AutoCompleteMode.None
        Me.labErstSparren.AutoCompleteSourceTextBox = System.Windows.Forms.AutoCompleteSource.None
        Me.labErstSparren.MaxLength = 32767
        Me.labErstSparren.NotEmpty = False
        Me.labErstSparren.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.labErstSparren.TextKeyDescription = Nothing
        Me.labErstSparren.TextKeyValue = "Allgemeine.Dach.AbstandAbsparren"
        Me.labErstSparren.TextUnit = Nothing
        Me.labErstSparren.ValueImperialMasseinheit = Galnelio.Controls.UnitConverterCollection.UnitConverterEnum.Millimeter
        Me.labErstSparren.ValueMaske = Galnelio.Globals.Enums.Maske.[Integer]
        Me.labErstSparren.ValueMetrischeMasseinheit = Galnelio.Controls.UnitConverterCollection.UnitConverterEnum.Millimeter
        Me.labErstSparren.Visible = False
        Me.labErstSparren.WidthDescription = 140
        Me.labErstSparren.WidthUnit = 20
        Me.labErstSparren.WidthValue = 50
        '
        'labSparrenAbstand
        '
        Me.labSparrenAbstand.AbstandValue = 0
        Me.labSparrenAbstand.AllgemeineHoehe = 20
        Me.labSparrenAbstand.AutoCompleteModeTextBox = System.Windows.Forms.AutoCompleteMode.None
        Me.labSparrenAbstand.AutoCompleteSourceTextBox = System.Windows.Forms.AutoCompleteSource.None
        Me.labSparrenAbstand.MaxLength = 32767
        Me.labSparrenAbstand.NotEmpty = False
        Me.labSparrenAbstand.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.labSparrenAbstand.TextKeyDescription = Nothing
        Me.labSparrenAbstand.TextKeyValue = "Allgemeine.Dach.Sparrenabstand"
        Me.labSparrenAbstand.TextUnit = Nothing
        Me.labSparrenAbstand.ValueImperialMasseinheit = Galnelio.Controls.UnitConverterCollection.UnitConverterEnum.Millimeter
        Me.labSparrenAbstand.ValueMaske = Galnelio.Globals.Enums.Maske.[Integer]
        Me.labSparrenAbstand.ValueMetrischeMasseinheit = Galnelio.Controls.UnitConverterCollection.UnitConverterEnum.Millimeter
        Me.labSparrenAbstand.Visible = False
        Me.labSparrenAbstand.WidthDescription = 140
        Me.labSparrenAbstand.WidthUnit = 20
        Me.labSparrenAbstand.WidthValue = 50
        '
        'UserGeneratorDaten
        '
        Me.BackColor = System.Drawing.SystemColors.Window
        Me.Controls.Add(Me.GroupBoxDach)
        Me.DoubleBuffered = True
        Me.Name = "UserGeneratorDaten"
        Me.SideHeaderTextKey = "Panel.Generator"
        Me.GroupBoxDach.ResumeLayout(False)
        Me.GroupBoxDach.PerformLayout()
        Me.panelDacheindeckung.ResumeLayout(False)
        Me.panel1.ResumeLayout(False)
        Me.panel2.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GroupBoxDach As Galnelio.Controls.GroupBoxLanguage
    Friend WithEvents TextboxDescValueUnitConverterLanguage64 As Galnelio.Controls.TextboxDescValueUnitConverterLanguage
    Friend WithEvents TextboxDescValueUnitConverterLanguage65 As Galnelio.Controls.TextboxDescValueUnitConverterLanguage
    Friend WithEvents LabAbstandHorizontal1 As Galnelio.Controls.TextboxDescValueUnitConverterLanguage
    Friend WithEvents LabAbstandVertikal1 As Galnelio.Controls.TextboxDescValueUnitConverterLanguage
    Friend WithEvents LabAbstandHorizontal2 As Galnelio.Controls.TextboxDescValueUnitConverterLanguage
    Friend WithEvents LabAbstandVertikal2 As Galnelio.Controls.TextboxDescValueUnitConverterLanguage
    Friend WithEvents panel2 As System.Windows.Forms.Panel
    Friend WithEvents checkTrapezeindeckung As Galnelio.Controls.CheckBoxLanguage
    Friend WithEvents labModulausrichtung As Galnelio.Controls.LabelLanguage
    Friend WithEvents labDacheindeckung As Galnelio.Controls.LabelLanguage
    Friend WithEvents comboDacheindeckung As System.Windows.Forms.ComboBox
    Friend WithEvents labBlechdicke As Galnelio.Controls.LabelLanguage
    Friend WithEvents labBlechdicke_Einheit As Galnelio.Controls.LabelLanguage
    Friend WithEvents comboModulausrichtung As System.Windows.Forms.ComboBox
    Friend WithEvents labStartpos As Galnelio.Controls.LabelLanguage
    Friend WithEvents labAbstandHorizontalStartpunkt As Galnelio.Controls.LabelLanguage
    Friend WithEvents comboStartpos As System.Windows.Forms.ComboBox
    Friend WithEvents labAbstandVertikalStartpunkt As Galnelio.Controls.LabelLanguage
    Friend WithEvents labZiegelSichtbareBreite As Galnelio.Controls.LabelLanguage
    Friend WithEvents labZiegelSichtbareLaenge As Galnelio.Controls.LabelLanguage
    Friend WithEvents panelDacheindeckung As Galnelio.Controls.PanelWithPictureBox
    Friend WithEvents panelDacheindeckungText As System.Windows.Forms.Panel
    Friend WithEvents panel1 As System.Windows.Forms.Panel
End Class
