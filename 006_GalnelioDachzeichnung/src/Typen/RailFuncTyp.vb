Imports System.Drawing
Imports System.Drawing.Drawing2D

''' <summary>
''' Umrisse von Schienen entlang eines Moduls.
''' </summary>
Public Module RailFuncTyp
    ''' <summary>Rechteck der Schiene ab der Position des Moduls mit der gegebenen Groesse.</summary>
    Public Function getRailPath(ByVal p_Modul As Controls.PVModul, ByVal p_Groesse As SizeF) As GraphicsPath
        Return getRailPath(p_Modul, New PointF(p_Modul.Location.X, p_Modul.Location.Y), p_Groesse)
    End Function

    ''' <summary>Rechteck der Schiene an der gegebenen Position mit der gegebenen Groesse.</summary>
    Public Function getRailPath(ByVal p_Modul As Controls.PVModul, ByVal p_Position As PointF, ByVal p_Groesse As SizeF) As GraphicsPath
        Dim pfad As New GraphicsPath()
        pfad.AddRectangle(New RectangleF(p_Position, p_Groesse))
        Return pfad
    End Function
End Module
