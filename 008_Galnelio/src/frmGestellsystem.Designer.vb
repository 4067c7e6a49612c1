<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmGestellsystem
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmGestellsystem))
        Me.pGestellsystemHersteller = New Galnelio.Controls.Panel()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.labSonnenEinfallwinkel = New Galnelio.Controls.LabelLanguage()
        Me.numSonnenEinfallwinkel_grad = New Galnelio.Controls.NumericUpDown()
        Me.comboGestellsystemHersteller = New Galnelio.Controls.ComboBoxLanguage()
        Me.labGestellsystemHersteller = New Galnelio.Controls.LabelLanguage()
        Me.SchraubenlaengeNumericUpDown = New Galnelio.Controls.NumericUpDown()
        Me.nudAnzahlReihen = New Galnelio.Controls.NumericUpDown()
        Me.numPV1LageDaecher = New Galnelio.Controls.NumericUpDown()
        Me.uneReihenabstand = New Galnelio.Controls.NumericUpDown()
        Me.tb_Anstellwinkel = New System.Windows.Forms.TextBox()
        Me.Zusatzlast = New FrmGestellsystem.ZusatzlastEingabe()
        Me.pGestellsystemHersteller.SuspendLayout()
        CType(Me.numSonnenEinfallwinkel_grad, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'buFrmBaseOk
        '
        Me.buFrmBaseOk.Location = New System.Drawing.Point(1105, 595)
        '
        'buFrmBaseClose
        '
        Me.buFrmBaseClose.BackgroundImage = CType(resources.GetObject("buFrmBaseClose.BackgroundImage"), System.Drawing.Image)
        Me.buFrmBaseClose.Location = New System.Drawing.Point(560, 497)
        '
        'buFrmBaseApply
        '
        Me.buFrmBaseApply.Location = New System.Drawing.Point(977, 595)
        '
        'pGestellsystemHersteller
        '
        Me.pGestellsystemHersteller.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pGestellsystemHersteller.Backcolor = System.Drawing.Color.Transparent
        Me.pGestellsystemHersteller.Backcolor = System.Drawing.Color.Transparent
        Me.pGestellsystemHersteller.Controls.Add(Me.Label1)
        Me.pGestellsystemHersteller.Controls.Add(Me.labSonnenEinfallwinkel)
        Me.pGestellsystemHersteller.Controls.Add(Me.numSonnenEinfallwinkel_grad)
        Me.pGestellsystemHersteller.Controls.Add(Me.comboGestellsystemHersteller)
        Me.pGestellsystemHersteller.Controls.Add(Me.labGestellsystemHersteller)
        Me.pGestellsystemHersteller.Location = New System.Drawing.Point(9, 33)
        Me.pGestellsystemHersteller.Margin = New System.Windows.Forms.Padding(0)
        Me.pGestellsystemHersteller.Name = "pGestellsystemHersteller"
        Me.pGestellsystemHersteller.Size = New System.Drawing.Size(656, 87)
        Me.pGestellsystemHersteller.TabIndex = 7
        Me.pGestellsystemHersteller.Text = "Gestellsystem"
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(642, 33)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(16, 22)
        Me.Label1.TabIndex = 68
        Me.Label1.Text = ""
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'labSonnenEinfallwinkel
        '
        Me.labSonnenEinfallwinkel.Font = Style.Font.Allgemein.getDefaultLargeRegularFont
        Me.labSonnenEinfallwinkel.Location = New System.Drawing.Point(6, 33)
        Me.labSonnenEinfallwinkel.Margin = New System.Windows.Forms.Padding(20, 10, 100, 0)
        Me.labSonnenEinfallwinkel.Name = "labSonnenEinfallwinkel"
        Me.labSonnenEinfallwinkel.Size = New System.Drawing.Size(299, 23)
        Me.labSonnenEinfallwinkel.TabIndex = 66
        Me.labSonnenEinfallwinkel.Text = ""
        Me.labSonnenEinfallwinkel.TextKey = "SONNENEINFALLSWINKEL"
        '
        'numSonnenEinfallwinkel_grad
        '
        Me.numSonnenEinfallwinkel_grad.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.numSonnenEinfallwinkel_grad.Font = Style.Font.Allgemein.getDefaultLargeRegularFont
        Me.numSonnenEinfallwinkel_grad.Location = New System.Drawing.Point(600, 35)
        Me.numSonnenEinfallwinkel_grad.Maximum = New Decimal(New Integer() {90, 0, 0, 0})
        Me.numSonnenEinfallwinkel_grad.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.numSonnenEinfallwinkel_grad.Name = "numSonnenEinfallwinkel_grad"
        Me.numSonnenEinfallwinkel_grad.Size = New System.Drawing.Size(41, 21)
        Me.numSonnenEinfallwinkel_grad.TabIndex = 67
        Me.numSonnenEinfallwinkel_grad.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.numSonnenEinfallwinkel_grad.Value = New Decimal(New Integer() {18, 0, 0, 0})
        '
        'comboGestellsystemHersteller
        '
        Me.comboGestellsystemHersteller.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.comboGestellsystemHersteller.DropDownWidth = 299
        Me.comboGestellsystemHersteller.Font = Style.Font.Allgemein.getDefaultLargeRegularFont
        Me.comboGestellsystemHersteller.Location = New System.Drawing.Point(342, 4)
        Me.comboGestellsystemHersteller.Name = "comboGestellsystemHersteller"
        Me.comboGestellsystemHersteller.Size = New System.Drawing.Size(299, 23)
        Me.comboGestellsystemHersteller.Sorted = True
        Me.comboGestellsystemHersteller.TabIndex = 64
        '
        'labGestellsystemHersteller
        '
        Me.labGestellsystemHersteller.Font = Style.Font.Allgemein.getDefaultLargeRegularFont
        Me.labGestellsystemHersteller.Location = New System.Drawing.Point(6, 3)
        Me.labGestellsystemHersteller.Margin = New System.Windows.Forms.Padding(20, 10, 100, 0)
        Me.labGestellsystemHersteller.Name = "labGestellsystemHersteller"
        Me.labGestellsystemHersteller.Size = New System.Drawing.Size(299, 23)
        Me.labGestellsystemHersteller.TabIndex = 65
        Me.labGestellsystemHersteller.Text = ""
        Me.labGestellsystemHersteller.TextKey = "GESTELLSYSTEM"
        '
        '
        ' Eingaben, die die Bildschirme der Hersteller lesen (aus den Aufrufern); ausgeblendet und gesperrt, bis ein System sie braucht.
        '
        Me.SchraubenlaengeNumericUpDown.Location = New System.Drawing.Point(6, 60)
        Me.SchraubenlaengeNumericUpDown.Name = "SchraubenlaengeNumericUpDown"
        Me.SchraubenlaengeNumericUpDown.Size = New System.Drawing.Size(41, 21)
        Me.SchraubenlaengeNumericUpDown.Visible = False
        Me.SchraubenlaengeNumericUpDown.Enabled = False
        Me.pGestellsystemHersteller.Controls.Add(Me.SchraubenlaengeNumericUpDown)
        Me.nudAnzahlReihen.Location = New System.Drawing.Point(56, 60)
        Me.nudAnzahlReihen.Name = "nudAnzahlReihen"
        Me.nudAnzahlReihen.Size = New System.Drawing.Size(41, 21)
        Me.nudAnzahlReihen.Visible = False
        Me.nudAnzahlReihen.Enabled = False
        Me.pGestellsystemHersteller.Controls.Add(Me.nudAnzahlReihen)
        Me.numPV1LageDaecher.Location = New System.Drawing.Point(156, 60)
        Me.numPV1LageDaecher.Name = "numPV1LageDaecher"
        Me.numPV1LageDaecher.Size = New System.Drawing.Size(41, 21)
        Me.numPV1LageDaecher.Visible = False
        Me.numPV1LageDaecher.Enabled = False
        Me.pGestellsystemHersteller.Controls.Add(Me.numPV1LageDaecher)
        Me.uneReihenabstand.Location = New System.Drawing.Point(206, 60)
        Me.uneReihenabstand.Name = "uneReihenabstand"
        Me.uneReihenabstand.Size = New System.Drawing.Size(41, 21)
        Me.uneReihenabstand.Visible = False
        Me.uneReihenabstand.Enabled = False
        Me.pGestellsystemHersteller.Controls.Add(Me.uneReihenabstand)
        Me.tb_Anstellwinkel.Location = New System.Drawing.Point(256, 60)
        Me.tb_Anstellwinkel.Name = "tb_Anstellwinkel"
        Me.tb_Anstellwinkel.Size = New System.Drawing.Size(41, 21)
        Me.tb_Anstellwinkel.Visible = False
        Me.tb_Anstellwinkel.Enabled = False
        Me.pGestellsystemHersteller.Controls.Add(Me.tb_Anstellwinkel)
        Me.Zusatzlast.Location = New System.Drawing.Point(306, 60)
        Me.Zusatzlast.Name = "Zusatzlast"
        Me.Zusatzlast.Size = New System.Drawing.Size(41, 21)
        Me.Zusatzlast.Visible = False
        Me.Zusatzlast.Enabled = False
        Me.pGestellsystemHersteller.Controls.Add(Me.Zusatzlast)
        '
        'FrmGestellsystem
        '
        Me.BackGroundColor = Style.Color.Allgemein.getDefaultBackColor
        Me.ClientSize = New System.Drawing.Size(675, 530)
        Me.Controls.Add(Me.pGestellsystemHersteller)
        Me.Name = "FrmGestellsystem"
        Me.Controls.SetChildIndex(Me.buFrmBaseApply, 0)
        Me.Controls.SetChildIndex(Me.buFrmBaseOk, 0)
        Me.Controls.SetChildIndex(Me.buFrmBaseClose, 0)
        Me.Controls.SetChildIndex(Me.pGestellsystemHersteller, 0)
        Me.pGestellsystemHersteller.ResumeLayout(False)
        CType(Me.numSonnenEinfallwinkel_grad, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents pGestellsystemHersteller As Galnelio.Controls.Panel
    Friend WithEvents comboGestellsystemHersteller As Galnelio.Controls.ComboBoxLanguage
    Friend WithEvents labGestellsystemHersteller As Galnelio.Controls.LabelLanguage
    Friend WithEvents labSonnenEinfallwinkel As Galnelio.Controls.LabelLanguage
    Friend WithEvents numSonnenEinfallwinkel_grad As Galnelio.Controls.NumericUpDown
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents SchraubenlaengeNumericUpDown As Galnelio.Controls.NumericUpDown
    Friend WithEvents nudAnzahlReihen As Galnelio.Controls.NumericUpDown
    Friend WithEvents numPV1LageDaecher As Galnelio.Controls.NumericUpDown
    Friend WithEvents uneReihenabstand As Galnelio.Controls.NumericUpDown
    Friend WithEvents tb_Anstellwinkel As System.Windows.Forms.TextBox
    Friend WithEvents Zusatzlast As FrmGestellsystem.ZusatzlastEingabe
End Class
