Imports System.Drawing

''' <summary>
''' Farben, mit denen die Modulauswahl (UserAuswahlModul.init) ihre Gruppen, Felder und die
''' Trennlinie einfärbt.
''' </summary>
Public Module Farbschema

    Public ReadOnly Schrift As Color = SystemColors.ControlText

    Public ReadOnly Hintergrund As Color = SystemColors.Window

    Public ReadOnly HintergrundTitel As Color = SystemColors.Control

    Public ReadOnly HintergrundFormular As Color = SystemColors.Window

    Public ReadOnly Linie As Color = SystemColors.ControlDark

End Module
