Imports System.Drawing

''' <summary>
''' Farben, mit denen der Wechselrichterfilter (UserFilterWechselrichter.setColor) seine
''' Felder einfärbt: Hintergrund und Schrift.
''' </summary>
Public NotInheritable Class Farben

    Public Shared ReadOnly Hintergrundfarbe As Color = SystemColors.Control

    Public Shared ReadOnly Schriftfarbe As Color = SystemColors.ControlText

    ''' <summary>Die Farbe fehlerhafter Eingaben (das Rot, mit dem die Dachzeichnung Fehler zeigt, UserDachZeichnung.ColorFehler).</summary>
    Public Shared ReadOnly Fehler As Color = Color.FromArgb(227, 0, 0)

End Class
