' Builds two kinds of mounting elements for a two-layer inlay rack. One kind is horizontal inlay
' rails along the top and bottom edges of each module row. The other is fixing points spread along
' each base rail. setzeEinlegeschienen turns the rows in ModulReihenVonOben into inlay rails, adds
' them to EinlegeSchienen and stretches them to the GrundSchienen they overlap.
' setzeBefestigungsmittel chooses between free placement and rafter placement, and the free path
' spaces points by a hooks-per-area rate and adds them to BefestigungsPunkte.
Imports Galnelio.Dachzeichnung
Imports Galnelio.Dachzeichnung.Controls

Namespace LANDANEX.Modulfeld

    Partial Public Class EinlegesystemZweilagig
        Inherits PVscout.Gestellsystem.StatischesModulfeld

        Private Sub setzeEinlegeschienen()

            Dim x As New List(Of Double)
            x.AddRange(ModulReihenVonOben.Keys)
            ' Half the inlay rail width in mm (the width value is multiplied by 1000). For
            ' example, a width of 0.04 gives 40 mm, so the tolerance is 20 mm. Each rail edge is
            ' pushed out by this amount on all sides.
            Dim tolleranz As Double = CDbl(Math.Ceiling(Me.Gestellsystem.getEinlegeschienenBreite(Me.Dachtyp) * 1000) / 2)
            ' The keys are rounded rail y-coordinates in mm, so every row edge that lands on the
            ' same line adds its span to one list.
            Dim f As New Dictionary(Of Double, List(Of Strecke)) ''< Koordinate einer Schiene -> Strecken, die von dieser Schiene überdeckt werden

            For I As Integer = 0 To x.Count - 1

                For Each z As ModulReihe In ModulReihenVonOben(x(I))
                    Dim breite As Double = z.Laenge_mm
                    breite += tolleranz * 2
                    ' Example: a row at 1000 with a height of 1700 and a tolerance of 20 gives
                    ' oben = 980 and unten = 2720. The span is centred on the row's midpoint and
                    ' widened by 40.
                    Dim oben As Double = Math.Round(x(I) - tolleranz)
                    Dim unten As Double = Math.Round(x(I) + z.Hoehe_mm + tolleranz)
                    Dim links As Double = (z.X_Links_mm + z.X_Rechts_mm) / 2 - breite / 2
                    Dim rechts As Double = links + breite

                    ' If an existing key is one mm away, the edge moves onto it, so rounding noise
                    ' doesn't split one line into two rails. Example: with 981 already stored, an
                    ' oben of 980 becomes 981.
                    If f.ContainsKey(oben + 1) Then
                        oben += 1
                    End If
                    If f.ContainsKey(unten + 1) Then
                        unten += 1
                    End If
                    If f.ContainsKey(oben - 1) Then
                        oben -= 1
                    End If
                    If f.ContainsKey(unten - 1) Then
                        unten -= 1
                    End If

                    If Not f.ContainsKey(oben) Then
                        f.Add(oben, New List(Of Strecke))
                    End If
                    f(oben).Add(New Strecke(links, rechts))

                    If Not f.ContainsKey(unten) Then
                        f.Add(unten, New List(Of Strecke))
                    End If
                    f(unten).Add(New Strecke(links, rechts))
                Next

            Next

            For Each k In f
                ' The collected spans for one line go through Strecke.bildeStrecken, and one rail
                ' is built for each span it returns.
                Dim problemlosgelöst As List(Of Strecke) = Strecke.bildeStrecken(k.Value)
                For Each sv As Strecke In problemlosgelöst

                    ' Rail coordinates are in cm, so they are multiplied by 10 to compare with the
                    ' mm spans. Only base rails that overlap the span are kept.
                    Dim schienen As List(Of Rail) = New List(Of Rail)(GrundSchienen).FindAll(Function(schiene) schiene.Right * 10 >= sv.Start AndAlso schiene.Left * 10 <= sv.Ende)
                    schienen.Sort(New SchienenSorterVonLinksNachRechts())

                    If schienen.Count > 0 Then
                        Dim ersteSchiene As Rail = schienen(0)
                        Dim letzteSchiene As Rail = schienen(schienen.Count - 1)
                        ' The span only grows, so the inlay rail reaches the outer edge of the
                        ' first and last overlapping base rails in the sorted order.
                        If sv.Start > ersteSchiene.Left * 10 Then
                            sv.Start = ersteSchiene.Left * 10
                        End If
                        If sv.Ende < letzteSchiene.Right * 10 Then
                            sv.Ende = letzteSchiene.Right * 10
                        End If
                    End If

                    ' Converted to cm, with the rail shifted up by half of SchienenBreite so it is
                    ' centred on the line coordinate.
                    Dim pk As New PointF(CSng(sv.Start / 10), CSng(k.Key / 10 - Me.Roofelemente.SchienenBreite * 0.5)) ''< in Zentimeter
                    Dim groesse As New SizeF(CSng(sv.Laenge / 10), CSng(Me.Gestellsystem.EinlegeschienenBreite * 100))
                    Dim gk As New Rail(pk, Me.Massstab, Me.Roofelemente, groesse, New List(Of Integer), enumArtDerSchiene.Modulschiene)
                    gk.checkAlways = True

                    Me.EinlegeSchienen.Add(gk)
                Next
            Next

        End Sub

        Private Sub setzeBefestigungsmittel()
            If Me.Befestigungsmittel.istFreiPositionierbar(Me.Dachtyp) Then
                setzeBefestigungsmittelFreiAufDk()
            Else
                setzeBefestigungsmittelAufSparren()
            End If
        End Sub

        Private Sub setzeBefestigungsmittelFreiAufDk()
            Dim ueberstand As Double = CDbl(Me.Gestellsystem.Ueberstand)
            Dim gesamtLaenge As Double = 0
            For Each zr0 As Rail In GrundSchienen
                gesamtLaenge = gesamtLaenge + zr0.Laenge_m - ueberstand * 2
            Next

            ' Target spacing in m. The total usable base rail length is divided by the number of
            ' hooks the generator area calls for.
            Dim abstand As Double = gesamtLaenge / CInt(Me.HakenProQm * Me.GeneratorFlaeche_m2)

            For Each zr As Rail In GrundSchienen
                Dim maxAbstand As Double = abstand
                Dim o As Double = 0.1
                ueberstand = CDbl(Me.Gestellsystem.Ueberstand)
                Dim laenge As Double = zr.Laenge_m
                ' At least 2 points per rail. Example: a length of 5 m, an overhang of 0.2 and a
                ' spacing of 1.2 give 4.6 / 1.2 + 1 = 4.83, which rounds up to 5.
                Dim anz As Integer = CInt(Math.Ceiling(Math.Max((laenge - 2 * ueberstand) / maxAbstand + 1, 2)))

                ' The roof edge value in mm is divided by 10 to get cm to match the rail, and the
                ' difference is divided by 100 to give metres for comparison with MinRandabstand.
                Dim abstandLinks As Double = Math.Abs(Me.Roofelemente.RoofLeft_mm / 10 - zr.Left) / 100
                Dim abstandRechts As Double = Math.Abs(Me.Roofelemente.Roofright_mm / 10 - zr.Right) / 100

                ''< nahe am Dachrand werden zusätzliche Befestigungspunkte gesetzt
                If abstandLinks <= Me.MinRandabstand OrElse abstandRechts <= Me.MinRandabstand Then
                    ' Example: 5 points become ceil(5.5) = 6. Because of this, a rail near the
                    ' edge always has at least 3 points here.
                    anz = CInt(Math.Ceiling(anz * 1.1))
                End If

                If anz > 2 Then
                    laenge -= 0.1
                    ' Continuing 5 m with 5 points: the length is cut to 4.9 m, the pitch is 490 /
                    ' 4 = 122.5 cm, and the 120 cm cap brings it down to 120. The end margin is
                    ' max((490 - 480) / 2 / 100, 0.05) = 0.05 m.
                    Dim teilung As Double = 100 * laenge / (anz - 1)
                    teilung = Math.Ceiling(Math.Min(teilung, maxAbstand * 100))
                    ueberstand = Math.Max((laenge * 100 - (anz - 1) * teilung) / 2 / 100, o / 2)

                    Dim pos As PointF = Nothing
                    For i As Integer = 0 To anz - 1
                        ' Points run along the rail's long axis and are offset across it by half
                        ' the fixing width.
                        If Me.GrundschienenVertikal Then
                            pos = New PointF(CSng(zr.positionInCM.X + CDbl(Me.Befestigungsmittel.Breite) * 0.5), CSng(zr.positionInCM.Y + ueberstand * 100 + i * teilung))
                        Else
                            pos = New PointF(CSng(zr.positionInCM.X + ueberstand * 100 + i * teilung), CSng(zr.positionInCM.Y + CDbl(Me.Befestigungsmittel.Breite) * 0.5))
                        End If

                        Dim bp As New RafterPoint(pos, Me.Roofelemente.ScaleFactor, Me.Roofelemente, -1, 10)
                        bp.checkAlways = True
                        BefestigungsPunkte.Add(bp)
                    Next
                Else
                    ' Reached only when anz is exactly 2. Two points are placed y cm apart, and
                    ' the pair is pushed inward by w when the rail is longer than the spacing.
                    Dim y As Double = Math.Min(maxAbstand, laenge - o / 2) * 100 - Me.Roofelemente.SchienenBreite
                    Dim w As Double = Math.Max((laenge - maxAbstand) / 2, 0)

                    Dim ya As PointF = Nothing
                    For A As Integer = 0 To anz - 1
                        If Me.GrundschienenVertikal Then
                            ya = New PointF(CSng(zr.positionInCM.X + CDbl(Me.Befestigungsmittel.Breite) * 0.5), CSng(zr.positionInCM.Y + o * 100 / 2 + A * y + w * 100))
                        Else
                            ya = New PointF(CSng(zr.positionInCM.X + o * 100 / 2 + A * y + w * 100), CSng(zr.positionInCM.Y + CDbl(Me.Befestigungsmittel.Breite) * 0.5))
                        End If

                        Dim p As New RafterPoint(ya, Me.Roofelemente.ScaleFactor, Me.Roofelemente, -1, 10)
                        p.checkAlways = True
                        BefestigungsPunkte.Add(p)
                    Next
                End If

            Next
        End Sub

    End Class
End Namespace
