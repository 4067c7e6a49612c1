' Holds small shared helpers for printing the DC plan. Each helper takes its target as Object,
' casts it with DirectCast to the concrete type and forwards to a single member, so callers can
' pass untyped values. The drawing helpers hand their coordinates to the PrintEngine doPrint
' methods, and whether the brush argument is cast to Pen or to Brush selects the outline or the
' filled overload. A wrong runtime type raises InvalidCastException at the cast, and a Nothing
' target raises NullReferenceException on the member access.
Imports System.Drawing.Drawing2D
Imports System.Runtime.CompilerServices
Imports Galnelio.Druck
Imports Galnelio.Interface.Elektrik

Namespace Galnelio.PVscout

    Partial Public Class PrintRangeDCPlan
        Inherits PrintRange

        ''' <summary>
        ''' NoInlining keeps each helper as its own call frame, so the JIT does not fold the cast
        ''' and forward into the caller; every helper in this file carries the same attribute.
        ''' </summary>
        <MethodImpl(MethodImplOptions.NoInlining)>
        Friend Shared Function GetModulverteilerStrangSicherung(ByVal b As Object) As Boolean
            Return DirectCast(b, IModulverteiler).StrangSicherung
        End Function

        <MethodImpl(MethodImplOptions.NoInlining)>
        Friend Shared Function GetModulverteilerAnzahlEingaenge(ByVal b As Object) As Integer
            Return DirectCast(b, IModulverteiler).AnzahlEingaenge
        End Function

        ''' <summary>
        ''' With Object operands the subtraction is resolved at run time from the actual value
        ''' types, for example Integers 7 and 2 give 5, and operands without a matching operator
        ''' fail at run time.
        ''' </summary>
        <MethodImpl(MethodImplOptions.NoInlining)>
        Friend Shared Function SubtrahiereWerte(ByVal b As Object, ByVal c As Object) As Object
            Return b - c
        End Function

        ''' <summary>
        ''' Visual Basic / is floating-point division, so Integer operands 7 and 2 give the Double
        ''' 3.5, not 3.
        ''' </summary>
        <MethodImpl(MethodImplOptions.NoInlining)>
        Friend Shared Function DividiereWerte(ByVal b As Object, ByVal c As Object) As Object
            Return b / c
        End Function

        ''' <summary>
        ''' Returns the smaller count, for example 12 and 8 give 8, and equal inputs return that
        ''' value.
        ''' </summary>
        <MethodImpl(MethodImplOptions.NoInlining)>
        Friend Shared Function MinimumGanzzahl(ByVal b As Integer, ByVal c As Integer) As Integer
            Return Math.Min(b, c)
        End Function

        ''' <summary>
        ''' The cast target is the Freischalter type nested in Galnelio.Auslegung.Stufe, and its
        ''' Freischalter member is returned untyped, in a form that GetFreischalterAnzahlEingaenge
        ''' accepts.
        ''' </summary>
        <MethodImpl(MethodImplOptions.NoInlining)>
        Friend Shared Function GetStufeFreischalter(ByVal b As Object) As Object
            Return DirectCast(b, Galnelio.Auslegung.Stufe.Freischalter).Freischalter
        End Function

        <MethodImpl(MethodImplOptions.NoInlining)>
        Friend Shared Function GetFreischalterAnzahlEingaenge(ByVal b As Object) As Integer
            Return DirectCast(b, IFreischalter).AnzahlEingaenge
        End Function

        ''' <summary>
        ''' b must be a PrintRangeDCPlan, not just any PrintRange, because the call goes to that
        ''' class's own drawing method.
        ''' </summary>
        <MethodImpl(MethodImplOptions.NoInlining)>
        Friend Shared Sub RufeZeichnePVModul(ByVal b As Object, ByVal p_ZeichenInDasRechteck As RectangleF)
            DirectCast(b, PrintRangeDCPlan).zeichnePVModul(p_ZeichenInDasRechteck)
        End Sub

        <MethodImpl(MethodImplOptions.NoInlining)>
        Friend Shared Sub RufeZeichneLeitungabkuerzung(ByVal b As Object, ByVal p_pts As PointF, ByVal p_height As Single, ByVal p_width As Single)
            DirectCast(b, PrintRangeDCPlan).zeichneLeitungabkuerzung(p_pts, p_height, p_width)
        End Sub

        ''' <summary>
        ''' The four Singles go to doPrintLine in the same order, and casting c to Pen picks the pen
        ''' overload.
        ''' </summary>
        <MethodImpl(MethodImplOptions.NoInlining)>
        Friend Shared Sub DruckeLinie(ByVal b As Object, ByVal c As Object, ByVal e As Single, ByVal g As Single, ByVal h As Single, ByVal k As Single)
            DirectCast(b, PrintEngine).doPrintLine(DirectCast(c, Pen), e, g, h, k)
        End Sub

        <MethodImpl(MethodImplOptions.NoInlining)>
        Friend Shared Sub DruckeBogen(ByVal b As Object, ByVal c As Object, ByVal e As Single, ByVal g As Single, ByVal h As Single, ByVal k As Single, ByVal m As Single, ByVal o As Single)
            DirectCast(b, PrintEngine).doPrintArc(DirectCast(c, Pen), e, g, h, k, m, o)
        End Sub

        ''' <summary>
        ''' Returns the framework's shared black brush as Object, in a form DruckeGefuelltesRechteck
        ''' and the filled ellipse helpers accept.
        ''' </summary>
        <MethodImpl(MethodImplOptions.NoInlining)>
        Friend Shared Function GetSchwarzerPinsel() As Object
            Return Brushes.Black
        End Function

        <MethodImpl(MethodImplOptions.NoInlining)>
        Friend Shared Sub DruckeGefuelltesRechteck(ByVal b As Object, ByVal c As Object, ByVal e As RectangleF)
            DirectCast(b, PrintEngine).doPrintRectangle(DirectCast(c, Brush), e)
        End Sub

        ''' <summary>
        ''' Makes the same doPrintEllipse call as DruckeEllipseGefuellt, and only the Pen cast
        ''' differs, which selects the outline overload.
        ''' </summary>
        <MethodImpl(MethodImplOptions.NoInlining)>
        Friend Shared Sub DruckeEllipseUmriss(ByVal b As Object, ByVal c As Object, ByVal e As Single, ByVal g As Single, ByVal h As Single, ByVal k As Single)
            DirectCast(b, PrintEngine).doPrintEllipse(DirectCast(c, Pen), e, g, h, k)
        End Sub

        <MethodImpl(MethodImplOptions.NoInlining)>
        Friend Shared Sub DruckeEllipseGefuellt(ByVal b As Object, ByVal c As Object, ByVal e As Single, ByVal g As Single, ByVal h As Single, ByVal k As Single)
            DirectCast(b, PrintEngine).doPrintEllipse(DirectCast(c, Brush), e, g, h, k)
        End Sub

        ''' <summary>
        ''' c is zero-based, and a value below 0 or at or beyond the string length throws
        ''' IndexOutOfRangeException.
        ''' </summary>
        <MethodImpl(MethodImplOptions.NoInlining)>
        Friend Shared Function ZeichenAnPosition(ByVal b As Object, ByVal c As Integer) As Char
            Return DirectCast(b, String)(c)
        End Function

        <MethodImpl(MethodImplOptions.NoInlining)>
        Friend Shared Function ZeichenAlsText(ByVal b As Char) As Object
            ' CStr on a Char yields a one-character String, for example 'A' gives "A".
            Return CStr(b)
        End Function

        ''' <summary>
        ''' The height limit comes before the width limit, matching getFont's parameter order, and c
        ''' must be the text as a String.
        ''' </summary>
        <MethodImpl(MethodImplOptions.NoInlining)>
        Friend Shared Function RufeGetFont(ByVal b As Object, ByVal p_MaxHigth As Single, ByVal p_MaxWith As Single, ByVal c As Object) As Object
            Return DirectCast(b, PrintRangeDCPlan).getFont(p_MaxHigth, p_MaxWith, DirectCast(c, String))
        End Function

        ''' <summary>
        ''' Returns the size the PrintEngine measures for the text in the given font, as width and
        ''' height.
        ''' </summary>
        <MethodImpl(MethodImplOptions.NoInlining)>
        Friend Shared Function MesseText(ByVal b As Object, ByVal c As Object, ByVal e As Object) As SizeF
            Return DirectCast(b, PrintEngine).MeasureString(DirectCast(c, String), DirectCast(e, Font))
        End Function

        ''' <summary>
        ''' RectangleF variant of the ellipse helpers, where the ellipse fills the bounds of e.
        ''' </summary>
        <MethodImpl(MethodImplOptions.NoInlining)>
        Friend Shared Sub DruckeEllipseUmrissImRechteck(ByVal b As Object, ByVal c As Object, ByVal e As RectangleF)
            DirectCast(b, PrintEngine).doPrintEllipse(DirectCast(c, Pen), e)
        End Sub

        <MethodImpl(MethodImplOptions.NoInlining)>
        Friend Shared Sub DruckeEllipseGefuelltImRechteck(ByVal b As Object, ByVal c As Object, ByVal e As RectangleF)
            DirectCast(b, PrintEngine).doPrintEllipse(DirectCast(c, Brush), e)
        End Sub

        <MethodImpl(MethodImplOptions.NoInlining)>
        Friend Shared Sub DruckeKurve(ByVal b As Object, ByVal c As Object, ByVal e As Object)
            ' e must be a PointF array, which doPrintCurve draws with the given pen.
            DirectCast(b, PrintEngine).doPrintCurve(DirectCast(c, Pen), DirectCast(e, PointF()))
        End Sub

        <MethodImpl(MethodImplOptions.NoInlining)>
        Friend Shared Sub SetzeStrichart(ByVal b As Object, ByVal c As DashStyle)
            ' Changes the pen object itself, so later drawing with that pen uses the new dash
            ' style until it is set again.
            DirectCast(b, Pen).DashStyle = c
        End Sub

        <MethodImpl(MethodImplOptions.NoInlining)>
        Friend Shared Sub SetzeStrichversatz(ByVal b As Object, ByVal c As Single)
            DirectCast(b, Pen).DashOffset = c
        End Sub

        ''' <summary>
        ''' Values run 0 to 8, grouped by column (left, middle, right) with top, middle, bottom
        ''' inside each, so value = 3 × column + row; Zentriert is 1×3+1 = 4 and RechtsUnten is
        ''' 2×3+2 = 8.
        ''' </summary>
        Private Enum Alignment
            LinksOben
            LinksMitte
            LinksUnten
            MitteOben
            Zentriert
            MitteUnten
            RechtsOben
            RechtsMitte
            RechtsUnten
        End Enum

    End Class

End Namespace
