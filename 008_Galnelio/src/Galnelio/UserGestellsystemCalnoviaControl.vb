' Declares the child controls of a user control that implements IUserGestellsystemTyp: combo
' boxes, labels, check boxes, picture boxes, a panel and a decimal up-down field. Each control is
' held in a Friend WithEvents field, so code in the same assembly can reach it and handle its
' events with Handles clauses.
Imports Galnelio.Controls

Namespace Galnelio

Partial Public Class UserGestellsystemCalnovia
    Inherits UserControl
    Implements IUserGestellsystemTyp


#Region " Controls "


    ''' <summary>
    ''' With WithEvents, assigning a new control to a field moves its Handles-bound handlers from
    ''' the old control to the new one.
    ''' </summary>
    Friend WithEvents comboGestellsystemTyp As ComboBoxLanguage
    Friend WithEvents labGestellsystemTyp As LabelLanguage
    ''' <summary>
    ''' The Panel here and the Label for the angle unit are the only fields typed directly from
    ''' System.Windows.Forms.
    ''' </summary>
    Friend WithEvents pCalnoviaKlemmsystem As System.Windows.Forms.Panel
    Friend WithEvents comboDacheindeckung As ComboBoxLanguage
    Friend WithEvents labDacheindeckung As LabelLanguage
    Friend WithEvents cbHolzschrauben As CheckBoxLanguage
    Friend WithEvents labHolzschrauben As LabelLanguage
    Friend WithEvents comboHolzschrauben As Controls.ComboBox
    Friend WithEvents labModulabstandVertikal_mm As LabelDescriptionValueUnitLanguage
    Friend WithEvents cb4MeterSchiene As CheckBoxLanguage
    Friend WithEvents labModulabstandHorizontal_mm As LabelDescriptionValueUnitLanguage
    Friend WithEvents pbKlemme As Controls.PictureBox
    Friend WithEvents comboModulKlemmen As Controls.ComboBox
    Friend WithEvents cbKlickTop As CheckBoxLanguage
    Friend WithEvents comboHakenVariante As ComboBoxLanguage
    Friend WithEvents labModulKlemmen As LabelLanguage
    Friend WithEvents labBefestigungsmittel As LabelLanguage
    Friend WithEvents pbTraegerprofil As Controls.PictureBox
    Friend WithEvents comboDachhaken As ComboBoxLanguage
    Friend WithEvents comboTraegerProfilArt As Controls.ComboBox
    Friend WithEvents labGestellsystemSchiene As LabelLanguage
    Friend WithEvents comboStuetzen As ComboBoxLanguage
    Friend WithEvents labAnstellwinkel_grad As LabelLanguage
    ''' <summary>
    ''' The angle value is read from this up-down, and its unit text comes from the separate plain
    ''' label declared next.
    ''' </summary>
    Friend WithEvents numAnstellwinkel_grad As NumericUpDownDecimal
    Friend WithEvents labAnstellwinkel_gradEinheit As System.Windows.Forms.Label
    Friend WithEvents cbMitAufliegen As CheckBoxLanguage
    Friend WithEvents comboGewuenschteSchienenLaenge As Controls.ComboBox
    Friend WithEvents lblRenrizaSchienenlaenge As LabelLanguage




#End Region

End Class

End Namespace
