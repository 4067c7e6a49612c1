Imports System.Drawing

''' <summary>
''' Farben, mit denen die Modulauswahl (UserAuswahlModul.init) ihre Gruppen, Felder und die
''' Trennlinie einfärbt.
''' </summary>
Public NotInheritable Class Farbschema

    Public Shared ReadOnly Schrift As Color = SystemColors.ControlText

    Public Shared ReadOnly Hintergrund As Color = SystemColors.Window

    Public Shared ReadOnly HintergrundTitel As Color = SystemColors.Control

    Public Shared ReadOnly HintergrundFormular As Color = SystemColors.Window

    Public Shared ReadOnly Linie As Color = SystemColors.ControlDark

End Class
