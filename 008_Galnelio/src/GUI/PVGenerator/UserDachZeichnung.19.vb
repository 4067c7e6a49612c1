' Generates floor rails for flat-roof rack systems, one set per module row, each set at right
' angles to the rack rails. Each row's module outlines are merged into one path whose bounds drive
' placement. Cross rails are set first through setzteQuerschienen. Floor rails are then spaced no
' more than the maximum support distance apart across the row, snapping to supports found in the
' drawing's existing rail list. New rails are returned rather than added to the drawing, and each
' one increments the caller's support counter.
Imports Galnelio
Imports Galnelio.Dachzeichnung

Namespace GUI.PVGenerator
Partial Public Class UserDachZeichnung

#Region "Schienen"

#Region "Automatische Platzierung"

#Region "A.2.1 Ausrichtung Parallel"

#Region "A.2.1.2 Ausrichtung Parallel zum Dachrand"

#Region "A.2.1.2.1 Vertikal"

#Region "A.2.1.2.1.1 mit vertikalen Trägern (Flachdach)"

#Region "A.2.1.2.1.1.1 Bodenschienen ohne Langsschienen"

    ''' <summary>
    ''' Erzeugung von Schienen unter den Modulen für die eindimensionalen Gestellsysteme <br/>
    ''' Hier Methode 1 <br/>
    ''' Eine Schiene je Modulreihe <br/>
    ''' Ausgerichtet sind diese nicht in der gedrehten Montagerichtung, sondern stehen immer orthogonal zu den Schienen der Gestellsysteme
    ''' </summary>
    Public Function erzeugeBodenschienenFrei(ByVal p_DatenZ As Dachzeichnung.Data.Dachzeichnung, ByVal p_sortDicModulReihenNeu As SortedDictionary(Of String, List(Of Data.PVModul)), ByVal p_maxStuetzAbstand_mm As Decimal, ByVal p_BreiteSchiene_mm As Decimal, ByRef r_anzStuetzen As Integer) As List(Of Data.Rail)
        Dim dicNeueSchienen As New List(Of Data.Rail)
        Dim neueSchiene As New Dachzeichnung.Data.Rail
        Dim letzteNeuePos As Decimal
        Dim naechsteStuetzPos As Decimal

        ' Rows are handled in the sorted dictionary's key order, and each row gets its own path
        ' and spacing state.
        For Each liste As List(Of Data.PVModul) In p_sortDicModulReihenNeu.Values


            Dim hilfsPfad As New Drawing2D.GraphicsPath(Drawing2D.FillMode.Alternate)
            Dim modul As Data.PVModul = Nothing

            For Each tmpModul As Data.PVModul In liste
                hilfsPfad.AddPath(tmpModul.GetGraphicsPath_mm, True)
                ' The row's first module supplies the orientation used for the rail length and is
                ' passed to setzteQuerschienen.
                If modul Is Nothing Then
                    modul = tmpModul
                End If
            Next

            ' Rows whose merged outline has both zero width and zero height get no rails.
            If hilfsPfad.GetBounds.Width <> 0 OrElse hilfsPfad.GetBounds.Height <> 0 Then
                setzteQuerschienen(p_DatenZ, modul, hilfsPfad, True)


                Dim xPos_mm As Decimal = hilfsPfad.GetBounds.Left

                naechsteStuetzPos = getNaechsteStuetzePosVonBreitestenMFabReferenzePos_mm(p_DatenZ.ListeSchienen, New PointF(xPos_mm, hilfsPfad.GetBounds.Y), p_maxStuetzAbstand_mm, 0D)

                ' The start snaps to an existing support lying within a fifth of the maximum
                ' distance from the left edge; otherwise it is inset by that fifth, e.g. left 0
                ' and maximum 1200 start at 240.
                If naechsteStuetzPos > 0 AndAlso naechsteStuetzPos - xPos_mm < (p_maxStuetzAbstand_mm / 5) Then
                    xPos_mm = naechsteStuetzPos
                Else
                    xPos_mm = xPos_mm + p_maxStuetzAbstand_mm / 5
                End If


                neueSchiene = New Dachzeichnung.Data.Rail
                ' Rail length is the effective module height in metres for the first module's
                ' orientation, scaled to millimetres.
                Dim sizeSchiene_mm As New SizeF(p_BreiteSchiene_mm, p_DatenZ.Gestellsystem.ModulAbmessungEffektiv_m(modul.Hochkant).Height * 1000)

                letzteNeuePos = 0

                ' Step and upper bound are evaluated once. With left 0, right 5000, maximum 1200
                ' and no supports found, rails land at 240, 1440, 2640 and 3840.
                For x As Decimal = xPos_mm To hilfsPfad.GetBounds.Right Step p_maxStuetzAbstand_mm

                    Dim ecke As New PointF(x, hilfsPfad.GetBounds.Top)
                    neueSchiene = New Dachzeichnung.Data.Rail
                    neueSchiene.ID = dicNeueSchienen.Count + p_DatenZ.ListeSchienen.Count - 1
                    neueSchiene.ListeEckpunkteVonLinksUnten_m = getEckpunkteDachParalell_m(ecke, sizeSchiene_mm)
                    neueSchiene.ModulfeldIDList = New List(Of Integer)
                    neueSchiene.Name = "Schiene" & neueSchiene.ID
                    neueSchiene.Selected = False
                    neueSchiene.ArtDerSchiene = Global.Galnelio.Dachzeichnung.enumArtDerSchiene.Querschiene
                    dicNeueSchienen.Add(neueSchiene)
                    r_anzStuetzen += 1

                    naechsteStuetzPos = getNaechsteStuetzePosVonBreitestenMFabReferenzePos_mm(p_DatenZ.ListeSchienen, New PointF(x, hilfsPfad.GetBounds.Y), p_maxStuetzAbstand_mm, p_BreiteSchiene_mm * 1.1)
                    letzteNeuePos = x


                    If naechsteStuetzPos > 0 AndAlso naechsteStuetzPos - x < p_maxStuetzAbstand_mm AndAlso naechsteStuetzPos <= hilfsPfad.GetBounds.Right Then
                        ' Next then adds the step, so the following rail lands exactly on the
                        ' found support, e.g. x 240 with support 1000 becomes -200, then 1000.
                        x = naechsteStuetzPos - p_maxStuetzAbstand_mm
                    End If
                Next

                ' Adds a closing rail when the last one stops more than a fifth of the maximum
                ' short of the right edge; in the example 5000 minus 3840 is 1160, so one more
                ' goes at 4760.
                If Math.Abs(hilfsPfad.GetBounds.Right - letzteNeuePos) > p_maxStuetzAbstand_mm / 5 Then
                    Dim ecke As New PointF(hilfsPfad.GetBounds.Right - p_maxStuetzAbstand_mm / 5, hilfsPfad.GetBounds.Top)
                    neueSchiene = New Dachzeichnung.Data.Rail
                    neueSchiene.ID = dicNeueSchienen.Count + p_DatenZ.ListeSchienen.Count - 1
                    neueSchiene.ListeEckpunkteVonLinksUnten_m = getEckpunkteDachParalell_m(ecke, sizeSchiene_mm)
                    neueSchiene.ModulfeldIDList = New List(Of Integer)
                    neueSchiene.Name = "Schiene" & neueSchiene.ID
                    neueSchiene.Selected = False
                    neueSchiene.ArtDerSchiene = Global.Galnelio.Dachzeichnung.enumArtDerSchiene.Querschiene
                    dicNeueSchienen.Add(neueSchiene)
                    r_anzStuetzen += 1
                End If
            End If
        Next
        ' r_anzStuetzen is only added to and never reset, so it accumulates across calls.
        Return dicNeueSchienen
    End Function

#End Region

#End Region

#End Region

#End Region

#End Region

#End Region

#End Region

End Class
End Namespace
