Imports System.Drawing

''' <summary>
''' Farben, mit denen der Wechselrichterfilter (UserFilterWechselrichter.setColor) seine
''' Felder einfärbt: Hintergrund und Schrift.
''' </summary>
Public NotInheritable Class Farben

    Public Shared ReadOnly Hintergrundfarbe As Color = SystemColors.Control

    Public Shared ReadOnly Schriftfarbe As Color = SystemColors.ControlText

End Class
