' Holds the values the designer of the roof drawing view sets on the roof control, with Color and
' Point coming from System.Drawing. Every property except ColorDach is an auto-property with no
' checks, and each starts at its type's default (False, 0, an empty Color or Point, Nothing) until
' it is assigned.
Imports System.Drawing

''' <summary>
''' Die Werte, die der Designer der Dachzeichnungs-Ansicht (GUI.PVGenerator.UserDachZeichnung) auf
''' dem Dach setzt; sie werden gehalten, wie gesetzt. ColorDach ist die Dachfarbe (ColorRoof).
''' </summary>
Partial Public Class UserRoofComplete

    Public Property AutoZoom As Boolean

    Public Property Azimut As Integer

    Public Property ColorAuswahl As Color

    ''' <summary>
    ''' Has no storage of its own: get and set go straight to ColorRoof, so a colour set under
    ''' either name is the one the other returns.
    ''' </summary>
    Public Property ColorDach As Color
        Get
            Return Me.ColorRoof
        End Get
        Set(ByVal value As Color)
            Me.ColorRoof = value
        End Set
    End Property

    Public Property ColorFehler As Color

    Public Property ColorFehlerModul As Color

    Public Property ColorFehlerStoerObjekt As Color

    Public Property ColorMarkierung As Color

    Public Property ColorModulNichtOK As Color

    Public Property ColorUeberlappung As Color

    Public Property DachmasseAnzeigen As Boolean

    Public Property GridAbstand As Integer

    Public Property _LetzteModulAusrichtung As Integer

    Public Property UserOrigin As Point

    Public Property TrapezblechRichtungID As Integer

    Public Property TrapezblechRichtungImUhrzeigersinn As Boolean

    Public Property VisibleButtons As Object

    Public Property WartungsgangAnzeigen As Boolean

    Public Property WatermarkAnzeigen As Boolean

End Class
