' Declares, for the diagram control, an error-code enumeration whose members carry German texts in
' Description attributes, and a mouse-up handler delegate.
Imports System.ComponentModel
Imports Galnelio.Language
Namespace Galnelio.Controls.Diagramm
Partial Public Class Diagramm
    Inherits System.Windows.Forms.UserControl
    Implements IControlMultiLanguage
    ''' <summary>
    ''' OK is the first member, so it has value zero and is the default of any unset Errors value.
    ''' </summary>
    Public Enum Errors
        <Description("Alles OK")> OK
        <Description("Text zu groß für Rechteck, Werte X-Achse")> TextZuGrossFuerRechteck_WerteXAchse
        <Description("Text zu groß für Rechteck, Werte Y1-Achse")> TextZuGrossFuerRechteck_WerteY1Achse
        <Description("Text zu groß für Rechteck, Werte Y2-Achse")> TextZuGrossFuerRechteck_WerteY2Achse
        <Description("Text zu groß für Die Legende")> TextZuGrossFuerDieLegende
        <Description("Transparenz zu hoch")> TransparenzZuHoch
        <Description("Wenn nur Marker gezeichnet werden soll dann muss MarkerVisible auf true sein")> MarkerNotDrawn
    End Enum
    ''' <summary>
    ''' Takes the same parameters as the standard MouseEventHandler: sender and mouse event data.
    ''' </summary>
    Public Delegate Sub MouseIsUpEventHandler(sender As Object, e As MouseEventArgs)
End Class
End Namespace
