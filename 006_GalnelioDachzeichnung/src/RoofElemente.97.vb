' Keeps the panel's mouse mode, links each PV module to the modules next to it, and turns a
' module's combined orientation into the edge of its on-screen rectangle that faces that
' direction. PVModulNachbarnSetzen works in millimetre room coordinates and fills the four
' neighbour lists of every module in ListePVModule. The edge lookup uses the module's pixel
' Location and size instead. getAusrichtung adds the roof's orientation, rechneAuf360Grad folds
' the sum into 0 to 360, and the four Ausrichtung_nach_ functions pick the quadrant that decides
' which edge is returned.
Imports System.Drawing.Drawing2D
Imports Galnelio.Helper
Imports Galnelio.Dachzeichnung.Controls

Partial Public Class RoofElemente
    Inherits System.Windows.Forms.Panel
    Implements Sprache.IControlMultiLanguage


#Region "Deklaration der Variablen"



    ''' <summary>
    ''' Passing True leaves measuring and returns to area selection; otherwise measuring mode starts
    ''' and the panel takes input focus.
    ''' </summary>
    Public Sub freiesMassnehmen(Optional ByVal p_stoppen As Boolean = False)
        If p_stoppen Then
            m_MausAufspannungsModus = enumMausAufspannenModus.FlaecheAuswaehlen
        Else
            m_MausAufspannungsModus = enumMausAufspannenModus.MassNehmen
            Me.Focus()
        End If
        ' The repaint is bracketed by WaitingStatusChanged True and False so listeners can show a
        ' busy state while Refresh draws synchronously.
        RaiseEvent WaitingStatusChanged(True)
        Me.Refresh()
        RaiseEvent WaitingStatusChanged(False)
    End Sub

