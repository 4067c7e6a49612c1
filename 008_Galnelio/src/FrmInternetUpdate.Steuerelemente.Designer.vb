Partial Class FrmInternetUpdate
    Inherits FrmBase

    ' Die Steuerelemente, die InitializeComponent (FrmInternetUpdate.vb) anlegt und anordnet.
    Friend WithEvents cBwSearchUpdate As System.ComponentModel.BackgroundWorker
    Friend WithEvents cBwWriteBundle As System.ComponentModel.BackgroundWorker
    Friend WithEvents cLblLanguageProgramAvailable As Galnelio.Controls.LabelLanguage
    Friend WithEvents cLblProgramInstalled As Galnelio.Controls.Label
    Friend WithEvents cLblProgramAvailable As Galnelio.Controls.Label
    Friend WithEvents cLblLanguageProgramInstalled As Galnelio.Controls.LabelLanguage
    Friend WithEvents cPbProgram As System.Windows.Forms.ProgressBar
    Friend WithEvents cLblProgramPercent As Galnelio.Controls.Label
    Friend WithEvents cRTbExt As System.Windows.Forms.RichTextBox
    Friend WithEvents cChkSearchOnStart As Galnelio.Controls.CheckBoxLanguage
    Friend WithEvents cLblCatalogPercent As Galnelio.Controls.Label
    Friend WithEvents cPbCatalog As System.Windows.Forms.ProgressBar
    Friend WithEvents cGbProgram As System.Windows.Forms.GroupBox
    Friend WithEvents cChkProgram As Galnelio.Controls.CheckBoxLanguage
    Friend WithEvents cGbCatalog As System.Windows.Forms.GroupBox
    Friend WithEvents cLblCatalogVersion As Galnelio.Controls.Label
    Friend WithEvents cLblLanguageCatalog As Galnelio.Controls.LabelLanguage
    Friend WithEvents cChkCatalog As Galnelio.Controls.CheckBoxLanguage
    Friend WithEvents cLblLanguageInfo As Galnelio.Controls.LabelLanguage
    Friend WithEvents cGbExt As System.Windows.Forms.GroupBox
    Friend WithEvents cCmdStart As Galnelio.Controls.ButtonLanguage
    Friend WithEvents cGbBundle As System.Windows.Forms.GroupBox
    Friend WithEvents cLblBundlePercent As Galnelio.Controls.Label
    Friend WithEvents cLblLanguageBundle As Galnelio.Controls.LabelLanguage
    Friend WithEvents cPbBundle As System.Windows.Forms.ProgressBar
    Friend WithEvents cLblBundleVersion As Galnelio.Controls.Label
    Friend WithEvents cChkBundle As Galnelio.Controls.CheckBoxLanguage
    Friend WithEvents cBwWriteCat As System.ComponentModel.BackgroundWorker
    Friend WithEvents cBwWriteCat1 As System.ComponentModel.BackgroundWorker
    Friend WithEvents cChkRestart As Galnelio.Controls.CheckBoxLanguage

End Class
