' Nested helper classes of the roof panel each hold one reference value (a rail, or a bottom
' position with a tolerance) and expose a one-argument Boolean test, usable as a search predicate
' over modules, rails or rafter points. The copy constructors take the reference from another
' instance and leave it Nothing when given Nothing, so the field must be set before a test runs.
Option Strict Off
Option Explicit On

Imports System.Drawing.Drawing2D
Imports System.Drawing.Printing
Imports Galnelio.Verschattung

Partial Public Class RoofElemente
    Inherits System.Windows.Forms.Panel
    Implements Sprache.IControlMultiLanguage 'Autoèbersetzung
    
    Partial Friend Class b

        Public an As Single
        Public ao As Single

        Public Function [at](x As Controls.PVModul) As Boolean
            ' Inclusive tolerance: with an = 100 and ao = 2, modules whose bottom lies from 98 to
            ' 102 match.
            Return Math.Abs(x.Bottom_cm - an) <= ao
        End Function

    End Class

    Friend Class c

        Public au As Controls.Rail

        Public Sub New(other As c)
            If other IsNot Nothing Then
                au = other.au
            End If
        End Sub

        Public Function [av](rail As Controls.Rail) As Boolean
            ' The rails overlap only when both their vertical and horizontal extents intersect;
            ' the comparisons are strict, so a rail that just touches an edge of au is rejected.
            Return If(
            rail.Bottom_cm > au.Top_cm AndAlso rail.Top_cm < au.Bottom_cm AndAlso au.Right_cm > rail.Left_cm AndAlso
            au.Left_cm < rail.Right_cm,
            True, False
            )
        End Function

    End Class

    Friend Class d

        Public aw As Controls.Rail

        Public Sub New(other As d)
            If other IsNot Nothing Then
                aw = other.aw
            End If
        End Sub

        Public Function [ax](point As Controls.RafterPoint) As Boolean
            ' Within 10 cm, strictly, of the rail's left edge and overlapping it vertically; for
            ' example, left edges at 5 and 12 differ by 7 and match.
            Return If(
            Math.Abs(point.Left_cm - aw.Left_cm) < 10.0 AndAlso point.Bottom_cm > aw.Top_cm AndAlso point.Top_cm < aw.Bottom_cm,
            True, False
            )
        End Function

    End Class

    Friend Class f

        Public ay As Controls.Rail

        Public Sub New(other As f)
            If other IsNot Nothing Then
                ay = other.ay
            End If
        End Sub

        Public Function [az](rail As Controls.Rail) As Boolean
            ' The same strict rectangle overlap as in c, with the operands in the other order.
            Return If(
            rail.Right_cm > ay.Left_cm AndAlso rail.Left_cm < ay.Right_cm AndAlso ay.Bottom_cm > rail.Top_cm AndAlso ay.Top_cm < rail.Bottom_cm,
            True, False
            )
        End Function

    End Class

    Friend Class h

        Public ba As Controls.Rail

        Public Sub New(other As h)
            If other IsNot Nothing Then
                ba = other.ba
            End If
        End Sub

        Public Function [bb](point As Controls.RafterPoint) As Boolean
            ' Horizontal counterpart of d: top edges within 10 cm and the horizontal extents
            ' overlapping.
            Return If(
            Math.Abs(point.Top_cm - ba.Top_cm) < 10.0 AndAlso point.Right_cm > ba.Left_cm AndAlso point.Left_cm < ba.Right_cm,
            True, False
            )
        End Function

    End Class

    Partial Friend Class i

        Public bc As Controls.Rail

        Public Sub New(other As i)
            If other IsNot Nothing Then
                bc = other.bc
            End If
        End Sub

        Public Function [bd](point As Controls.RafterPoint) As Boolean
            Return If(
            Math.Abs(point.Top_cm - bc.Top_cm) < 10.0 AndAlso point.Right_cm > bc.Left_cm AndAlso point.Left_cm < bc.Right_cm,
            True, False
            )
        End Function

        ''' <summary>
        ''' Against the same rail, bd does the top-edge test and this does the left-edge test, so
        ''' one instance serves both directions.
        ''' </summary>
        Public Function [be](point As Controls.RafterPoint) As Boolean
            Return If(
            Math.Abs(point.Left_cm - bc.Left_cm) < 10.0 AndAlso point.Bottom_cm > bc.Top_cm AndAlso point.Top_cm < bc.Bottom_cm,
            True, False
            )
        End Function

    End Class

End Class
