<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class UserWirtschaftlichkeitAusgabe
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
        Me.UserWirtschaftlichkeitAusgabeKennzahlen1 = New GUI.Service.UserWirtschaftlichkeitAusgabeKennzahlen
        Me.UserWirtschaftlichkeitAusgabePVAnalangenEckdaten1 = New GUI.Service.UserWirtschaftlichkeitAusgabePVAnalangenEckdaten
        Me.UserWirtschaftlichkeitAusgabeInvesttitionskosten1 = New GUI.Service.UserWirtschaftlichkeitAusgabeInvesttitionskosten
        Me.UserWirtschaftlichkeitAusgabeBetriebskosten1 = New GUI.Service.UserWirtschaftlichkeitAusgabeBetriebskosten
        Me.StatusStrip_1 = New StatusStrip_(Me.components)
        Me.UserWirtschaftlichkeitAusgabeFinanzierung1 = New GUI.Service.UserWirtschaftlichkeitAusgabeFinanzierung
        Me.SuspendLayout()
        '
        'UserWirtschaftlichkeitAusgabeKennzahlen1
        '
        Me.UserWirtschaftlichkeitAusgabeKennzahlen1.AllowDrop = True
        Me.UserWirtschaftlichkeitAusgabeKennzahlen1.Location = New System.Drawing.Point(0, 0)
        Me.UserWirtschaftlichkeitAusgabeKennzahlen1.Name = "UserWirtschaftlichkeitAusgabeKennzahlen1"
        Me.UserWirtschaftlichkeitAusgabeKennzahlen1.Size = New System.Drawing.Size(450, 160)
        Me.UserWirtschaftlichkeitAusgabeKennzahlen1.TabIndex = 0
        Me.UserWirtschaftlichkeitAusgabeKennzahlen1.TextKey = Nothing
        '
        'UserWirtschaftlichkeitAusgabePVAnalangenEckdaten1
        '
        Me.UserWirtschaftlichkeitAusgabePVAnalangenEckdaten1.AllowDrop = True
        Me.UserWirtschaftlichkeitAusgabePVAnalangenEckdaten1.Location = New System.Drawing.Point(0, 166)
        Me.UserWirtschaftlichkeitAusgabePVAnalangenEckdaten1.Name = "UserWirtschaftlichkeitAusgabePVAnalangenEckdaten1"
        Me.UserWirtschaftlichkeitAusgabePVAnalangenEckdaten1.Size = New System.Drawing.Size(450, 340)
        Me.UserWirtschaftlichkeitAusgabePVAnalangenEckdaten1.TabIndex = 1
        Me.UserWirtschaftlichkeitAusgabePVAnalangenEckdaten1.TextKey = Nothing
        '
        'UserWirtschaftlichkeitAusgabeInvesttitionskosten1
        '
        Me.UserWirtschaftlichkeitAusgabeInvesttitionskosten1.AllowDrop = True
        Me.UserWirtschaftlichkeitAusgabeInvesttitionskosten1.Location = New System.Drawing.Point(481, 0)
        Me.UserWirtschaftlichkeitAusgabeInvesttitionskosten1.Name = "UserWirtschaftlichkeitAusgabeInvesttitionskosten1"
        Me.UserWirtschaftlichkeitAusgabeInvesttitionskosten1.Size = New System.Drawing.Size(460, 71)
        Me.UserWirtschaftlichkeitAusgabeInvesttitionskosten1.TabIndex = 4
        Me.UserWirtschaftlichkeitAusgabeInvesttitionskosten1.TextKey = Nothing
        '
        'UserWirtschaftlichkeitAusgabeBetriebskosten1
        '
        Me.UserWirtschaftlichkeitAusgabeBetriebskosten1.AllowDrop = True
        Me.UserWirtschaftlichkeitAusgabeBetriebskosten1.Location = New System.Drawing.Point(481, 86)
        Me.UserWirtschaftlichkeitAusgabeBetriebskosten1.Name = "UserWirtschaftlichkeitAusgabeBetriebskosten1"
        Me.UserWirtschaftlichkeitAusgabeBetriebskosten1.Size = New System.Drawing.Size(460, 160)
        Me.UserWirtschaftlichkeitAusgabeBetriebskosten1.TabIndex = 5
        Me.UserWirtschaftlichkeitAusgabeBetriebskosten1.TextKey = Nothing
        '
        'UserWirtschaftlichkeitAusgabeFinanzierung1
        '
        Me.UserWirtschaftlichkeitAusgabeFinanzierung1.AllowDrop = True
        Me.UserWirtschaftlichkeitAusgabeFinanzierung1.Location = New System.Drawing.Point(481, 262)
        Me.UserWirtschaftlichkeitAusgabeFinanzierung1.Name = "UserWirtschaftlichkeitAusgabeFinanzierung1"
        Me.UserWirtschaftlichkeitAusgabeFinanzierung1.Size = New System.Drawing.Size(460, 160)
        Me.UserWirtschaftlichkeitAusgabeFinanzierung1.TabIndex = 6
        Me.UserWirtschaftlichkeitAusgabeFinanzierung1.TextKey = Nothing
        '
        'UserWirtschaftlichkeitAusgabe
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.Controls.Add(Me.UserWirtschaftlichkeitAusgabeFinanzierung1)
        Me.Controls.Add(Me.UserWirtschaftlichkeitAusgabeBetriebskosten1)
        Me.Controls.Add(Me.UserWirtschaftlichkeitAusgabeInvesttitionskosten1)
        Me.Controls.Add(Me.UserWirtschaftlichkeitAusgabePVAnalangenEckdaten1)
        Me.Controls.Add(Me.UserWirtschaftlichkeitAusgabeKennzahlen1)
        Me.Name = "UserWirtschaftlichkeitAusgabe"
        Me.Size = New System.Drawing.Size(952, 644)
        Me.TextKey = Nothing
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents UserWirtschaftlichkeitAusgabeKennzahlen1 As GUI.Service.UserWirtschaftlichkeitAusgabeKennzahlen
    Friend WithEvents UserWirtschaftlichkeitAusgabePVAnalangenEckdaten1 As GUI.Service.UserWirtschaftlichkeitAusgabePVAnalangenEckdaten
    Friend WithEvents UserWirtschaftlichkeitAusgabeInvesttitionskosten1 As GUI.Service.UserWirtschaftlichkeitAusgabeInvesttitionskosten
    Friend WithEvents UserWirtschaftlichkeitAusgabeBetriebskosten1 As GUI.Service.UserWirtschaftlichkeitAusgabeBetriebskosten
    Friend WithEvents StatusStrip_1 As StatusStrip_
    Friend WithEvents UserWirtschaftlichkeitAusgabeFinanzierung1 As GUI.Service.UserWirtschaftlichkeitAusgabeFinanzierung

End Class
