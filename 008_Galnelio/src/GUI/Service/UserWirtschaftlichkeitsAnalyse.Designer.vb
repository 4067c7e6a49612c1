Namespace GUI.Service
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class UserWirtschaftlichkeitsAnalyse
	Inherits Galnelio.UserControl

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
		Me.grpWirtschaftlichkeitsbetrachtung = New Galnelio.Controls.GroupBoxLanguage
		Me.pnlDiagram = New Galnelio.Wirtschaftlichkeit.Controls.DiagramControl
		Me.pnlTabelle = New Galnelio.Wirtschaftlichkeit.Controls.TableControl
		Me.pnlUebersucht = New Galnelio.Wirtschaftlichkeit.Controls.OverviewControl
		Me.panScroller = New System.Windows.Forms.Panel
		Me.comboAnsicht = New Galnelio.Controls.ComboBoxLanguage
		Me.grpWirtschaftlichkeitsbetrachtung.SuspendLayout()
		Me.SuspendLayout()
		'
		'grpWirtschaftlichkeitsbetrachtung
		'
		Me.grpWirtschaftlichkeitsbetrachtung.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom)  _
		            Or System.Windows.Forms.AnchorStyles.Left)  _
		            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.grpWirtschaftlichkeitsbetrachtung.AutoScroll = True
		Me.grpWirtschaftlichkeitsbetrachtung.BackColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(242, Byte), Integer), CType(CType(236, Byte), Integer))
		Me.grpWirtschaftlichkeitsbetrachtung.Controls.Add(Me.panScroller)
		Me.grpWirtschaftlichkeitsbetrachtung.Controls.Add(Me.pnlUebersucht)
		Me.grpWirtschaftlichkeitsbetrachtung.Controls.Add(Me.pnlTabelle)
		Me.grpWirtschaftlichkeitsbetrachtung.Controls.Add(Me.pnlDiagram)
		Me.grpWirtschaftlichkeitsbetrachtung.DrawFooter = False
		Me.grpWirtschaftlichkeitsbetrachtung.Location = New System.Drawing.Point(0, 27)
		Me.grpWirtschaftlichkeitsbetrachtung.Margin = New System.Windows.Forms.Padding(0)
		Me.grpWirtschaftlichkeitsbetrachtung.Name = "grpWirtschaftlichkeitsbetrachtung"
		Me.grpWirtschaftlichkeitsbetrachtung.Padding = New System.Windows.Forms.Padding(8, 28, 8, 0)
		Me.grpWirtschaftlichkeitsbetrachtung.Size = New System.Drawing.Size(645, 616)
		Me.grpWirtschaftlichkeitsbetrachtung.TabIndex = 1
		Me.grpWirtschaftlichkeitsbetrachtung.TextKey = Nothing
		'
		'pnlDiagram
		'
		Me.pnlDiagram.BackColor = System.Drawing.Color.White
		Me.pnlDiagram.CheckResult = Nothing
		Me.pnlDiagram.CreditNum = 0
		Me.pnlDiagram.Demoversion = False
		Me.pnlDiagram.DiagramType = Galnelio.Wirtschaftlichkeit.Controls.DiagramType.Liquidity
		Me.pnlDiagram.Location = New System.Drawing.Point(3, 3)
		Me.pnlDiagram.Name = "pnlDiagram"
		Me.pnlDiagram.PlantSize = New Decimal(New Integer() {0, 0, 0, 0})
		Me.pnlDiagram.Project = Nothing
		Me.pnlDiagram.Step = 1
		Me.pnlDiagram.TabIndex = 2
		'
		'pnlTabelle
		'
		Me.pnlTabelle.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom)  _
		            Or System.Windows.Forms.AnchorStyles.Left)  _
		            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.pnlTabelle.BackColor = System.Drawing.Color.White
		Me.pnlTabelle.CheckResult = Nothing
		Me.pnlTabelle.Demoversion = False
		Me.pnlTabelle.Location = New System.Drawing.Point(3, 3)
		Me.pnlTabelle.Name = "pnlTabelle"
		Me.pnlTabelle.PlantSize = New Decimal(New Integer() {0, 0, 0, 0})
		Me.pnlTabelle.Project = Nothing
		Me.pnlTabelle.Size = New System.Drawing.Size(1778, 667)
		Me.pnlTabelle.Step = 1
		Me.pnlTabelle.TabIndex = 3
		Me.pnlTabelle.TableType = Galnelio.Wirtschaftlichkeit.Controls.TableType.financePlan
		'
		'pnlUebersucht
		'
		Me.pnlUebersucht.BackColor = System.Drawing.Color.White
		Me.pnlUebersucht.CheckResult = Nothing
		Me.pnlUebersucht.Location = New System.Drawing.Point(3, 3)
		Me.pnlUebersucht.Name = "pnlUebersucht"
		Me.pnlUebersucht.OverviewType = Galnelio.Wirtschaftlichkeit.Controls.OverviewType.Long_PV
		Me.pnlUebersucht.PlantSize = New Decimal(New Integer() {0, 0, 0, 0})
		Me.pnlUebersucht.Project = Nothing
		Me.pnlUebersucht.TabIndex = 5
		'
		'panScroller
		'
		Me.panScroller.AutoScroll = True
		Me.panScroller.Location = New System.Drawing.Point(0, 0)
		Me.panScroller.Name = "panScroller"
		Me.panScroller.Size = New System.Drawing.Size(645, 643)
		Me.panScroller.TabIndex = 4
		'
		'comboAnsicht
		'
		Me.comboAnsicht.Backcolor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(242, Byte), Integer), CType(CType(236, Byte), Integer))
		Me.comboAnsicht.BackColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(242, Byte), Integer), CType(CType(236, Byte), Integer))
		Me.comboAnsicht.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me.comboAnsicht.FormattingEnabled = True
		Me.comboAnsicht.Location = New System.Drawing.Point(3, 3)
		Me.comboAnsicht.Name = "comboAnsicht"
		Me.comboAnsicht.Size = New System.Drawing.Size(178, 21)
		Me.comboAnsicht.TabIndex = 2
		'
		'UserWirtschaftlichkeitsAnalyse
		'
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
		Me.Controls.Add(Me.comboAnsicht)
		Me.Controls.Add(Me.grpWirtschaftlichkeitsbetrachtung)
		Me.Name = "UserWirtschaftlichkeitsAnalyse"
		Me.Size = New System.Drawing.Size(645, 643)
		Me.TextKey = "UserWirtschaftlichkeitsAnalyse"
		Me.grpWirtschaftlichkeitsbetrachtung.ResumeLayout(False)
		Me.ResumeLayout(False)

	End Sub
	Friend WithEvents grpWirtschaftlichkeitsbetrachtung As Galnelio.Controls.GroupBoxLanguage
    Friend WithEvents pnlDiagram As Galnelio.Wirtschaftlichkeit.Controls.DiagramControl
    Friend WithEvents pnlTabelle As Galnelio.Wirtschaftlichkeit.Controls.TableControl
    Friend WithEvents panScroller As System.Windows.Forms.Panel
    Friend WithEvents pnlUebersucht As Galnelio.Wirtschaftlichkeit.Controls.OverviewControl
    Friend WithEvents comboAnsicht As Galnelio.Controls.ComboBoxLanguage
End Class
End Namespace
