<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmSettingsBillOfMaterialsExport
    Inherits FrmBase

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmSettingsBillOfMaterialsExport))
        Me.comboSpalte4 = New Galnelio.Controls.ComboBoxLanguage()
        Me.comboSpalte5 = New Galnelio.Controls.ComboBoxLanguage()
        Me.comboSpalte6 = New Galnelio.Controls.ComboBoxLanguage()
        Me.comboSpalte3 = New Galnelio.Controls.ComboBoxLanguage()
        Me.comboSpalte2 = New Galnelio.Controls.ComboBoxLanguage()
        Me.comboSpalte1 = New Galnelio.Controls.ComboBoxLanguage()
        Me.labValue7 = New Galnelio.Controls.LabelLanguage()
        Me.labValue8 = New Galnelio.Controls.LabelLanguage()
        Me.labValue4 = New Galnelio.Controls.LabelLanguage()
        Me.labValue5 = New Galnelio.Controls.LabelLanguage()
        Me.labValue6 = New Galnelio.Controls.LabelLanguage()
        Me.labValue3 = New Galnelio.Controls.LabelLanguage()
        Me.labValue2 = New Galnelio.Controls.LabelLanguage()
        Me.labValue1 = New Galnelio.Controls.LabelLanguage()
        Me.comboSeperator = New Galnelio.Controls.ComboBoxLanguage()
        Me.labProxyServer = New Galnelio.Controls.LabelLanguage()
        Me.SuspendLayout()
        '
        'buFrmBaseOk
        '
        Me.buFrmBaseOk.BackgroundImage = CType(resources.GetObject(""), System.Drawing.Image)
        Me.buFrmBaseOk.Location = New System.Drawing.Point(367, 182)
        Me.buFrmBaseOk.TabIndex = 9
        '
        'buFrmBaseClose
        '
        Me.buFrmBaseClose.BackgroundImage = CType(resources.GetObject(""), System.Drawing.Image)
        Me.buFrmBaseClose.Location = New System.Drawing.Point(478, 182)
        Me.buFrmBaseClose.TabIndex = 10
        '
        'buFrmBaseApply
        '
        Me.buFrmBaseApply.Location = New System.Drawing.Point(184, 281)
        '
        'comboSpalte4
        '
        Me.comboSpalte4.BackColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(242, Byte), Integer), CType(CType(236, Byte), Integer))
        Me.comboSpalte4.Backcolor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(242, Byte), Integer), CType(CType(236, Byte), Integer))
        Me.comboSpalte4.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.comboSpalte4.FormattingEnabled = True
        Me.comboSpalte4.Location = New System.Drawing.Point(426, 96)
        Me.comboSpalte4.Name = "comboSpalte4"
        Me.comboSpalte4.Size = New System.Drawing.Size(150, 23)
        Me.comboSpalte4.TabIndex = 4
        '
        'comboSpalte5
        '
        Me.comboSpalte5.BackColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(242, Byte), Integer), CType(CType(236, Byte), Integer))
        Me.comboSpalte5.Backcolor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(242, Byte), Integer), CType(CType(236, Byte), Integer))
        Me.comboSpalte5.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.comboSpalte5.FormattingEnabled = True
        Me.comboSpalte5.Location = New System.Drawing.Point(130, 124)
        Me.comboSpalte5.Margin = New System.Windows.Forms.Padding(10, 10, 0, 0)
        Me.comboSpalte5.Name = "comboSpalte5"
        Me.comboSpalte5.Size = New System.Drawing.Size(150, 23)
        Me.comboSpalte5.TabIndex = 5
        '
        'comboSpalte6
        '
        Me.comboSpalte6.BackColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(242, Byte), Integer), CType(CType(236, Byte), Integer))
        Me.comboSpalte6.Backcolor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(242, Byte), Integer), CType(CType(236, Byte), Integer))
        Me.comboSpalte6.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.comboSpalte6.FormattingEnabled = True
        Me.comboSpalte6.Location = New System.Drawing.Point(426, 124)
        Me.comboSpalte6.Name = "comboSpalte6"
        Me.comboSpalte6.Size = New System.Drawing.Size(150, 23)
        Me.comboSpalte6.TabIndex = 6
        '
        'comboSpalte3
        '
        Me.comboSpalte3.BackColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(242, Byte), Integer), CType(CType(236, Byte), Integer))
        Me.comboSpalte3.Backcolor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(242, Byte), Integer), CType(CType(236, Byte), Integer))
        Me.comboSpalte3.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.comboSpalte3.FormattingEnabled = True
        Me.comboSpalte3.Location = New System.Drawing.Point(130, 96)
        Me.comboSpalte3.Margin = New System.Windows.Forms.Padding(10, 10, 0, 0)
        Me.comboSpalte3.Name = "comboSpalte3"
        Me.comboSpalte3.Size = New System.Drawing.Size(150, 23)
        Me.comboSpalte3.TabIndex = 3
        '
        'comboSpalte2
        '
        Me.comboSpalte2.BackColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(242, Byte), Integer), CType(CType(236, Byte), Integer))
        Me.comboSpalte2.Backcolor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(242, Byte), Integer), CType(CType(236, Byte), Integer))
        Me.comboSpalte2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.comboSpalte2.FormattingEnabled = True
        Me.comboSpalte2.Location = New System.Drawing.Point(426, 68)
        Me.comboSpalte2.Name = "comboSpalte2"
        Me.comboSpalte2.Size = New System.Drawing.Size(150, 23)
        Me.comboSpalte2.TabIndex = 2
        '
        'comboSpalte1
        '
        Me.comboSpalte1.BackColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(242, Byte), Integer), CType(CType(236, Byte), Integer))
        Me.comboSpalte1.Backcolor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(242, Byte), Integer), CType(CType(236, Byte), Integer))
        Me.comboSpalte1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.comboSpalte1.FormattingEnabled = True
        Me.comboSpalte1.Location = New System.Drawing.Point(130, 68)
        Me.comboSpalte1.Margin = New System.Windows.Forms.Padding(10, 10, 0, 0)
        Me.comboSpalte1.Name = "comboSpalte1"
        Me.comboSpalte1.Size = New System.Drawing.Size(150, 23)
        Me.comboSpalte1.TabIndex = 1
        '
        'labValue7
        '
        Me.labValue7.BackColor = System.Drawing.Color.Transparent
        Me.labValue7.Location = New System.Drawing.Point(10, 154)
        Me.labValue7.Margin = New System.Windows.Forms.Padding(10, 10, 0, 0)
        Me.labValue7.Name = "labValue7"
        Me.labValue7.Size = New System.Drawing.Size(120, 23)
        Me.labValue7.TabIndex = 62
        Me.labValue7.Text = "COMMON_VALUE_7"
        Me.labValue7.TextKey = "COMMON_VALUE_7"
        '
        'labValue8
        '
        Me.labValue8.BackColor = System.Drawing.Color.Transparent
        Me.labValue8.Location = New System.Drawing.Point(305, 154)
        Me.labValue8.Margin = New System.Windows.Forms.Padding(20, 10, 0, 0)
        Me.labValue8.Name = "labValue8"
        Me.labValue8.Size = New System.Drawing.Size(120, 23)
        Me.labValue8.TabIndex = 63
        Me.labValue8.Text = "COMMON_VALUE_8"
        Me.labValue8.TextKey = "COMMON_VALUE_8"
        '
        'labValue4
        '
        Me.labValue4.BackColor = System.Drawing.Color.Transparent
        Me.labValue4.Location = New System.Drawing.Point(305, 96)
        Me.labValue4.Margin = New System.Windows.Forms.Padding(20, 10, 0, 0)
        Me.labValue4.Name = "labValue4"
        Me.labValue4.Size = New System.Drawing.Size(120, 23)
        Me.labValue4.TabIndex = 59
        Me.labValue4.Text = "COMMON_VALUE_4"
        Me.labValue4.TextKey = "COMMON_VALUE_4"
        '
        'labValue5
        '
        Me.labValue5.BackColor = System.Drawing.Color.Transparent
        Me.labValue5.Location = New System.Drawing.Point(10, 125)
        Me.labValue5.Margin = New System.Windows.Forms.Padding(10, 10, 0, 0)
        Me.labValue5.Name = "labValue5"
        Me.labValue5.Size = New System.Drawing.Size(120, 23)
        Me.labValue5.TabIndex = 60
        Me.labValue5.Text = "COMMON_VALUE_5"
        Me.labValue5.TextKey = "COMMON_VALUE_5"
        '
        'labValue6
        '
        Me.labValue6.BackColor = System.Drawing.Color.Transparent
        Me.labValue6.Location = New System.Drawing.Point(305, 124)
        Me.labValue6.Margin = New System.Windows.Forms.Padding(20, 10, 0, 0)
        Me.labValue6.Name = "labValue6"
        Me.labValue6.Size = New System.Drawing.Size(120, 23)
        Me.labValue6.TabIndex = 61
        Me.labValue6.Text = "COMMON_VALUE_6"
        Me.labValue6.TextKey = "COMMON_VALUE_6"
        '
        'labValue3
        '
        Me.labValue3.BackColor = System.Drawing.Color.Transparent
        Me.labValue3.Location = New System.Drawing.Point(10, 96)
        Me.labValue3.Margin = New System.Windows.Forms.Padding(10, 10, 0, 0)
        Me.labValue3.Name = "labValue3"
        Me.labValue3.Size = New System.Drawing.Size(120, 23)
        Me.labValue3.TabIndex = 58
        Me.labValue3.Text = "COMMON_VALUE_3"
        Me.labValue3.TextKey = "COMMON_VALUE_3"
        '
        'labValue2
        '
        Me.labValue2.BackColor = System.Drawing.Color.Transparent
        Me.labValue2.Location = New System.Drawing.Point(305, 68)
        Me.labValue2.Margin = New System.Windows.Forms.Padding(20, 10, 0, 0)
        Me.labValue2.Name = "labValue2"
        Me.labValue2.Size = New System.Drawing.Size(120, 23)
        Me.labValue2.TabIndex = 57
        Me.labValue2.Text = "COMMON_VALUE_2"
        Me.labValue2.TextKey = "COMMON_VALUE_2"
        '
        'labValue1
        '
        Me.labValue1.BackColor = System.Drawing.Color.Transparent
        Me.labValue1.Location = New System.Drawing.Point(10, 68)
        Me.labValue1.Margin = New System.Windows.Forms.Padding(10, 10, 0, 0)
        Me.labValue1.Name = "labValue1"
        Me.labValue1.Size = New System.Drawing.Size(120, 23)
        Me.labValue1.TabIndex = 56
        Me.labValue1.Text = "COMMON_VALUE_1"
        Me.labValue1.TextKey = "COMMON_VALUE_1"
        '
        'comboSeperator
        '
        Me.comboSeperator.BackColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(242, Byte), Integer), CType(CType(236, Byte), Integer))
        Me.comboSeperator.Backcolor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(242, Byte), Integer), CType(CType(236, Byte), Integer))
        Me.comboSeperator.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.comboSeperator.FormattingEnabled = True
        Me.comboSeperator.Location = New System.Drawing.Point(130, 40)
        Me.comboSeperator.Name = "comboSeperator"
        Me.comboSeperator.Size = New System.Drawing.Size(150, 23)
        Me.comboSeperator.TabIndex = 0
        '
        'labProxyServer
        '
        Me.labProxyServer.BackColor = System.Drawing.Color.Transparent
        Me.labProxyServer.Location = New System.Drawing.Point(10, 40)
        Me.labProxyServer.Name = "labProxyServer"
        Me.labProxyServer.Size = New System.Drawing.Size(120, 23)
        Me.labProxyServer.TabIndex = 54
        Me.labProxyServer.Text = "PRODUCT_EXPORT_BILL_OF_MATERIALS_SEPERATOR"
        Me.labProxyServer.TextKey = "PRODUCT_EXPORT_BILL_OF_MATERIALS_SEPERATOR"
        '
        'FrmSettingsBillOfMaterialsExport
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 15.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.ClientSize = New System.Drawing.Size(593, 215)
        Me.Controls.Add(Me.comboSpalte4)
        Me.Controls.Add(Me.comboSpalte5)
        Me.Controls.Add(Me.comboSpalte6)
        Me.Controls.Add(Me.comboSpalte3)
        Me.Controls.Add(Me.comboSpalte2)
        Me.Controls.Add(Me.comboSpalte1)
        Me.Controls.Add(Me.labValue7)
        Me.Controls.Add(Me.labValue8)
        Me.Controls.Add(Me.labValue4)
        Me.Controls.Add(Me.labValue5)
        Me.Controls.Add(Me.labValue6)
        Me.Controls.Add(Me.labValue3)
        Me.Controls.Add(Me.labValue2)
        Me.Controls.Add(Me.labValue1)
        Me.Controls.Add(Me.comboSeperator)
        Me.Controls.Add(Me.labProxyServer)
        Me.Name = "FrmSettingsBillOfMaterialsExport"
        Me.ShowOkButton = True
        Me.Controls.SetChildIndex(Me.buFrmBaseApply, 0)
        Me.Controls.SetChildIndex(Me.buFrmBaseOk, 0)
        Me.Controls.SetChildIndex(Me.buFrmBaseClose, 0)
        Me.Controls.SetChildIndex(Me.labProxyServer, 0)
        Me.Controls.SetChildIndex(Me.comboSeperator, 0)
        Me.Controls.SetChildIndex(Me.labValue1, 0)
        Me.Controls.SetChildIndex(Me.labValue2, 0)
        Me.Controls.SetChildIndex(Me.labValue3, 0)
        Me.Controls.SetChildIndex(Me.labValue6, 0)
        Me.Controls.SetChildIndex(Me.labValue5, 0)
        Me.Controls.SetChildIndex(Me.labValue4, 0)
        Me.Controls.SetChildIndex(Me.labValue8, 0)
        Me.Controls.SetChildIndex(Me.labValue7, 0)
        Me.Controls.SetChildIndex(Me.comboSpalte1, 0)
        Me.Controls.SetChildIndex(Me.comboSpalte2, 0)
        Me.Controls.SetChildIndex(Me.comboSpalte3, 0)
        Me.Controls.SetChildIndex(Me.comboSpalte6, 0)
        Me.Controls.SetChildIndex(Me.comboSpalte5, 0)
        Me.Controls.SetChildIndex(Me.comboSpalte4, 0)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents comboSpalte4 As Galnelio.Controls.ComboBoxLanguage
    Friend WithEvents comboSpalte5 As Galnelio.Controls.ComboBoxLanguage
    Friend WithEvents comboSpalte6 As Galnelio.Controls.ComboBoxLanguage
    Friend WithEvents comboSpalte3 As Galnelio.Controls.ComboBoxLanguage
    Friend WithEvents comboSpalte2 As Galnelio.Controls.ComboBoxLanguage
    Friend WithEvents comboSpalte1 As Galnelio.Controls.ComboBoxLanguage
    Friend WithEvents labValue7 As Galnelio.Controls.LabelLanguage
    Friend WithEvents labValue8 As Galnelio.Controls.LabelLanguage
    Friend WithEvents labValue4 As Galnelio.Controls.LabelLanguage
    Friend WithEvents labValue5 As Galnelio.Controls.LabelLanguage
    Friend WithEvents labValue6 As Galnelio.Controls.LabelLanguage
    Friend WithEvents labValue3 As Galnelio.Controls.LabelLanguage
    Friend WithEvents labValue2 As Galnelio.Controls.LabelLanguage
    Friend WithEvents labValue1 As Galnelio.Controls.LabelLanguage
    Friend WithEvents comboSeperator As Galnelio.Controls.ComboBoxLanguage
    Friend WithEvents labProxyServer As Galnelio.Controls.LabelLanguage
End Class
