<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class UserGestellsystemDummy
    Inherits Galnelio.UserControl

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
        Me.grpGestellsystem = New Galnelio.Controls.GroupBoxLanguage
        Me.labAngabeDesModulabstand_Unit = New Galnelio.Controls.Label
        Me.labAngabeDesModulabstandQuer_Unit = New Galnelio.Controls.Label
        Me.numAnstellwinkel_grad = New Galnelio.Controls.NumericUpDownDecimal
        Me.labVertikalerAbstand = New Galnelio.Controls.LabelLanguage
        Me.labAnstellwinkel_grad = New Galnelio.Controls.LabelLanguage
        Me.labHorizontalerAbstandUnit_mm = New Galnelio.Controls.Label
        Me.labVertikalerAbstandUnit_mm = New Galnelio.Controls.Label
        Me.numHorizontalerAbstand_mm = New Galnelio.Controls.NumericUpDownDecimal
        Me.numVertikalerAbstand_mm = New Galnelio.Controls.NumericUpDownDecimal
        Me.labHorizontalerAbstand = New Galnelio.Controls.LabelLanguage
        Me.labVorwort = New Galnelio.Controls.Label
        Me.labAnstellwinkel_gradEinheit = New Galnelio.Controls.Label
        Me.labHinweisZurArtDesGestellsystem = New Galnelio.Controls.Label
        Me.labAngabeDesModulabstand = New Galnelio.Controls.LabelLanguage
        Me.labAngabeDesModulabstand_Wert = New Galnelio.Controls.LabelNumLanguage
        Me.labAngabeDesModulabstandQuer = New Galnelio.Controls.LabelLanguage
        Me.labAngabeDesModulabstandQuer_Wert = New Galnelio.Controls.LabelNumLanguage
        Me.labEndklemmabstand = New Galnelio.Controls.LabelLanguage
        Me.numEndklemmabstand_mm = New Galnelio.Controls.NumericUpDownDecimal
        Me.labEndklemmabstandUnit = New Galnelio.Controls.Label
        Me.grpGestellsystem.SuspendLayout()
        CType(Me.numAnstellwinkel_grad, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numHorizontalerAbstand_mm, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numVertikalerAbstand_mm, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numEndklemmabstand_mm, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'grpGestellsystem
        '
        Me.grpGestellsystem.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grpGestellsystem.BackColor = System.Drawing.Color.FromArgb(241, 242, 236)
        Me.grpGestellsystem.Controls.Add(Me.labEndklemmabstandUnit)
        Me.grpGestellsystem.Controls.Add(Me.numEndklemmabstand_mm)
        Me.grpGestellsystem.Controls.Add(Me.labEndklemmabstand)
        Me.grpGestellsystem.Controls.Add(Me.labAngabeDesModulabstand_Wert)
        Me.grpGestellsystem.Controls.Add(Me.labAngabeDesModulabstand)
        Me.grpGestellsystem.Controls.Add(Me.labAngabeDesModulabstandQuer_Wert)
        Me.grpGestellsystem.Controls.Add(Me.labAngabeDesModulabstandQuer)
        Me.grpGestellsystem.Controls.Add(Me.labHinweisZurArtDesGestellsystem)
        Me.grpGestellsystem.Controls.Add(Me.labAnstellwinkel_gradEinheit)
        Me.grpGestellsystem.Controls.Add(Me.labVorwort)
        Me.grpGestellsystem.Controls.Add(Me.labHorizontalerAbstand)
        Me.grpGestellsystem.Controls.Add(Me.numVertikalerAbstand_mm)
        Me.grpGestellsystem.Controls.Add(Me.numHorizontalerAbstand_mm)
        Me.grpGestellsystem.Controls.Add(Me.labVertikalerAbstandUnit_mm)
        Me.grpGestellsystem.Controls.Add(Me.labHorizontalerAbstandUnit_mm)
        Me.grpGestellsystem.Controls.Add(Me.labAnstellwinkel_grad)
        Me.grpGestellsystem.Controls.Add(Me.labVertikalerAbstand)
        Me.grpGestellsystem.Controls.Add(Me.numAnstellwinkel_grad)
        Me.grpGestellsystem.Controls.Add(Me.labAngabeDesModulabstand_Unit)
        Me.grpGestellsystem.Controls.Add(Me.labAngabeDesModulabstandQuer_Unit)
        Me.grpGestellsystem.DrawFooter = True
        Me.grpGestellsystem.Location = New System.Drawing.Point(0, 0)
        Me.grpGestellsystem.Margin = New System.Windows.Forms.Padding(0)
        Me.grpGestellsystem.Name = "grpGestellsystem"
        Me.grpGestellsystem.Padding = New System.Windows.Forms.Padding(8, 28, 8, 0)
        Me.grpGestellsystem.Size = New System.Drawing.Size(653, 332)
        Me.grpGestellsystem.TabIndex = 0
        Me.grpGestellsystem.Text = "grpGestellsystem"
        Me.grpGestellsystem.TextKey = "Gestellsystem"
        '
        'labAngabeDesModulabstand_Unit
        '
        Me.labAngabeDesModulabstand_Unit.Font = Style.Font.Allgemein.getDefaultLargeRegularFont()
        Me.labAngabeDesModulabstand_Unit.Location = New System.Drawing.Point(625, 256)
        Me.labAngabeDesModulabstand_Unit.Name = "labAngabeDesModulabstand_Unit"
        Me.labAngabeDesModulabstand_Unit.Size = New System.Drawing.Size(39, 22)
        Me.labAngabeDesModulabstand_Unit.TabIndex = 32
        Me.labAngabeDesModulabstand_Unit.Text = "[mm]"
        Me.labAngabeDesModulabstand_Unit.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.labAngabeDesModulabstand_Unit.Visible = False
        '
        'labAngabeDesModulabstandQuer_Unit
        '
        Me.labAngabeDesModulabstandQuer_Unit.Font = Style.Font.Allgemein.getDefaultLargeRegularFont()
        Me.labAngabeDesModulabstandQuer_Unit.Location = New System.Drawing.Point(625, 284)
        Me.labAngabeDesModulabstandQuer_Unit.Name = "labAngabeDesModulabstandQuer_Unit"
        Me.labAngabeDesModulabstandQuer_Unit.Size = New System.Drawing.Size(39, 22)
        Me.labAngabeDesModulabstandQuer_Unit.TabIndex = 32
        Me.labAngabeDesModulabstandQuer_Unit.Text = "[mm]"
        Me.labAngabeDesModulabstandQuer_Unit.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.labAngabeDesModulabstandQuer_Unit.Visible = False
        '
        'numAnstellwinkel_grad
        '
        Me.numAnstellwinkel_grad.Increment = New Decimal(New Integer() {5, 0, 0, 0})
        Me.numAnstellwinkel_grad.Location = New System.Drawing.Point(574, 208)
        Me.numAnstellwinkel_grad.Maximum = New Decimal(New Integer() {-1, -1, -1, 0})
        Me.numAnstellwinkel_grad.MaximumReal = New Decimal(New Integer() {45, 0, 0, 0})
        Me.numAnstellwinkel_grad.Minimum = New Decimal(New Integer() {-1, -1, -1, -2147483648})
        Me.numAnstellwinkel_grad.MinimumReal = New Decimal(New Integer() {5, 0, 0, 0})
        Me.numAnstellwinkel_grad.Name = "numAnstellwinkel_grad"
        Me.numAnstellwinkel_grad.Size = New System.Drawing.Size(49, 20)
        Me.numAnstellwinkel_grad.TabIndex = 19
        Me.numAnstellwinkel_grad.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.numAnstellwinkel_grad.Value = New Decimal(New Integer() {30, 0, 0, 0})
        '
        'labVertikalerAbstand
        '
        Me.labVertikalerAbstand.Font = Style.Font.Allgemein.getDefaultLargeRegularFont()
        Me.labVertikalerAbstand.Location = New System.Drawing.Point(11, 207)
        Me.labVertikalerAbstand.Margin = New System.Windows.Forms.Padding(20, 10, 100, 0)
        Me.labVertikalerAbstand.Name = "labVertikalerAbstand"
        Me.labVertikalerAbstand.Size = New System.Drawing.Size(560, 23)
        Me.labVertikalerAbstand.TabIndex = 23
        Me.labVertikalerAbstand.Text = "Angabe der Endklemmabstand:"
        Me.labVertikalerAbstand.TextKey = "GestellsystemVertikalerAbstand"
        Me.labVertikalerAbstand.Visible = False
        '
        'labAnstellwinkel_grad
        '
        Me.labAnstellwinkel_grad.Font = Style.Font.Allgemein.getDefaultLargeRegularFont()
        Me.labAnstellwinkel_grad.Location = New System.Drawing.Point(10, 208)
        Me.labAnstellwinkel_grad.Margin = New System.Windows.Forms.Padding(20, 10, 100, 0)
        Me.labAnstellwinkel_grad.Name = "labAnstellwinkel_grad"
        Me.labAnstellwinkel_grad.Size = New System.Drawing.Size(561, 30)
        Me.labAnstellwinkel_grad.TabIndex = 21
        Me.labAnstellwinkel_grad.Text = "Angabe des Anstellwinkels in Grad:"
        Me.labAnstellwinkel_grad.TextKey = "GestellsystemAnstellwinkel"
        '
        'labHorizontalerAbstandUnit_mm
        '
        Me.labHorizontalerAbstandUnit_mm.Font = Style.Font.Allgemein.getDefaultLargeRegularFont()
        Me.labHorizontalerAbstandUnit_mm.Location = New System.Drawing.Point(624, 233)
        Me.labHorizontalerAbstandUnit_mm.Name = "labHorizontalerAbstandUnit_mm"
        Me.labHorizontalerAbstandUnit_mm.Size = New System.Drawing.Size(39, 22)
        Me.labHorizontalerAbstandUnit_mm.TabIndex = 28
        Me.labHorizontalerAbstandUnit_mm.Text = "[mm]"
        Me.labHorizontalerAbstandUnit_mm.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'labVertikalerAbstandUnit_mm
        '
        Me.labVertikalerAbstandUnit_mm.Font = Style.Font.Allgemein.getDefaultLargeRegularFont()
        Me.labVertikalerAbstandUnit_mm.Location = New System.Drawing.Point(624, 208)
        Me.labVertikalerAbstandUnit_mm.Name = "labVertikalerAbstandUnit_mm"
        Me.labVertikalerAbstandUnit_mm.Size = New System.Drawing.Size(29, 22)
        Me.labVertikalerAbstandUnit_mm.TabIndex = 27
        Me.labVertikalerAbstandUnit_mm.Text = "[mm]"
        Me.labVertikalerAbstandUnit_mm.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'numHorizontalerAbstand_mm
        '
        Me.numHorizontalerAbstand_mm.Location = New System.Drawing.Point(573, 236)
        Me.numHorizontalerAbstand_mm.Maximum = New Decimal(New Integer() {-1, -1, -1, 0})
        Me.numHorizontalerAbstand_mm.MaximumReal = New Decimal(New Integer() {100, 0, 0, 0})
        Me.numHorizontalerAbstand_mm.Minimum = New Decimal(New Integer() {-1, -1, -1, -2147483648})
        Me.numHorizontalerAbstand_mm.MinimumReal = New Decimal(New Integer() {1, 0, 0, 0})
        Me.numHorizontalerAbstand_mm.Name = "numHorizontalerAbstand_mm"
        Me.numHorizontalerAbstand_mm.Size = New System.Drawing.Size(49, 20)
        Me.numHorizontalerAbstand_mm.TabIndex = 26
        Me.numHorizontalerAbstand_mm.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.numHorizontalerAbstand_mm.Value = New Decimal(New Integer() {30, 0, 0, 0})
        '
        'numVertikalerAbstand_mm
        '
        Me.numVertikalerAbstand_mm.Location = New System.Drawing.Point(573, 208)
        Me.numVertikalerAbstand_mm.Maximum = New Decimal(New Integer() {-1, -1, -1, 0})
        Me.numVertikalerAbstand_mm.MaximumReal = New Decimal(New Integer() {100, 0, 0, 0})
        Me.numVertikalerAbstand_mm.Minimum = New Decimal(New Integer() {-1, -1, -1, -2147483648})
        Me.numVertikalerAbstand_mm.MinimumReal = New Decimal(New Integer() {1, 0, 0, 0})
        Me.numVertikalerAbstand_mm.Name = "numVertikalerAbstand_mm"
        Me.numVertikalerAbstand_mm.Size = New System.Drawing.Size(49, 20)
        Me.numVertikalerAbstand_mm.TabIndex = 25
        Me.numVertikalerAbstand_mm.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.numVertikalerAbstand_mm.Value = New Decimal(New Integer() {30, 0, 0, 0})
        '
        'labHorizontalerAbstand
        '
        Me.labHorizontalerAbstand.Font = Style.Font.Allgemein.getDefaultLargeRegularFont()
        Me.labHorizontalerAbstand.Location = New System.Drawing.Point(11, 233)
        Me.labHorizontalerAbstand.Margin = New System.Windows.Forms.Padding(20, 10, 100, 0)
        Me.labHorizontalerAbstand.Name = "labHorizontalerAbstand"
        Me.labHorizontalerAbstand.Size = New System.Drawing.Size(561, 23)
        Me.labHorizontalerAbstand.TabIndex = 24
        Me.labHorizontalerAbstand.Text = "Um die Belegung des Daches mit Modulen auszurechnen, werden folgende zusätzliche " & _
            "Daten benötigt: Abstand zwischen den Modulen"
        Me.labHorizontalerAbstand.TextKey = "GestellsystemHorizontalerAbstand"
        Me.labHorizontalerAbstand.Visible = False
        '
        'labVorwort
        '
        Me.labVorwort.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.labVorwort.Location = New System.Drawing.Point(11, 28)
        Me.labVorwort.Name = "labVorwort"
        Me.labVorwort.Size = New System.Drawing.Size(631, 95)
        Me.labVorwort.TabIndex = 2
        Me.labVorwort.Text = "Beim gewählten Dach handelt es sich"
        '
        'labAnstellwinkel_gradEinheit
        '
        Me.labAnstellwinkel_gradEinheit.Location = New System.Drawing.Point(625, 207)
        Me.labAnstellwinkel_gradEinheit.Name = "labAnstellwinkel_gradEinheit"
        Me.labAnstellwinkel_gradEinheit.Size = New System.Drawing.Size(16, 22)
        Me.labAnstellwinkel_gradEinheit.TabIndex = 20
        Me.labAnstellwinkel_gradEinheit.Text = "[°]"
        Me.labAnstellwinkel_gradEinheit.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.labAnstellwinkel_gradEinheit.Visible = False
        '
        'labHinweisZurArtDesGestellsystem
        '
        Me.labHinweisZurArtDesGestellsystem.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.labHinweisZurArtDesGestellsystem.Location = New System.Drawing.Point(10, 148)
        Me.labHinweisZurArtDesGestellsystem.Name = "labHinweisZurArtDesGestellsystem"
        Me.labHinweisZurArtDesGestellsystem.Size = New System.Drawing.Size(631, 26)
        Me.labHinweisZurArtDesGestellsystem.TabIndex = 22
        Me.labHinweisZurArtDesGestellsystem.Text = "Beim gewählten Dach handelt es sich"
        '
        'labAngabeDesModulabstand
        '
        Me.labAngabeDesModulabstand.Font = Style.Font.Allgemein.getDefaultLargeRegularFont()
        Me.labAngabeDesModulabstand.Location = New System.Drawing.Point(10, 256)
        Me.labAngabeDesModulabstand.Margin = New System.Windows.Forms.Padding(20, 10, 100, 0)
        Me.labAngabeDesModulabstand.Name = "labAngabeDesModulabstand"
        Me.labAngabeDesModulabstand.Size = New System.Drawing.Size(561, 23)
        Me.labAngabeDesModulabstand.TabIndex = 21
        Me.labAngabeDesModulabstand.Text = "Angabe des horizontalen Abstands:"
        Me.labAngabeDesModulabstand.TextKey = "0"
        Me.labAngabeDesModulabstand.Visible = False
        '
        'labAngabeDesModulabstand_Wert
        '
        Me.labAngabeDesModulabstand_Wert.Font = Style.Font.Allgemein.getDefaultLargeRegularFont()
        Me.labAngabeDesModulabstand_Wert.TextKey = Nothing
        Me.labAngabeDesModulabstand_Wert.Location = New System.Drawing.Point(573, 256)
        Me.labAngabeDesModulabstand_Wert.Margin = New System.Windows.Forms.Padding(20, 10, 100, 0)
        Me.labAngabeDesModulabstand_Wert.Name = "labAngabeDesModulabstand_Wert"
        Me.labAngabeDesModulabstand_Wert.Size = New System.Drawing.Size(49, 23)
        Me.labAngabeDesModulabstand_Wert.TabIndex = 21
        Me.labAngabeDesModulabstand_Wert.Text = "0"
        Me.labAngabeDesModulabstand_Wert.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.labAngabeDesModulabstand_Wert.Value = New Decimal(New Integer() {0, 0, 0, 0})
        Me.labAngabeDesModulabstand_Wert.Visible = False
        '
        'labAngabeDesModulabstandQuer
        '
        Me.labAngabeDesModulabstandQuer.Font = Style.Font.Allgemein.getDefaultLargeRegularFont()
        Me.labAngabeDesModulabstandQuer.Location = New System.Drawing.Point(10, 284)
        Me.labAngabeDesModulabstandQuer.Margin = New System.Windows.Forms.Padding(20, 10, 100, 0)
        Me.labAngabeDesModulabstandQuer.Name = "labAngabeDesModulabstandQuer"
        Me.labAngabeDesModulabstandQuer.Size = New System.Drawing.Size(561, 23)
        Me.labAngabeDesModulabstandQuer.TabIndex = 21
        Me.labAngabeDesModulabstandQuer.Text = "Angabe des horizontalen Abstands:"
        Me.labAngabeDesModulabstandQuer.TextKey = "GestellsystemModulabstandQuer"
        Me.labAngabeDesModulabstandQuer.Visible = False
        '
        'labAngabeDesModulabstandQuer_Wert
        '
        Me.labAngabeDesModulabstandQuer_Wert.Font = Style.Font.Allgemein.getDefaultLargeRegularFont()
        Me.labAngabeDesModulabstandQuer_Wert.TextKey = Nothing
        Me.labAngabeDesModulabstandQuer_Wert.Location = New System.Drawing.Point(573, 284)
        Me.labAngabeDesModulabstandQuer_Wert.Margin = New System.Windows.Forms.Padding(20, 10, 100, 0)
        Me.labAngabeDesModulabstandQuer_Wert.Name = "labAngabeDesModulabstandQuer_Wert"
        Me.labAngabeDesModulabstandQuer_Wert.Size = New System.Drawing.Size(49, 23)
        Me.labAngabeDesModulabstandQuer_Wert.TabIndex = 21
        Me.labAngabeDesModulabstandQuer_Wert.Text = "0"
        Me.labAngabeDesModulabstandQuer_Wert.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.labAngabeDesModulabstandQuer_Wert.Value = New Decimal(New Integer() {0, 0, 0, 0})
        Me.labAngabeDesModulabstandQuer_Wert.Visible = False
        '
        'labEndklemmabstand
        '
        Me.labEndklemmabstand.Font = Style.Font.Allgemein.getDefaultLargeRegularFont()
        Me.labEndklemmabstand.Location = New System.Drawing.Point(11, 259)
        Me.labEndklemmabstand.Margin = New System.Windows.Forms.Padding(20, 10, 100, 0)
        Me.labEndklemmabstand.Name = "labEndklemmabstand"
        Me.labEndklemmabstand.Size = New System.Drawing.Size(561, 23)
        Me.labEndklemmabstand.TabIndex = 29
        Me.labEndklemmabstand.Text = "Um die Belegung des Daches mit Modulen auszurechnen, werden folgende zusätzliche " & _
            "Daten benötigt: Endklemmabstand zwischen den Modulen"
        Me.labEndklemmabstand.TextKey = "GestellsystemEndklemmabstand"
        Me.labEndklemmabstand.Visible = False
        '
        'numEndklemmabstand_mm
        '
        Me.numEndklemmabstand_mm.Location = New System.Drawing.Point(573, 262)
        Me.numEndklemmabstand_mm.Maximum = New Decimal(New Integer() {-1, -1, -1, 0})
        Me.numEndklemmabstand_mm.MaximumReal = New Decimal(New Integer() {100, 0, 0, 0})
        Me.numEndklemmabstand_mm.Minimum = New Decimal(New Integer() {-1, -1, -1, -2147483648})
        Me.numEndklemmabstand_mm.MinimumReal = New Decimal(New Integer() {1, 0, 0, 0})
        Me.numEndklemmabstand_mm.Name = "numEndklemmabstand_mm"
        Me.numEndklemmabstand_mm.Size = New System.Drawing.Size(49, 20)
        Me.numEndklemmabstand_mm.TabIndex = 30
        Me.numEndklemmabstand_mm.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.numEndklemmabstand_mm.Value = New Decimal(New Integer() {30, 0, 0, 0})
        '
        'labEndklemmabstandUnit
        '
        Me.labEndklemmabstandUnit.Font = Style.Font.Allgemein.getDefaultLargeRegularFont()
        Me.labEndklemmabstandUnit.Location = New System.Drawing.Point(624, 259)
        Me.labEndklemmabstandUnit.Name = "labEndklemmabstandUnit"
        Me.labEndklemmabstandUnit.Size = New System.Drawing.Size(39, 22)
        Me.labEndklemmabstandUnit.TabIndex = 31
        Me.labEndklemmabstandUnit.Text = "[mm]"
        Me.labEndklemmabstandUnit.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'UserGestellsystemDummy
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.Controls.Add(Me.grpGestellsystem)
        Me.Name = "UserGestellsystemDummy"
        Me.Size = New System.Drawing.Size(653, 332)
        Me.TextKey = "UserGestellsystemDummy"
        Me.grpGestellsystem.ResumeLayout(False)
        CType(Me.numAnstellwinkel_grad, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numHorizontalerAbstand_mm, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numVertikalerAbstand_mm, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numEndklemmabstand_mm, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents grpGestellsystem As Galnelio.Controls.GroupBoxLanguage
    Friend WithEvents labVorwort As Galnelio.Controls.Label
    Friend WithEvents labAnstellwinkel_gradEinheit As Galnelio.Controls.Label
    Friend WithEvents numAnstellwinkel_grad As Galnelio.Controls.NumericUpDownDecimal
    Friend WithEvents labAnstellwinkel_grad As Galnelio.Controls.LabelLanguage
    Friend WithEvents labHinweisZurArtDesGestellsystem As Galnelio.Controls.Label
    Friend WithEvents labAngabeDesModulabstand As Galnelio.Controls.LabelLanguage
    Friend WithEvents labAngabeDesModulabstand_Wert As Galnelio.Controls.LabelNumLanguage
    Friend WithEvents labAngabeDesModulabstandQuer As Galnelio.Controls.LabelLanguage
    Friend WithEvents labAngabeDesModulabstandQuer_Wert As Galnelio.Controls.LabelNumLanguage
    Friend WithEvents labHorizontalerAbstandUnit_mm As Galnelio.Controls.Label
    Friend WithEvents labVertikalerAbstandUnit_mm As Galnelio.Controls.Label
    Friend WithEvents numHorizontalerAbstand_mm As Galnelio.Controls.NumericUpDownDecimal
    Friend WithEvents numVertikalerAbstand_mm As Galnelio.Controls.NumericUpDownDecimal
    Friend WithEvents labHorizontalerAbstand As Galnelio.Controls.LabelLanguage
    Friend WithEvents labVertikalerAbstand As Galnelio.Controls.LabelLanguage
    Friend WithEvents labEndklemmabstandUnit As Galnelio.Controls.Label
    Friend WithEvents numEndklemmabstand_mm As Galnelio.Controls.NumericUpDownDecimal
    Friend WithEvents labEndklemmabstand As Galnelio.Controls.LabelLanguage
    Friend WithEvents labAngabeDesModulabstand_Unit As Galnelio.Controls.Label
    Friend WithEvents labAngabeDesModulabstandQuer_Unit As Galnelio.Controls.Label

End Class
