' Declares the Friend WithEvents child controls of the partial UserStandort control: a
' UserStandortAuswahl selector, group boxes, description/value labels, picture panels, six
' RadioButtonPicture choices and a converter textbox, with no logic of its own here.
Imports Galnelio.Controls
Imports Galnelio.Typ
Imports Galnelio.Documents
Imports Galnelio.Documents.Interface
Imports Galnelio.Building
Imports Galnelio.Draw
Imports Galnelio.Drawing
Imports Galnelio.Sprache
Imports Galnelio.Paint.Interface
Imports Galnelio.Auslegung
Imports Galnelio.Einstrahlung
Imports Galnelio.Serialisation
Imports Galnelio.Draw.PDF
Imports Galnelio.Security
Imports Galnelio.Paint
Imports Galnelio.Einstrahlung.Begin
Imports Galnelio.Drawing.Enums
Imports Galnelio.Navigation
Imports Galnelio.TypeHelper
Imports Galnelio.Helper

Namespace Galnelio.Controls
Partial Public Class UserStandort
    Inherits Galnelio.UserControl
    Implements Galnelio.Navigation.IControlUserMainFrame, Galnelio.Controls.IReloadable

#Region "Fields"
#End Region

#Region "Constructor"
#End Region

#Region "Properties"

    ''' <summary>
    ''' WithEvents lets methods of this class handle these controls' events through Handles clauses,
    ''' and Friend makes each field reachable from any code in the same assembly.
    ''' </summary>
    Friend WithEvents UserStandortAuswahl1 As Galnelio.Controls.UserStandortAuswahl
    Friend WithEvents grpLocationAuswahl As Galnelio.Controls.GroupBoxLanguage
    Friend WithEvents labBreitengrad As Galnelio.Controls.LabelDescriptionValueUnitLanguage
    Friend WithEvents labLaengengrad As Galnelio.Controls.LabelDescriptionValueUnitLanguage
    Friend WithEvents grpStandortParameter As Galnelio.Controls.GroupBoxLanguage
    Friend WithEvents pEinstrahlungskarte As Galnelio.Controls.PanelWithPictureBox

    ''' <summary>
    ''' The six pGelaendeKategorie fields differ only in their number suffix and share the
    ''' RadioButtonPicture type.
    ''' </summary>
    Friend WithEvents pGelaendeKategorie1 As Galnelio.Controls.RadioButton.RadioButtonPicture
    Friend WithEvents pGelaendeKategorie2 As Galnelio.Controls.RadioButton.RadioButtonPicture
    Friend WithEvents pGelaendeKategorie3 As Galnelio.Controls.RadioButton.RadioButtonPicture
    Friend WithEvents pGelaendeKategorie4 As Galnelio.Controls.RadioButton.RadioButtonPicture
    Friend WithEvents pGelaendeKategorie5 As Galnelio.Controls.RadioButton.RadioButtonPicture
    Friend WithEvents pGelaendeKategorie6 As Galnelio.Controls.RadioButton.RadioButtonPicture
    ''' <summary>
    ''' Despite its lab prefix, labHNN is a TextboxDescValueUnitConverterLanguage, a textbox type
    ''' rather than the label types of its neighbours.
    ''' </summary>
    Friend WithEvents labHNN As Galnelio.Controls.TextboxDescValueUnitConverterLanguage
    Friend WithEvents labWindlastzoneTitel As Galnelio.Controls.LabelLanguage
    Friend WithEvents labKategorieTitel As Galnelio.Controls.LabelLanguage
    Friend WithEvents labSonnen As Galnelio.Controls.LabelDescriptionValueUnitLanguage
    ''' <summary>
    ''' These two map panels use the Language variant of PanelWithPictureBox, while
    ''' pEinstrahlungskarte uses the plain one.
    ''' </summary>
    Friend WithEvents pSchneelastzonenkarteDE As Galnelio.Controls.PanelWithPictureBoxLanguage
    Friend WithEvents pWindlastzonenkarteDE As Galnelio.Controls.PanelWithPictureBoxLanguage
#End Region

End Class
End Namespace
