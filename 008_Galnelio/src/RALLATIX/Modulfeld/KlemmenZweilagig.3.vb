' Builds the module carrier rails of a two-layer clamped module field and chooses how the modules
' are fastened. With C clamps the rails run horizontally along each module row; otherwise they run
' vertically along each module column. In both cases each row or column gets two rail lines. The
' spans collected for each rail line are formed into sections by Strecke.bildeStrecken. Each
' section is stretched to the outer edges of the base rails it overlaps and is added to
' ModultraegerSchienen as a Rail control.
Option Explicit On

Imports Galnelio.Dachzeichnung
Imports Galnelio.Dachzeichnung.Controls
Imports Galnelio.Verschattung
Imports Galnelio

Namespace RALLATIX.Modulfeld
    Partial Public Class KlemmenZweilagig
        Inherits PVscout.Gestellsystem.StatischesModulfeld

        ''' <summary>
        ''' Adds to ModultraegerSchienen without clearing it, so each call appends a full set of
        ''' rails. Positions are worked out in millimetres and converted to centimetres only when
        ''' each Rail is created.
        ''' </summary>
        Private Sub setzeModultraegerSchienen()
            'Liste der Modultraegerschienen erzeugen
            If Me.UseCClamps Then
                Dim posY As List(Of Double) = New List(Of Double)
                posY.AddRange(ModulReihenVonOben.Keys)
                ' Keyed by the exact Double y of a rail line, so rows whose rail lines land on the
                ' same value share one list and their spans are handled together.
                Dim yPositionSchienen As Dictionary(Of Double, List(Of Strecke)) = New Dictionary(Of Double, List(Of Strecke))
                For yIndex As Integer = 0 To posY.Count - 1
                    For Each modulreihe As ModulReihe In ModulReihenVonOben(posY(yIndex))
                        ' The rail is the row length plus ModulAbstand halved and divided by 1000;
                        ' centring it below makes it overhang the row equally on both sides.
                        Dim mtLaenge As Double = modulreihe.Laenge_mm + CDbl(GetConfiguration().ModulAbstand / 2 / 1000)
                        Dim yPos As Double = posY(yIndex) + modulreihe.Hoehe_mm * 0.2
                        ' Rail lines sit at 20 % and 80 % of the row height: a row at y 1000 with
                        ' height 1700 gets rails at 1340 and 2360.
                        Dim yPosSchiene As Double = posY(yIndex) + modulreihe.Hoehe_mm - modulreihe.Hoehe_mm * 0.2
                        Dim posX As Double = (modulreihe.X_Links_mm + modulreihe.X_Rechts_mm) / 2 - mtLaenge / 2
                        Dim bis As Double = posX + mtLaenge
                        If yPositionSchienen.ContainsKey(yPos) = False Then
                            yPositionSchienen.Add(yPos, New List(Of Strecke))
                        End If
                        yPositionSchienen(yPos).Add(New Strecke(posX, bis))

                        If yPositionSchienen.ContainsKey(yPosSchiene) = False Then
                            yPositionSchienen.Add(yPosSchiene, New List(Of Strecke))
                        End If

                        yPositionSchienen(yPosSchiene).Add(New Strecke(posX, bis))
                    Next
                Next

                For Each posySchiene In yPositionSchienen
                    ' Strecke.bildeStrecken turns all spans of one rail line into the sections
                    ' that become separate rails.
                    Dim strecken As List(Of Strecke) = Strecke.bildeStrecken(posySchiene.Value)

                    For Each abschnitt As Strecke In strecken
                        ' Base rail edges are in centimetres, so times 10 gives millimetres. A
                        ' base rail counts as soon as its horizontal extent touches the section,
                        ' and touching edges are included.
                        Dim schienen As List(Of Controls.Rail) = New List(Of Controls.Rail)(GrundSchienen).FindAll(Function(s) s.Right_cm * 10 >= abschnitt.Start AndAlso s.Left_cm * 10 <= abschnitt.Ende)
                        schienen.Sort(New SchienenSorterVonLinksNachRechts)
                        If schienen.Count > 0 Then
                            Dim erst As Controls.Rail = schienen(0)
                            Dim last As Controls.Rail = schienen(schienen.Count - 1)
                            ' The section can only grow: a section from 0 to 3000 whose first base
                            ' rail starts at -10 cm gets Start -100, so the carrier rail reaches
                            ' the outermost base rail.
                            If abschnitt.Start > erst.Left_cm * 10 Then
                                abschnitt.Start = erst.Left_cm * 10
                            End If
                            If abschnitt.Ende < last.Right_cm * 10 Then
                                abschnitt.Ende = last.Right_cm * 10
                            End If
                        End If
                        ' Divided by 10 to get centimetres for the control, while Schienenbreite
                        ' is divided by 100 for the rail thickness.
                        Dim position As PointF = New PointF(CSng(abschnitt.Start / 10), CSng(posySchiene.Key / 10))
                        Dim groesse As SizeF = New SizeF(CSng(abschnitt.Laenge / 10), CSng(GetConfiguration().Schienenbreite / 100))
                        Dim neueSchiene As New Controls.Rail(position, Skalierungsfaktor, RoofElemente, groesse, New List(Of Integer), enumArtDerSchiene.OhneVerbindung)
                        neueSchiene.Visible = True
                        ModultraegerSchienen.Add(neueSchiene)
                    Next
                Next
            Else
                'zuerst die X-Positionen ermitteln, an denen Schienen gesetzt werden sollen. 
                Dim posX As List(Of Double) = New List(Of Double)
                ' Column keys are the left x positions of the columns in millimetres.
                posX.AddRange(ModulSpaltenVonLinks.Keys)
                Dim xPositionSchienen As Dictionary(Of Double, List(Of Strecke)) = New Dictionary(Of Double, List(Of Strecke))
                For xIndex As Integer = 0 To posX.Count - 1
                    For Each modulspalte As ModulSpalte In ModulSpaltenVonLinks(posX(xIndex))
                        Dim mtLaenge As Double = modulspalte.Laenge_mm + CDbl(GetConfiguration().ModulAbstand / 2 / 1000)
                        ' Same scheme as for rows with the axes swapped: rail lines at 20 % and 80
                        ' % of the element width, centred vertically on the column.
                        Dim xPos As Double = posX(xIndex) + modulspalte.ElementBreite_mm * 0.2
                        Dim xPosSchiene As Double = posX(xIndex) + modulspalte.ElementBreite_mm - modulspalte.ElementBreite_mm * 0.2
                        Dim posY As Double = (modulspalte.Y_Oben_mm + modulspalte.Y_Unten_mm) / 2 - mtLaenge / 2
                        Dim bis As Double = posY + mtLaenge
                        If xPositionSchienen.ContainsKey(xPos) = False Then
                            xPositionSchienen.Add(xPos, New List(Of Strecke))
                        End If
                        xPositionSchienen(xPos).Add(New Strecke(posY, bis))

                        If xPositionSchienen.ContainsKey(xPosSchiene) = False Then
                            xPositionSchienen.Add(xPosSchiene, New List(Of Strecke))
                        End If

                        xPositionSchienen(xPosSchiene).Add(New Strecke(posY, bis))
                    Next
                Next
                'die Operation um die Schienen zu setzen kann jetzt für jeden Ort X und Y 
                'unabhängig gemacht werden. 
                For Each xyStrecke In xPositionSchienen
                    Dim strecken As List(Of Strecke) = Strecke.bildeStrecken(xyStrecke.Value)
                    For Each abschnitt As Strecke In strecken
                        ' Overlap is tested on the vertical extent, using Top and Bottom in
                        ' centimetres times 10.
                        Dim schienen As List(Of Controls.Rail) = New List(Of Controls.Rail)(GrundSchienen).FindAll(Function(s) s.Bottom_cm * 10 >= abschnitt.Start AndAlso s.Top_cm * 10 <= abschnitt.Ende)
                        schienen.Sort(New SchienenSorterVonLinksNachRechts)
                        If schienen.Count > 0 Then
                            Dim erst As Controls.Rail = schienen(0)
                            Dim last As Controls.Rail = schienen(schienen.Count - 1)
                            ' The same growing rule applies here: Start moves up to the first base
                            ' rail's top and Ende moves down to the last one's bottom.
                            If abschnitt.Start > erst.Top_cm * 10 Then
                                abschnitt.Start = erst.Top_cm * 10
                            End If
                            If abschnitt.Ende < last.Bottom_cm * 10 Then
                                abschnitt.Ende = last.Bottom_cm * 10
                            End If
                        End If
                        ' Here the key is the x coordinate and the section runs along y, so width
                        ' and length swap places in the size.
                        Dim position As PointF = New PointF(CSng(xyStrecke.Key / 10), CSng(abschnitt.Start / 10))
                        Dim groesse As SizeF = New SizeF(CSng(GetConfiguration().Schienenbreite / 100), CSng(abschnitt.Laenge / 10))
                        Dim neueSchiene As New Controls.Rail(position, Skalierungsfaktor, RoofElemente, groesse, New List(Of Integer), enumArtDerSchiene.OhneVerbindung)
                        neueSchiene.Visible = True
                        ModultraegerSchienen.Add(neueSchiene)
                    Next
                Next
            End If
        End Sub
        Private Sub setzeBefestigungsmittel()
            ' The choice is made through the rack system, which is passed UseCClamps, instead of
            ' reading the flag directly as setzeModultraegerSchienen does.
            If Me.Gestellsystem.VerwendetCClamps(Me.UseCClamps) Then
                SetzeCClamps()
            Else
                SetzeHalteklammern()
            End If
        End Sub
    End Class
End Namespace
