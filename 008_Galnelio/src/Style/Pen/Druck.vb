' Supplies black print pens in fixed widths, solid, dotted or dashed. Each call builds a new Pen,
' which the caller owns and should dispose after drawing.
Imports System.Drawing.Drawing2D

Namespace Style.Pen
Public Class Druck
    ''' <summary>
    ''' The width is in the Graphics page units.
    ''' </summary>
    Public Shared Function getBlack05Solid() As System.Drawing.Pen
        Return New System.Drawing.Pen(System.Drawing.Color.Black, 0.5)
    End Function
    Public Shared Function getBlack01Solid() As System.Drawing.Pen
        Return New System.Drawing.Pen(System.Drawing.Color.Black, 0.1)
    End Function
    Public Shared Function getBlack025Solid() As System.Drawing.Pen
        Return New System.Drawing.Pen(System.Drawing.Color.Black, 0.25)
    End Function
    ''' <summary>
    ''' Same width as getBlack025Solid, drawn as dots.
    ''' </summary>
    Public Shared Function getBlack025Dotedt() As System.Drawing.Pen
        Dim p As New System.Drawing.Pen(System.Drawing.Color.Black, 0.25)
        p.DashStyle = Drawing2D.DashStyle.Dot

        Return p
    End Function
    Public Shared Function getBlack01Dash() As System.Drawing.Pen
        Dim p As New System.Drawing.Pen(System.Drawing.Color.Black, 0.1)
        p.DashStyle = Drawing2D.DashStyle.Dash

        Return p
    End Function
End Class
End Namespace