#End Region

    ''' <summary>
    ''' Bestimmt die Nachbarn aller vorhandenen Module, also die linken, rechten, oberen und unteren Nachbarn
    ''' </summary>
    Public Sub PVModulNachbarnSetzen()

        ' An empty or missing list exits before any neighbour list is reset.
        If ListePVModule Is Nothing OrElse Me.ListePVModule.Count = 0 Then Exit Sub


        ' Die Untersuchung der oberen, unteren, rechten und linken Module erstmal zurück setzen
        For Each pvmodul As PVModul In Me.ListePVModule
            ' All lists are replaced before any pair is tested, because the second loop adds to
            ' both modules of a pair and would otherwise mix an earlier run's results with this
            ' one.
            pvmodul.UntereNachbarn = New List(Of PVModul)
            pvmodul.ObereNachbarn = New List(Of PVModul)
            pvmodul.LinkeNachbarn = New List(Of PVModul)
            pvmodul.RechteNachbarn = New List(Of PVModul)
        Next

        ' Every ordered pair is checked, so the work grows with the square of the module count and
        ' each unordered pair is seen twice.
        For Each pvmodul As PVModul In ListePVModule
            ' Abstand zwischen den Modulen ermitteln
            Dim BahnAbstand As Size
            ' BahnAbstand is a fresh empty Size for each module; the edge tests below use whatever
            ' width and height it holds after the event returns as the allowed gap between
            ' neighbours.
            RaiseEvent AbstandZwischenDenPVModulenBerechnen(Me, pvmodul.Modultyp, BahnAbstand, -1.0F)

            ' Die vier Positionen eines Moduls bestimmen und deren X bzw. Y Positionen festlegen
            Dim xLinks, xRechts As Double
            Dim yOben, yUnten As Double

            ' Room coordinates grow to the right and downward, so yOben is the smaller Y and
            ' yUnten is Y plus the height.
            xLinks = pvmodul.Raumposition_Ursprung.X
            xRechts = pvmodul.Raumposition_Ursprung.X + pvmodul.sizeInMM.Width
            yOben = pvmodul.Raumposition_Ursprung.Y
            yUnten = pvmodul.Raumposition_Ursprung.Y + pvmodul.sizeInMM.Height


            For Each controlPVModul As PVModul In ListePVModule

                If pvmodul IsNot controlPVModul Then

                    Dim andereXLinks, andereXRechts As Double
                    Dim andereYOben, andereYUnten As Double

                    andereXLinks = controlPVModul.Raumposition_Ursprung.X
                    andereXRechts = controlPVModul.Raumposition_Ursprung.X + controlPVModul.sizeInMM.Width
                    andereYOben = controlPVModul.Raumposition_Ursprung.Y
                    andereYUnten = controlPVModul.Raumposition_Ursprung.Y + controlPVModul.sizeInMM.Height


                    ' Rechter Nachbar
                    If andereXLinks - BahnAbstand.Width <= xRechts AndAlso andereXLinks > xRechts Then
                        ' Reached when the other module starts strictly right of this module's
                        ' right edge but no further than the gap width away, e.g. xRechts 1000,
                        ' gap 20, other left edge 1015 gives 995 <= 1000 and 1015 > 1000; a left
                        ' edge exactly at 1000 does not count. The row test only asks whether the
                        ' other's top or bottom edge lies within this module's top-to-bottom span,
                        ' inclusive.
                        If (andereYOben >= yOben AndAlso andereYOben <= yUnten) OrElse _
                            (andereYUnten >= yOben AndAlso andereYUnten <= yUnten) Then
                            ' The link is written in both directions with Contains checks, since
                            ' the reversed pair later finds the same relation and must not add it
                            ' twice.
                            If Not pvmodul.RechteNachbarn.Contains(controlPVModul) Then
                                pvmodul.RechteNachbarn.Add(controlPVModul)
                            End If
                            If Not controlPVModul.LinkeNachbarn.Contains(pvmodul) Then
                                controlPVModul.LinkeNachbarn.Add(pvmodul)
                            End If

                        End If
                    End If

                    ' obere Nachbarn
                    If andereYUnten + BahnAbstand.Height >= yOben AndAlso andereYUnten < yOben Then
                        ' Above means the other's bottom edge is strictly above yOben and at most
                        ' the gap height away; the column test is the horizontal counterpart of
                        ' the row test.
                        If (andereXLinks >= xLinks AndAlso andereXLinks <= xRechts) OrElse _
                            (andereXRechts >= xLinks AndAlso andereXRechts <= xRechts) Then
                            If Not pvmodul.ObereNachbarn.Contains(controlPVModul) Then
                                pvmodul.ObereNachbarn.Add(controlPVModul)
                            End If
                            If Not controlPVModul.UntereNachbarn.Contains(pvmodul) Then
                                controlPVModul.UntereNachbarn.Add(pvmodul)
                            End If


                        End If
                    End If

                    ' untere nachbarn
                    If andereYOben - BahnAbstand.Height <= yUnten AndAlso andereYOben > yUnten Then
                        ' Mirror of the upper test: the other's top edge lies below yUnten by no
                        ' more than the gap height.
                        If (andereXLinks >= xLinks AndAlso andereXLinks <= xRechts) OrElse _
                            (andereXRechts >= xLinks AndAlso andereXRechts <= xRechts) Then
                            If Not pvmodul.UntereNachbarn.Contains(controlPVModul) Then
                                pvmodul.UntereNachbarn.Add(controlPVModul)
                            End If
                            If Not controlPVModul.ObereNachbarn.Contains(pvmodul) Then
                                controlPVModul.ObereNachbarn.Add(pvmodul)
                            End If


                        End If
                    End If

                    ' linker Nachbar
                    If andereXRechts + BahnAbstand.Width >= xLinks AndAlso andereXRechts < xLinks Then
                        ' Mirror of the right test, comparing the other's right edge with this
                        ' module's left edge.
                        If (andereYOben >= yOben AndAlso andereYOben <= yUnten) OrElse _
                            (andereYUnten >= yOben AndAlso andereYUnten <= yUnten) Then
                            If Not pvmodul.LinkeNachbarn.Contains(controlPVModul) Then
                                pvmodul.LinkeNachbarn.Add(controlPVModul)
                            End If
                            If Not controlPVModul.RechteNachbarn.Contains(pvmodul) Then
                                controlPVModul.RechteNachbarn.Add(pvmodul)
                            End If


                        End If
                    End If

                End If

            Next

        Next


    End Sub


#Region "ControlRelatedFunctions"
    ' Fasst die beiden Pixelwerte als Point zusammen und gibt diesen zurück
    ' bzw. die Eckpunkte um den Offset verschoben
    ' Grundsätzlich werden die Koordinaten so zurückgegeben, dass bei einer Ausrichtung nach Norden
    ' Punkt 1, 2 usw. wie folgt übereinander liegen
    ' 1 2
    ' 3 3
    ' !!! Wenn du Code anfasst, der mit dem Module Eckpunkte zu tun hat, fasse dich vorher an die eigene Nase !!!
    ' !!! Ändere in jedem Fall nur in Absprache mit einem anderen Entwickler und wenn du das System verstehst !!!

    Private Function get_Kanten_Punkte_nach_Ausrichtung_um_Offset_korrigiert(pvm As PVModul, offset_X As Int32, offset_Y As Int32) As Tuple(Of Point, Point)
        Dim ret As Tuple(Of Point, Point) = Nothing
        ' The orientation used for drawing is the module's own value plus the roof's, folded into
        ' 0 to 360.
        Dim Ausrichtung As Double = getAusrichtung(pvm)

        If Ausrichtung_nach_Norden(Ausrichtung) Then
            ' North gives the bottom edge from the left corner; east gives the right edge, south
            ' the top edge and west the left edge, each starting from the upper or left corner.
            Dim p1 As Point = New Point(pvm.Location.X + offset_X, pvm.Location.Y + offset_Y + pvm.Height)
            Dim p2 As Point = New Point(pvm.Location.X + offset_X + pvm.Width, pvm.Location.Y + offset_Y + pvm.Height)
            ret = New Tuple(Of Point, Point)(p1, p2)
        ElseIf Ausrichtung_nach_Osten(Ausrichtung) Then
            Dim p1 As Point = New Point(pvm.Location.X + offset_X + pvm.Width, pvm.Location.Y + offset_Y)
            Dim p2 As Point = New Point(pvm.Location.X + offset_X + pvm.Width, pvm.Location.Y + offset_Y + pvm.Height)
            ret = New Tuple(Of Point, Point)(p1, p2)
        ElseIf Ausrichtung_nach_Sueden(Ausrichtung) Then
            Dim p1 As Point = New Point(pvm.Location.X + offset_X, pvm.Location.Y + offset_Y)
            Dim p2 As Point = New Point(pvm.Location.X + offset_X + pvm.Width, pvm.Location.Y + offset_Y)
            ret = New Tuple(Of Point, Point)(p1, p2)
        ElseIf Ausrichtung_nach_Westen(Ausrichtung) Then
            Dim p1 As Point = New Point(pvm.Location.X + offset_X, pvm.Location.Y + offset_Y)
            Dim p2 As Point = New Point(pvm.Location.X + offset_X, pvm.Location.Y + offset_Y + pvm.Height)
            ret = New Tuple(Of Point, Point)(p1, p2)
        Else
            ' After folding, each value from 0 to 360 falls in one of the four ranges, so this
            ' zero-length edge at Location is returned only for a value none of them accepts, such
            ' as NaN.
            ret = New Tuple(Of Point, Point)(pvm.Location, pvm.Location)
        End If

        Return ret
    End Function

    Private Function getAusrichtung(ByVal pvm As PVModul) As Double

        Dim ret As Double
        ' Without a parent roof, the module's angle is turned by a fixed 180 degrees.
        If IsNothing(Me.parentRoof) Then
            'Darf so nicht vorkommen.. das liegt daran, dass die parentRoof im Roofelemente natürlich NIE gesetzt sind.
            ret = pvm.Ausrichtung + 180
        Else
            ' For example, module 90 plus roof 300 is 390, which folds to 30 and therefore counts
            ' as north.
            ret = pvm.Ausrichtung + parentRoof.Ausrichtung
        End If

        ret = rechneAuf360Grad(ret)

        Return ret
    End Function

    Public Shared Function Ausrichtung_nach_Norden(p_Ausrichtung_Grad As Double) As Boolean
        ' Both ranges are accepted so unfolded negative angles above -45 also count as north; each
        ' boundary belongs to the lower quadrant, so exactly 45 is north, 135 east, 225 south and
        ' 315 west.
        If p_Ausrichtung_Grad > 315 AndAlso p_Ausrichtung_Grad <= 360 Then
            Return True
        ElseIf p_Ausrichtung_Grad > -45 AndAlso p_Ausrichtung_Grad <= 45 Then
            Return True
        Else
            Return False
        End If
    End Function

    Public Shared Function Ausrichtung_nach_Osten(p_Ausrichtung_Grad As Double) As Boolean
        If p_Ausrichtung_Grad > 45 AndAlso p_Ausrichtung_Grad <= 135 Then
            Return True
        Else
            Return False
        End If
    End Function

    Public Shared Function Ausrichtung_nach_Sueden(p_Ausrichtung_Grad As Double) As Boolean
        If p_Ausrichtung_Grad > 135 AndAlso p_Ausrichtung_Grad <= 225 Then
            Return True
        Else
            Return False
        End If
    End Function

    Public Shared Function Ausrichtung_nach_Westen(p_Ausrichtung_Grad As Double) As Boolean
        If p_Ausrichtung_Grad > 225 AndAlso p_Ausrichtung_Grad <= 315 Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Shifts by whole turns until the value lies in 0 to 360 inclusive: -30 becomes 330, 725
    ''' becomes 5, and 360 stays 360 rather than becoming 0. Each loop pass removes one turn, so
    ''' far-off values take proportionally many passes.
    ''' </summary>
    Public Shared Function rechneAuf360Grad(ret As Double) As Double
        'Hier stellen wir sicher, dass die Ausrichtung zwischen 0 und 360 bleibt.
        While ret < 0
            ret += 360
        End While

        While ret > 360
            ret -= 360
        End While

        Return ret
    End Function

#End Region

End Class
