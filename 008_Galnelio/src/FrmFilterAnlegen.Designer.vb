<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmFilterAnlegen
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmFilterAnlegen))
        radioVorhandenerFilter = New Galnelio.Controls.RadioButton.RadioButtonLanguage()
        radioNeuerFilter = New Galnelio.Controls.RadioButton.RadioButtonLanguage()
        labFilterNameWaehlen = New Galnelio.Controls.LabelLanguage()
        cmbFilterWaehlen = New Galnelio.Controls.ComboBoxLanguageSelfTranslatedClass()
        labFilterNameAnlegen = New Galnelio.Controls.LabelLanguage()
        txtNeuerFilterName = New Galnelio.Controls.TextBoxMaskedLanguage()
        SuspendLayout()
        ' 
        ' buFrmBaseOk
        ' 
        buFrmBaseOk.Location = New Point(437, 164)
        ' 
        ' buFrmBaseClose
        ' 
        buFrmBaseClose.BackgroundImage = CType(resources.GetObject("buFrmBaseClose.BackgroundImage"), System.Drawing.Image)
        buFrmBaseClose.Location = New Point(548, 164)
        ' 
        ' buFrmBaseApply
        ' 
        buFrmBaseApply.Location = New Point(307, 162)
        ' 
        ' radioVorhandenerFilter
        ' 
        radioVorhandenerFilter.Anchor = AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right
        radioVorhandenerFilter.Location = New Point(10, 36)
        radioVorhandenerFilter.Name = "radioVorhandenerFilter"
        radioVorhandenerFilter.Size = New Size(643, 23)
        radioVorhandenerFilter.TabIndex = 6
        radioVorhandenerFilter.Text = "vorhandenerfilter"
        radioVorhandenerFilter.TextKey = "vorhandenerfilter"
        radioVorhandenerFilter.UseVisualStyleBackColor = True
        ' 
        ' radioNeuerFilter
        ' 
        radioNeuerFilter.Anchor = AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right
        radioNeuerFilter.Checked = True
        radioNeuerFilter.Location = New Point(10, 100)
        radioNeuerFilter.Name = "radioNeuerFilter"
        radioNeuerFilter.Size = New Size(643, 23)
        radioNeuerFilter.TabIndex = 7
        radioNeuerFilter.TabStop = True
        radioNeuerFilter.Text = "Filter anlegen:"
        radioNeuerFilter.TextKey = "filteranlegen"
        radioNeuerFilter.UseVisualStyleBackColor = True
        ' 
        ' labFilterNameWaehlen
        ' 
        labFilterNameWaehlen.BackColor = Color.Transparent
        labFilterNameWaehlen.Enabled = False
        labFilterNameWaehlen.Font = Style.Font.Allgemein.getDefaultLargeRegularFont()
        labFilterNameWaehlen.Location = New Point(10, 62)
        labFilterNameWaehlen.Margin = New Padding(3, 4, 3, 4)
        labFilterNameWaehlen.Name = "labFilterNameWaehlen"
        labFilterNameWaehlen.Size = New Size(310, 23)
        labFilterNameWaehlen.TabIndex = 8
        labFilterNameWaehlen.Text = "Filtername wählen"
        labFilterNameWaehlen.TextKey = "filternamewaehlen"
        ' 
        ' cmbFilterWaehlen
        ' 
        cmbFilterWaehlen.BackColor = Color.FromArgb(CByte(241), CByte(242), CByte(236))
        cmbFilterWaehlen.Backcolor = Color.FromArgb(CByte(241), CByte(242), CByte(236))
        cmbFilterWaehlen.DropDownStyle = ComboBoxStyle.DropDownList
        cmbFilterWaehlen.DropDownWidth = 120
        cmbFilterWaehlen.Enabled = False
        cmbFilterWaehlen.Font = Style.Font.Allgemein.getDefaultLargeRegularFont()
        cmbFilterWaehlen.Location = New Point(339, 62)
        cmbFilterWaehlen.Margin = New Padding(3, 2, 3, 2)
        cmbFilterWaehlen.Name = "cmbFilterWaehlen"
        cmbFilterWaehlen.RightToLeft = RightToLeft.No
        cmbFilterWaehlen.Size = New Size(314, 23)
        cmbFilterWaehlen.Sorted = True
        cmbFilterWaehlen.TabIndex = 9
        ' 
        ' labFilterNameAnlegen
        ' 
        labFilterNameAnlegen.BackColor = Color.Transparent
        labFilterNameAnlegen.Font = Style.Font.Allgemein.getDefaultLargeRegularFont()
        labFilterNameAnlegen.Location = New Point(12, 126)
        labFilterNameAnlegen.Margin = New Padding(3, 4, 3, 4)
        labFilterNameAnlegen.Name = "labFilterNameAnlegen"
        labFilterNameAnlegen.Size = New Size(310, 23)
        labFilterNameAnlegen.TabIndex = 10
        labFilterNameAnlegen.Text = "Filtername anlegen:"
        labFilterNameAnlegen.TextKey = "filternameanlegen"
        ' 
        ' txtNeuerFilterName
        ' 
        txtNeuerFilterName.BackColor = Color.FromArgb(CByte(241), CByte(242), CByte(236))
        txtNeuerFilterName.Backcolor = Color.FromArgb(CByte(241), CByte(242), CByte(236))
        txtNeuerFilterName.ForeColor = Color.Black
        txtNeuerFilterName.Location = New Point(339, 126)
        txtNeuerFilterName.MaxValue = New Decimal(New Integer() {0, 0, 0, 0})
        txtNeuerFilterName.Name = "txtNeuerFilterName"
        txtNeuerFilterName.Size = New Size(312, 21)
        txtNeuerFilterName.TabIndex = 11
        txtNeuerFilterName.TextKey = ""
        txtNeuerFilterName.Value = New Decimal(New Integer() {0, 0, 0, 0})
        ' 
        ' FrmFilterAnlegen
        ' 
        AutoScaleDimensions = New SizeF(7.0F, 15.0F)
        AutoScaleMode = AutoScaleMode.None
        ClientSize = New Size(663, 197)
        Controls.Add(txtNeuerFilterName)
        Controls.Add(labFilterNameAnlegen)
        Controls.Add(cmbFilterWaehlen)
        Controls.Add(labFilterNameWaehlen)
        Controls.Add(radioNeuerFilter)
        Controls.Add(radioVorhandenerFilter)
        Name = "FrmFilterAnlegen"
        Title = ""
        Controls.SetChildIndex(buFrmBaseApply, 0)
        Controls.SetChildIndex(buFrmBaseOk, 0)
        Controls.SetChildIndex(buFrmBaseClose, 0)
        Controls.SetChildIndex(radioVorhandenerFilter, 0)
        Controls.SetChildIndex(radioNeuerFilter, 0)
        Controls.SetChildIndex(labFilterNameWaehlen, 0)
        Controls.SetChildIndex(cmbFilterWaehlen, 0)
        Controls.SetChildIndex(labFilterNameAnlegen, 0)
        Controls.SetChildIndex(txtNeuerFilterName, 0)
        ResumeLayout(False)
        PerformLayout()
    End Sub
    Friend WithEvents radioVorhandenerFilter As Galnelio.Controls.RadioButton.RadioButtonLanguage
    Friend WithEvents radioNeuerFilter As Galnelio.Controls.RadioButton.RadioButtonLanguage
    Friend WithEvents labFilterNameWaehlen As Galnelio.Controls.LabelLanguage
    Friend WithEvents cmbFilterWaehlen As Galnelio.Controls.ComboBoxLanguageSelfTranslatedClass
    Friend WithEvents labFilterNameAnlegen As Galnelio.Controls.LabelLanguage
    Friend WithEvents txtNeuerFilterName As Galnelio.Controls.TextBoxMaskedLanguage
End Class
