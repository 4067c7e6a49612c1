<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmProxyServer
    Inherits FrmBase

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    'HINWEIS: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmProxyServer))
        Me.cbProxyVerwenden = New Galnelio.Controls.CheckBoxLanguage
        Me.labProxyDescription = New Galnelio.Controls.LabelLanguage
        Me.tbProxyServer = New Galnelio.Controls.TextBoxDescValueUnitLanguage
        Me.tbProxyServerPort = New Galnelio.Controls.TextBoxDescValueUnitLanguage
        Me.tbProxyServerUser = New Galnelio.Controls.TextBoxDescValueUnitLanguage
        Me.tbProxyServerPasswort = New Galnelio.Controls.TextBoxDescValueUnitLanguage
        Me.SuspendLayout()
        '
        'buFrmBaseOk
        '
        Me.buFrmBaseOk.BackgroundImage = CType(resources.GetObject("buFrmBaseOk.BackgroundImage"), System.Drawing.Image)
        Me.buFrmBaseOk.Location = New System.Drawing.Point(126, 247)
        Me.buFrmBaseOk.TabIndex = 5
        '
        'buFrmBaseClose
        '
        Me.buFrmBaseClose.BackgroundImage = CType(resources.GetObject("buFrmBaseClose.BackgroundImage"), System.Drawing.Image)
        Me.buFrmBaseClose.Location = New System.Drawing.Point(237, 247)
        Me.buFrmBaseClose.TabIndex = 6
        '
        'buFrmBaseApply
        '
        Me.buFrmBaseApply.Location = New System.Drawing.Point(-108, 491)
        '
        'cbProxyVerwenden
        '
        Me.cbProxyVerwenden.Cursor = System.Windows.Forms.Cursors.Default
        Me.cbProxyVerwenden.Font = Style.Font.Allgemein.getDefaultLargeRegularFont()
        Me.cbProxyVerwenden.Location = New System.Drawing.Point(20, 35)
        Me.cbProxyVerwenden.Name = "cbProxyVerwenden"
        Me.cbProxyVerwenden.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.cbProxyVerwenden.Size = New System.Drawing.Size(174, 23)
        Me.cbProxyVerwenden.TabIndex = 0
        Me.cbProxyVerwenden.Text = "$KeyProxyServerVerwenden$"
        Me.cbProxyVerwenden.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.cbProxyVerwenden.TextImageRelation = System.Windows.Forms.TextImageRelation.TextBeforeImage
        Me.cbProxyVerwenden.TextKey = "$KeyProxyServerVerwenden$"
        Me.cbProxyVerwenden.UseVisualStyleBackColor = True
        '
        'labProxyDescription
        '
        Me.labProxyDescription.BackColor = System.Drawing.Color.Transparent
        Me.labProxyDescription.Font = Style.Font.Allgemein.getDefaultLargeRegularFont()
        Me.labProxyDescription.Location = New System.Drawing.Point(20, 134)
        Me.labProxyDescription.Name = "labProxyDescription"
        Me.labProxyDescription.Size = New System.Drawing.Size(313, 46)
        Me.labProxyDescription.TabIndex = 41
        Me.labProxyDescription.Text = ""
        Me.labProxyDescription.TextKey = ""
        '
        'tbProxyServer
        '
        Me.tbProxyServer.AllgemeineHoehe = 23
        Me.tbProxyServer.AllowDrop = True
        Me.tbProxyServer.Location = New System.Drawing.Point(20, 68)
        Me.tbProxyServer.MaxLength = 70
        Me.tbProxyServer.MaxValue = New Decimal(New Integer() {0, 0, 0, 0})
        Me.tbProxyServer.Name = "tbProxyServer"
        Me.tbProxyServer.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.tbProxyServer.Size = New System.Drawing.Size(310, 23)
        Me.tbProxyServer.TabIndex = 1
        Me.tbProxyServer.TextAlignment = System.Windows.Forms.HorizontalAlignment.Left
        Me.tbProxyServer.TextKey = Nothing
        Me.tbProxyServer.TextKeyDescription = "$HttpProxyServerDesc$"
        Me.tbProxyServer.TextKeyValue = ""
        Me.tbProxyServer.TextUnit = ""
        Me.tbProxyServer.WidthDescription = 150
        Me.tbProxyServer.WidthUnit = 0
        Me.tbProxyServer.WidthValue = 150
        '
        'tbProxyServerPort
        '
        Me.tbProxyServerPort.AllgemeineHoehe = 23
        Me.tbProxyServerPort.AllowDrop = True
        Me.tbProxyServerPort.FreeTextAlignment = True
        Me.tbProxyServerPort.Location = New System.Drawing.Point(20, 101)
        Me.tbProxyServerPort.MaxLength = 10
        Me.tbProxyServerPort.MaxValue = New Decimal(New Integer() {9999999, 0, 0, 0})
        Me.tbProxyServerPort.Name = "tbProxyServerPort"
        Me.tbProxyServerPort.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.tbProxyServerPort.Size = New System.Drawing.Size(310, 23)
        Me.tbProxyServerPort.TabIndex = 2
        Me.tbProxyServerPort.TextAlignment = System.Windows.Forms.HorizontalAlignment.Left
        Me.tbProxyServerPort.TextKey = Nothing
        Me.tbProxyServerPort.TextKeyDescription = "$HttpProxyServerPortDesc$"
        Me.tbProxyServerPort.TextKeyValue = ""
        Me.tbProxyServerPort.TextUnit = ""
        Me.tbProxyServerPort.ValueMaske = Galnelio.Globals.Enums.Maske.ZahlOhneNachkommaStellen
        Me.tbProxyServerPort.WidthDescription = 150
        Me.tbProxyServerPort.WidthUnit = 0
        Me.tbProxyServerPort.WidthValue = 150
        '
        'tbProxyServerUser
        '
        Me.tbProxyServerUser.AllgemeineHoehe = 23
        Me.tbProxyServerUser.AllowDrop = True
        Me.tbProxyServerUser.Location = New System.Drawing.Point(20, 184)
        Me.tbProxyServerUser.MaxLength = 30
        Me.tbProxyServerUser.Name = "tbProxyServerUser"
        Me.tbProxyServerUser.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.tbProxyServerUser.Size = New System.Drawing.Size(310, 23)
        Me.tbProxyServerUser.TabIndex = 3
        Me.tbProxyServerUser.TextAlignment = System.Windows.Forms.HorizontalAlignment.Left
        Me.tbProxyServerUser.TextKey = Nothing
        Me.tbProxyServerUser.TextKeyDescription = "$HttpServerUserDesc$"
        Me.tbProxyServerUser.TextKeyValue = ""
        Me.tbProxyServerUser.TextUnit = ""
        Me.tbProxyServerUser.WidthDescription = 150
        Me.tbProxyServerUser.WidthUnit = 0
        Me.tbProxyServerUser.WidthValue = 150
        '
        'tbProxyServerPasswort
        '
        Me.tbProxyServerPasswort.AllgemeineHoehe = 23
        Me.tbProxyServerPasswort.AllowDrop = True
        Me.tbProxyServerPasswort.Location = New System.Drawing.Point(20, 217)
        Me.tbProxyServerPasswort.MaxLength = 30
        Me.tbProxyServerPasswort.Name = "tbProxyServerPasswort"
        Me.tbProxyServerPasswort.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.tbProxyServerPasswort.Size = New System.Drawing.Size(310, 23)
        Me.tbProxyServerPasswort.TabIndex = 4
        Me.tbProxyServerPasswort.TextAlignment = System.Windows.Forms.HorizontalAlignment.Left
        Me.tbProxyServerPasswort.TextKey = Nothing
        Me.tbProxyServerPasswort.TextKeyDescription = "$HttpServerPasswortDesc$"
        Me.tbProxyServerPasswort.TextKeyValue = ""
        Me.tbProxyServerPasswort.TextUnit = ""
        Me.tbProxyServerPasswort.WidthDescription = 150
        Me.tbProxyServerPasswort.WidthUnit = 0
        Me.tbProxyServerPasswort.WidthValue = 150
        '
        'FrmProxyServer
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 15.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.ClientSize = New System.Drawing.Size(352, 280)
        Me.Controls.Add(Me.labProxyDescription)
        Me.Controls.Add(Me.cbProxyVerwenden)
        Me.Controls.Add(Me.tbProxyServer)
        Me.Controls.Add(Me.tbProxyServerPort)
        Me.Controls.Add(Me.tbProxyServerUser)
        Me.Controls.Add(Me.tbProxyServerPasswort)
        Me.Name = "FrmProxyServer"
        Me.ShowOkButton = True
        Me.Controls.SetChildIndex(Me.buFrmBaseApply, 0)
        Me.Controls.SetChildIndex(Me.buFrmBaseOk, 0)
        Me.Controls.SetChildIndex(Me.buFrmBaseClose, 0)
        Me.Controls.SetChildIndex(Me.tbProxyServerPasswort, 0)
        Me.Controls.SetChildIndex(Me.tbProxyServerUser, 0)
        Me.Controls.SetChildIndex(Me.tbProxyServerPort, 0)
        Me.Controls.SetChildIndex(Me.tbProxyServer, 0)
        Me.Controls.SetChildIndex(Me.cbProxyVerwenden, 0)
        Me.Controls.SetChildIndex(Me.labProxyDescription, 0)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents cbProxyVerwenden As Galnelio.Controls.CheckBoxLanguage
    Friend WithEvents labProxyDescription As Galnelio.Controls.LabelLanguage
    Friend WithEvents tbProxyServer As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents tbProxyServerPort As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents tbProxyServerUser As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents tbProxyServerPasswort As Galnelio.Controls.TextBoxDescValueUnitLanguage
End Class
