' Draws labels and markers on a roof drawing and locates module outlines by their lowest X and Y
' coordinates. Dimension texts start with a localized prefix and are drawn centred in a box,
' either rotated for vertical dimensions or placed flat for horizontal ones. Roof-hook points
' become filled circles whose brush depends on whether that hook is set. get_X_Pos and get_Y_Pos
' gather the distinct minima of all modules, and find_Modulpath maps a pair of such minima back to
' a module path.
Imports System
Imports System.Collections.Generic
Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports System.Drawing.Imaging
Imports System.Drawing.Printing
Imports System.Drawing.Text
Imports System.Windows.Forms

Imports Galnelio.Druck
Imports Galnelio.Sprache
Imports Galnelio.PVscout
Imports Galnelio.Dachzeichnung
Imports Galnelio.Artikel
Imports Galnelio.Typ
Imports Galnelio.Auslegung
Imports Galnelio.Berechnung
Imports Galnelio.Helper
Imports Galnelio.CAD
Imports Galnelio.Web
Imports Galnelio.Statik

Namespace Galnelio.PVscout
Partial Public Class PrintRangeDachzeichnung
    Inherits Galnelio.Druck.PrintRangeDachzeichnung

#Region "Methods"

    ''' <summary>
    ''' Moves the origin to (x, y) and turns it by -90 degrees so the text reads bottom to top; w is
    ''' therefore the extent along the vertical edge of the page.
    ''' </summary>
    Private Sub printBeschriftungSenkrecht(ByVal x As Single, ByVal y As Single, ByVal value As String, ByVal fontMasspfeil As Font, ByVal w As Integer, ByVal h As Integer, Optional ByVal p_TextZusatz As String = "")
        'Text vom Masspfeil ermitteln
        Me.PrintEngine.TranslateTransform(x, y)
        Me.PrintEngine.RotateTransform(-90) ' Grad 
        Me.PrintEngine.TextRectangle(String.Concat(Galnelio.Sprache.Sprache.getText(40454), value, p_TextZusatz), fontMasspfeil, Color.Black, New Rectangle(0, 0, w, h), Galnelio.Druck.PrintEngine.Alignment.MiddleCenter)
        ' Undoes the rotation before the translation, the reverse of how they were applied, so
        ' later drawing uses the original transform.
        Me.PrintEngine.RotateTransform(90)
        Me.PrintEngine.TranslateTransform(-x, -y)
    End Sub

    ''' <summary>
    ''' Needs no transform, because the rectangle sits directly at (x, y) in page coordinates.
    ''' </summary>
    Private Sub printBeschriftungWagrecht(ByVal x As Single, ByVal y As Single, ByVal value As String, ByVal fontMasspfeil As Font, ByVal w As Single, ByVal h As Single, Optional ByVal p_TextZusatz As String = "")
        Me.PrintEngine.TextRectangle(String.Concat(Galnelio.Sprache.Sprache.getText(40454), value, p_TextZusatz), fontMasspfeil, Color.Black, New RectangleF(x, y, w, h), Galnelio.Druck.PrintEngine.Alignment.MiddleCenter)
    End Sub

    Private Sub drucke_Dachzeichnung_Dachhakenraster(ByVal p_startPT As PointF, ByVal p_arrDachakenPunkte As PointF(), ByVal p_arrDachakenGesetzt As Boolean(), ByVal p_radius_mm As Single, ByVal p_SolidBrushFillDachhakenGesetzt As SolidBrush, ByVal p_SolidBrushFillDachhakenNichtGesetzt As SolidBrush, ByVal p_faktor As Single)
        Dim index As Integer
        If (p_arrDachakenPunkte IsNot Nothing) Then
            ' The points go through drucke_Dachzeichnung_convertPts with the start point and scale
            ' factor before the circles are built from them.
            drucke_Dachzeichnung_convertPts(p_startPT, p_faktor, p_arrDachakenPunkte)
            For index = 0 To p_arrDachakenPunkte.Length - 1 Step 1
                ' Builds a square centred on the point with side p_radius_mm, so the value acts as
                ' a diameter: point (10, 20) with 4 gives the rectangle (8, 18, 4, 4).
                Dim rect As New RectangleF(p_arrDachakenPunkte(index).X - p_radius_mm / 2.0F, p_arrDachakenPunkte(index).Y - p_radius_mm / 2.0F, p_radius_mm, p_radius_mm)
                ' The flags array is read with the same index, so it must be at least as long as
                ' the points array.
                If p_arrDachakenGesetzt(index) Then
                    Me.PrintEngine.doPrintEllipse(p_SolidBrushFillDachhakenGesetzt, rect)
                Else
                    Me.PrintEngine.doPrintEllipse(p_SolidBrushFillDachhakenNichtGesetzt, rect)
                End If
            Next
        End If
    End Sub

    Private Function erstelleAluGridRaster(ByVal p_DDZ As Global.PVscout.Dachzeichnung.DatenDachzeichnung, ByVal arrModule As GraphicsPath()) As Dictionary(Of Brush, List(Of GraphicsPath))
        Dim pinselAndPathListe As New Dictionary(Of Brush, List(Of GraphicsPath))

        Return pinselAndPathListe
    End Function

    ''' <summary>
    ''' Each value is added only once and in the order first seen; the check uses exact float
    ''' equality, so values that differ only slightly are both kept.
    ''' </summary>
    Private Function get_X_Pos(ByVal arrModule As GraphicsPath()) As List(Of Single)
        Dim lst_xpos As New List(Of Single)
        Dim xMin As Single
        For Each ModulPath As GraphicsPath In arrModule
            xMin = get_Min_X(ModulPath)
            If (Not (lst_xpos.Contains(xMin))) Then
                lst_xpos.Add(xMin)
            End If
        Next
        Return lst_xpos
    End Function

    Private Function get_Min_X(ByVal modulpath As GraphicsPath) As Single
        Dim xMin As Single
        Dim ptf As PointF
        Dim index As Integer
        Dim u As PointF()
        ' Starts at Single.MaxValue, so a path without points returns that value.
        xMin = Single.MaxValue
        u = modulpath.PathPoints
        For index = 0 To u.Length - 1
            ptf = u(index)
            If (xMin > ptf.X) Then
                xMin = ptf.X
            End If
        Next
        Return xMin
    End Function


    Private Function get_Y_Pos(ByVal arrModule As GraphicsPath()) As List(Of Single)
        Dim lst_ypos As New List(Of Single)
        Dim yMin As Single
        For Each ModulPath As GraphicsPath In arrModule
            yMin = get_Min_Y(ModulPath)
            If (Not (lst_ypos.Contains(yMin))) Then
                lst_ypos.Add(yMin)
            End If
        Next
        Return lst_ypos
    End Function

    Private Function get_Min_Y(ByVal modulpath As GraphicsPath) As Single
        Dim yMin As Single
        Dim ptf As PointF
        Dim index As Integer
        Dim u As PointF()
        yMin = Single.MaxValue
        u = modulpath.PathPoints
        For index = 0 To u.Length - 1
            ptf = u(index)
            If (yMin > ptf.Y) Then
                yMin = ptf.Y
            End If
        Next
        Return yMin
    End Function

    ''' <summary>
    ''' Compares exactly, so the values should come from get_Min_X and get_Min_Y on the same paths;
    ''' gives Nothing when no module matches.
    ''' </summary>
    Private Function find_Modulpath(ByVal p_X_min As Single, ByVal p_Y_min As Single, ByVal arrModule As GraphicsPath()) As GraphicsPath
        Dim gp_ret As GraphicsPath = Nothing
        Dim gp As GraphicsPath
        Dim y_min As Single
        For Each gp In arrModule
            ' Computes the X minimum only when Y already matches, and stops at the first module
            ' matching both.
            y_min = get_Min_Y(gp)
            If (p_Y_min = y_min) Then
                Dim X_min As Single = get_Min_X(gp)
                If (p_X_min = X_min) Then
                    gp_ret = gp
                    Exit For
                End If
            End If
        Next
        Return gp_ret
    End Function

#End Region

End Class
End Namespace
