' Picks which of this panel's roof point controls serves as the roof's origin point and returns
' its index. For roof types other than flat roof and facade it takes the point with the greatest
' Y. Otherwise it takes a corner of the points' bounding box, chosen by the parent roof's slope
' angle. Positions are compared in millimetres, and 0 is the fallback index.
Imports Galnelio.Typ
Imports Galnelio.Interface
Imports Galnelio.Dachzeichnung.Controls
Imports Galnelio.Sprache
Partial Public Class RoofElemente
    Inherits System.Windows.Forms.Panel
    Implements IControlMultiLanguage


#Region "Felder"
#End Region

#Region "Eigenschaften"
#Region "Identifikation"
#End Region

#End Region

#Region "Methoden"
    ''' <summary>
    ''' Returns a zero-based index into RoofpointsControls; with an empty list every loop is skipped
    ''' and 0 comes back.
    ''' </summary>
    Public Function GetRealenUrsprungsDachPunktID() As Integer
        Dim index As Integer = 0

        If parentRoof.GetDachart <> Dachart.FLACHDACH AndAlso parentRoof.GetDachart <> Dachart.FASSADE Then
            Dim result As Integer = 0
            Dim lowestY As Single
            For i As Integer = 0 To RoofpointsControls.Count - 1
                ' The first point seeds the running maximum Y, which lowestY holds. Example: for
                ' (0,0), (400,300), (100,300), result becomes 1 at i=1, then 2 at i=2, because a
                ' tie on Y goes to the smaller X.
                If i = 0 Then
                    lowestY = RoofpointsControls.Item(0).positionInMM.Y
                ElseIf RoofpointsControls.Item(i).positionInMM.Y > lowestY Then
                    result = i
                    lowestY = RoofpointsControls.Item(i).positionInMM.Y
                ElseIf RoofpointsControls.Item(i).positionInMM.Y = lowestY Then
                    If RoofpointsControls.Item(i).positionInMM.X < RoofpointsControls.Item(result).positionInMM.X Then
                        result = i
                    End If
                End If
            Next
            Return result
        End If

        ' Starting each bound at the opposite extreme lets the first point set all four bounds of
        ' the box.
        Dim minX As Single = System.Single.MaxValue
        Dim maxX As Single = System.Single.MinValue
        Dim minY As Single = System.Single.MaxValue
        Dim maxY As Single = System.Single.MinValue

        For i As Integer = 0 To RoofpointsControls.Count - 1
            If RoofpointsControls.Item(i).positionInMM.X < minX Then
                minX = RoofpointsControls.Item(i).positionInMM.X
            End If
            If RoofpointsControls.Item(i).positionInMM.X > maxX Then
                maxX = RoofpointsControls.Item(i).positionInMM.X
            End If
            If RoofpointsControls.Item(i).positionInMM.Y < minY Then
                minY = RoofpointsControls.Item(i).positionInMM.Y
            End If
            If RoofpointsControls.Item(i).positionInMM.Y > maxY Then
                maxY = RoofpointsControls.Item(i).positionInMM.Y
            End If
        Next

        Dim angle As Single = parentRoof.GetNeigung
        ' Exact angles pick a box corner where both coordinates must match; the open ranges match
        ' one edge only and return the first point on it. Example with (0,0), (500,0), (500,300):
        ' angle 0 gives index 1 (maxX, minY), 45 gives 1 (first point with X 500), and 90 gives 2
        ' (maxX, maxY).
        If angle = 0 OrElse angle = 360 Then
            For i As Integer = 0 To RoofpointsControls.Count - 1
                If RoofpointsControls.Item(i).positionInMM.X = maxX AndAlso RoofpointsControls.Item(i).positionInMM.Y = minY Then
                    Return i
                End If
            Next
        ElseIf angle > 0 AndAlso angle < 90 Then
            For i As Integer = 0 To RoofpointsControls.Count - 1
                If RoofpointsControls.Item(i).positionInMM.X = maxX Then
                    Return i
                End If
            Next
        ElseIf angle = 90 Then
            For i As Integer = 0 To RoofpointsControls.Count - 1
                If RoofpointsControls.Item(i).positionInMM.X = maxX AndAlso RoofpointsControls.Item(i).positionInMM.Y = maxY Then
                    Return i
                End If
            Next
        ElseIf angle > 90 AndAlso angle < 180 Then
            For i As Integer = 0 To RoofpointsControls.Count - 1
                If RoofpointsControls.Item(i).positionInMM.Y = maxY Then
                    Return i
                End If
            Next
        ElseIf angle = 180 Then
            For i As Integer = 0 To RoofpointsControls.Count - 1
                If RoofpointsControls.Item(i).positionInMM.X = minX AndAlso RoofpointsControls.Item(i).positionInMM.Y = maxY Then
                    Return i
                End If
            Next
        ElseIf angle > 180 AndAlso angle < 270 Then
            For i As Integer = 0 To RoofpointsControls.Count - 1
                If RoofpointsControls.Item(i).positionInMM.X = minX Then
                    Return i
                End If
            Next
        ElseIf angle = 270 Then
            For i As Integer = 0 To RoofpointsControls.Count - 1
                If RoofpointsControls.Item(i).positionInMM.X = minX AndAlso RoofpointsControls.Item(i).positionInMM.Y = minY Then
                    Return i
                End If
            Next
        ElseIf angle > 270 AndAlso angle < 360 Then
            For i As Integer = 0 To RoofpointsControls.Count - 1
                If RoofpointsControls.Item(i).positionInMM.Y = minY Then
                    Return i
                End If
            Next
        Else
            ' Angles below 0 or above 360 end here.
            Return 0
        End If

        ' Reached when no point lies exactly on the chosen corner, for example at angle 0 with no
        ' point at both maxX and minY, so index stays 0.
        Return index
    End Function
#End Region

End Class
