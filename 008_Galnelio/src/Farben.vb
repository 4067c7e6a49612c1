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

    ' Die Farben, mit denen die Präsentation (GUI.Report.UserPraesentation.initFarben) ihre
    ' Felder einfärbt: Behälter in den Farben eines UserControls, Eingaben in denen eines
    ' Eingabefelds (die Windows-Standardfarben dieser Rollen).
    Public Shared ReadOnly FarbeDesUserControls As Color = SystemColors.Control

    Public Shared ReadOnly ForeColorDesUserControls As Color = SystemColors.ControlText

    Public Shared ReadOnly Farbe_Eingabe As Color = SystemColors.Window

    Public Shared ReadOnly ForeColorEingaben As Color = SystemColors.WindowText

    Public Shared ReadOnly FarbeDerBedienerfuehrung As Color = SystemColors.Control

End Class
