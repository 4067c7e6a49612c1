''' <summary>
''' Designer-Teil: die Steuerelemente, die der Code dieser Oberfläche benutzt und die kein anderer Teil deklariert.
''' Wo ein Teil sie im InitializeComponent erzeugt, stehen sie hier nur deklariert; die übrigen entstehen mit dem Objekt.
''' </summary>
Partial Class UserGestellsystemVelterex
    Friend WithEvents ButtonWeiter As New Galnelio.Controls.ButtonLanguage
    Friend WithEvents cbAusfuehrung As New Galnelio.Controls.ComboBox
    Friend WithEvents cbBelegung As New Galnelio.Controls.ComboBox
    Friend WithEvents cbDachbefestigung As New Galnelio.Controls.ComboBox
    Friend WithEvents cbFarbeMetasole As New Galnelio.Controls.ComboBox
    Friend WithEvents cbFarbeVariosole As New Galnelio.Controls.ComboBox
    Friend WithEvents cbMaterialDachkonstruktion As New Galnelio.Controls.ComboBox
    Friend WithEvents cbProdukt As New Galnelio.Controls.ComboBox
    Friend WithEvents cbSchienenKlemmenTyp As New Galnelio.Controls.ComboBox
    Friend WithEvents cbSchienenlaenge As New Galnelio.Controls.ComboBox
    Friend WithEvents cbSchienenteilung As New Galnelio.Controls.ComboBox
    Friend WithEvents cbStandort_Topologie As New Galnelio.Controls.ComboBox
    Friend WithEvents cbStandort_Verfeinerung As New Galnelio.Controls.ComboBox
    Friend WithEvents cbTyp As New Galnelio.Controls.ComboBox
    Friend WithEvents cbWinkelTyp As New Galnelio.Controls.ComboBox
    Friend WithEvents chkDachbefestigung As New Galnelio.Controls.CheckBoxLanguage
    Friend WithEvents chkEinfuehrungsschiene As New Galnelio.Controls.CheckBoxLanguage
    Friend WithEvents chkKantenschutz As New Galnelio.Controls.CheckBoxLanguage
    Friend WithEvents chkStandort_Insellage As New Galnelio.Controls.CheckBoxLanguage
    Friend WithEvents chkVerstaerkungMetasole As New Galnelio.Controls.CheckBoxLanguage
    Friend WithEvents chkVerstaerkungVariosole As New Galnelio.Controls.CheckBoxLanguage
    Friend WithEvents ComboBoxTopologie As New Galnelio.Controls.ComboBox
    Friend WithEvents ComboBoxVerfeinerung As New Galnelio.Controls.ComboBox
    Friend WithEvents comboGestellfarbe As New Galnelio.Controls.ComboBox
    Friend WithEvents comboGestellsystemtyp As New Galnelio.Controls.ComboBox
    Friend WithEvents comboKreuzschienenlaenge As New Galnelio.Controls.ComboBox
    Friend WithEvents comboSchienenlaenge As New Galnelio.Controls.ComboBox
    Friend WithEvents LabelVerfeinerung As New Galnelio.Controls.LabelLanguage
    Friend WithEvents labInfoGestellfarbe As New Galnelio.Controls.LabelLanguage
    Friend WithEvents labKreuzschienenlaenge As New Galnelio.Controls.LabelLanguage
    Friend WithEvents lblTopographieHinweis As New Galnelio.Controls.LabelLanguage
    Friend WithEvents lblVorderkante As New Galnelio.Controls.LabelLanguage
    Friend WithEvents picTopographie1 As New Galnelio.Controls.PictureBox
    Friend WithEvents picTopographie2 As New Galnelio.Controls.PictureBox
    Friend WithEvents picTopographie3 As New Galnelio.Controls.PictureBox
    Friend WithEvents rbHorizontal As New System.Windows.Forms.RadioButton
    Friend WithEvents rbMetasole As New System.Windows.Forms.RadioButton
    Friend WithEvents tbStandort_Bemessungsschneelast_sAd As New Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents tbStandort_Dachneigung As New Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents tbStandort_Dachneigung_T3 As New Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents tbStandort_Gebaeudebreite As New Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents tbStandort_GeschlosseneSchneedecke_Welle As New Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents tbStandort_GeschlosseneSchneedecke_Welle_T3 As New Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents tbStandort_Hoehe As New Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents tbStandort_Hoehe_T3 As New Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents tbStandort_Staffelhoehe_hN As New Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents tbStandort_Staffelhoehe_hN_T3 As New Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents tbStandort_Staudruck_q As New Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents tbStandort_Traufhoehe As New Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents tbStandort_Traufhoehe_T3 As New Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents tbVelterexKennwort As New Galnelio.Controls.TextBox
    Friend WithEvents tbVelterexLoginName As New Galnelio.Controls.TextBox
    Friend WithEvents TextBoxLogin As New Galnelio.Controls.TextBox
    Friend WithEvents TextBoxPasswort As New Galnelio.Controls.TextBox
    Friend WithEvents txtTopographieBeiwertCe As New Galnelio.Controls.TextBox
    Friend WithEvents txtTopographieBeiwertCo As New Galnelio.Controls.TextBox
    Friend WithEvents txtTopographieBeiwertS As New Galnelio.Controls.TextBox
    Friend WithEvents txtTopographieGeschwindigkeitsdruck As New Galnelio.Controls.TextBox
    Friend WithEvents txtTopographieLaengeLe As New Galnelio.Controls.TextBox
    Friend WithEvents txtTopographieNeigung As New Galnelio.Controls.TextBox
    Friend WithEvents txtTopographieTurbulenz As New Galnelio.Controls.TextBox
    Friend WithEvents txtTopographieWindgeschwindigkeit As New Galnelio.Controls.TextBox
End Class
