Namespace Galnelio

Partial Class UserGestellsystemCalnoviaAuslastung
    Inherits UserControl


    Friend WithEvents comboGestellsystemTyp As Controls.ComboBoxLanguage
    Friend WithEvents labGestellsystemTyp As Controls.LabelLanguage
    Friend WithEvents pCalnoviaKlemmsystem As Controls.Panel
    Friend WithEvents cbHolzschrauben As Controls.CheckBoxLanguage
    Friend WithEvents labHolzschrauben As Controls.LabelLanguage
    Friend WithEvents comboHolzschrauben As Controls.ComboBox
    Friend WithEvents cb4MeterSchiene As Controls.CheckBoxLanguage
    Friend WithEvents pbKlemme As Controls.PictureBox
    Friend WithEvents comboModulKlemmen As Controls.ComboBox
    Friend WithEvents labModulKlemmen As Controls.LabelLanguage
    Friend WithEvents lblRenrizaSchienenlaenge As Controls.LabelLanguage
    Friend WithEvents labMoeglicheBelegung As Controls.LabelLanguage
    Friend WithEvents pbGestellsystem As Controls.PictureBox
    Friend WithEvents userFixZKonfiguration As Galnelio.UserGestellsystemkonfigurationFixZ
    Friend WithEvents lblHinweisHolzschraube As Galnelio.Controls.LabelLanguage
    Friend WithEvents pAuslastungBfmSchiene As Galnelio.Controls.Panel
    Friend WithEvents pbBFM As Controls.PictureBox
    Friend WithEvents pbTraegerprofil As Galnelio.Controls.PictureBox
    Friend WithEvents comboHakenVariante As Galnelio.Controls.ComboBoxLanguage
    Friend WithEvents labBefestigungsmittel As Controls.LabelLanguage
    Friend WithEvents userRegisterkarten As Controls.Navigation.Registerkarten
    Friend WithEvents lvAuslastungSchieneMt As System.Windows.Forms.ListView
    Friend WithEvents lvAuslastungBFM As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents comboGewuenschteSchienenLaenge As Controls.ComboBox
    Friend WithEvents panDummyTop As Controls.Panel
End Class

End Namespace
