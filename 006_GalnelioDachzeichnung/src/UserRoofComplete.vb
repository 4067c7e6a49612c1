' Declares a Windows Forms user control that implements IControlMultiLanguage and holds one public
' RoofElemente field whose events it can handle.
Imports Galnelio.Helper.FlächenHelper
Imports System.Drawing.Drawing2D
Imports Galnelio.Verschattung
Imports Galnelio.Sprache
Imports Galnelio.Interface
Imports Galnelio.Helper.ProjectToOtherController
Imports Galnelio.Typ


Partial Public Class UserRoofComplete
    Inherits System.Windows.Forms.UserControl
    Implements IControlMultiLanguage

    ''' <summary>
    ''' WithEvents lets methods with a Handles clause on this field receive its events, and
    ''' reassigning it moves those handlers to the new object.
    ''' </summary>
    Public WithEvents RoofElemente1 As RoofElemente

End Class
