''' <summary>
''' Designer-Teil: die Steuerelemente, die der Code dieser Oberfläche benutzt und die kein anderer Teil deklariert.
''' Wo ein Teil sie im InitializeComponent erzeugt, stehen sie hier nur deklariert; die übrigen entstehen mit dem Objekt.
''' </summary>
Partial Class UserGestellsystemCalnovia
    Friend WithEvents cBox_Befestigungsmittel As New Galnelio.Controls.ComboBox
    Friend WithEvents cBox_G2FSchraubschelle As New Galnelio.Controls.ComboBox
    Friend WithEvents cBox_Gestell_SchienenlaengenAuswahl As New Galnelio.Controls.ComboBox
    Friend WithEvents cBox_GestellDachhaken As New Galnelio.Controls.ComboBox
    Friend WithEvents cBox_Gestelldopplung As New Galnelio.Controls.ComboBox
    Friend WithEvents cBox_GestellHersteller As New Galnelio.Controls.ComboBox
    Friend WithEvents cBox_GestellInvertertraeger As New Galnelio.Controls.ComboBox
    Friend WithEvents cBox_Gestellsystem As New Galnelio.Controls.ComboBox
    Friend WithEvents cBox_Hakenvariante As New Galnelio.Controls.ComboBox
    Friend WithEvents cbox_Laengsverstaerkung_gestellnach_oben As New Galnelio.Controls.CheckBoxLanguage
    Friend WithEvents cBox_Modulklemmen As New Galnelio.Controls.ComboBox
    Friend WithEvents chk_DachhakenVorhanden As New Galnelio.Controls.CheckBoxLanguage
    Friend WithEvents chk_Rastermass As New Galnelio.Controls.CheckBoxLanguage
    Friend WithEvents chkModulneigungMatrix As New Galnelio.Controls.CheckBoxLanguage
    Friend WithEvents chkOhneSchienenverbinder As New Galnelio.Controls.CheckBoxLanguage
    Friend WithEvents chkSchraube As New Galnelio.Controls.CheckBoxLanguage
    Friend WithEvents cmbDachbefestigung As New Galnelio.Controls.ComboBox
    Friend WithEvents cmbBefestigungsmittel As New Galnelio.Controls.ComboBox
    Friend WithEvents cmbEindeckung As New Galnelio.Controls.ComboBox
    Friend WithEvents cmbGestellsystem As New Galnelio.Controls.ComboBox
    Friend WithEvents cmbHakenVariante As New Galnelio.Controls.ComboBox
    Friend WithEvents cmbKlemmsystem As New Galnelio.Controls.ComboBox
    Friend WithEvents cmbSchraube As New Galnelio.Controls.ComboBox
    Friend WithEvents cmbStuetze As New Galnelio.Controls.ComboBox
    Friend WithEvents cmbTraegerprofil As New Galnelio.Controls.ComboBox
    Friend WithEvents Montagezeit As New Galnelio.Controls.NumericUpDown
    Friend WithEvents uneAnstellwinkel As New Galnelio.Controls.NumericUpDown
    Friend WithEvents cmbHaken As New Galnelio.Controls.ComboBox
    Friend WithEvents cmbSchienenlaenge As New Galnelio.Controls.ComboBox
    Friend WithEvents cmbSchraubeAnschluss As New Galnelio.Controls.ComboBox
    Friend WithEvents comboGestellsystemTypUebergeordnet As New Galnelio.Controls.ComboBox
    Friend WithEvents lblHinweisStatik As New Galnelio.Controls.LabelLanguage
    Friend WithEvents lblHolzschrauben As New Galnelio.Controls.LabelLanguage
    Friend WithEvents lvAuslastungSchiene As New Galnelio.Controls.ListView
    Friend WithEvents lvBFM As New Galnelio.Controls.ListView
    Friend WithEvents pnlBild_Holzschrauben As New Galnelio.Controls.Panel
    Friend WithEvents pnlBild_TraegerProfilArt As New Galnelio.Controls.Panel
    Friend WithEvents pnlModulMittelklemmen As New Galnelio.Controls.Panel
    Friend WithEvents rb_AluGrid100_15Grad As New System.Windows.Forms.RadioButton
    Friend WithEvents rb_AluGrid100_SonstigerWinkel As New System.Windows.Forms.RadioButton
    Friend WithEvents rb_AluGrid_15Grad As New System.Windows.Forms.RadioButton
    Friend WithEvents rb_AluGrid_SonstigerWinkel As New System.Windows.Forms.RadioButton
    Friend WithEvents rbAluGrid10 As New System.Windows.Forms.RadioButton
    Friend WithEvents rbAluGrid100_10 As New System.Windows.Forms.RadioButton
    Friend WithEvents rbAluGrid100_15 As New System.Windows.Forms.RadioButton
    Friend WithEvents rbAluGrid15 As New System.Windows.Forms.RadioButton
    Friend WithEvents txtEndklemmenHoehe As New Galnelio.Controls.TextBox
    Friend WithEvents txtMittelklemmenHoehe As New Galnelio.Controls.TextBox

    ''' <summary>Die Form, in der die Oberfläche steht (FrmGestellsystem).</summary>
    Private ReadOnly Property Gestellsystem As Object
        Get
            Return Me.ParentForm
        End Get
    End Property
    Friend WithEvents klb_Dachhaken As New Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents klb_G2FSchraubschelle As New Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents klb_GestellSystem As New Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents klb_Montagezeit As New Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents klb_Schienenlaenge As New Galnelio.Controls.TextBoxDescValueUnitLanguage
End Class
