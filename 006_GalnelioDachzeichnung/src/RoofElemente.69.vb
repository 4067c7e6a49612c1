' Fills a roof panel with PV modules laid out in a regular grid, either up to the margins or up to
' a requested number of modules. An attached mounting system gets the first chance to place the
' modules. If there is none, or it reports failure, the routine works out a start point, a signed
' step and an end value for the chosen corner or centred layout. It then walks column by column
' and row by row, testing each candidate module against the roof regions and a per-column free
' check. Edge offsets raised through OffsetVerblechung are added to the four margin properties for
' the placement and subtracted again before the final refresh of modules, shading and display,
' which ends with AbschliessenModulplatzierung.
Imports Galnelio.Dachzeichnung.Typ
Imports Galnelio.Dachzeichnung.Controls
Imports System.Drawing.Drawing2D

Partial Public Class RoofElemente
    Inherits System.Windows.Forms.Panel
    Implements Galnelio.Sprache.IControlMultiLanguage

    ''' <summary>
    ''' Fügt die maximale Anzahl von Modulen mit oder ohne Dachrand ein.
    ''' "Einfügen bis Ränder"
    ''' </summary>
    ''' <param name="p_IstHochkant">Modulausrichtung: True : Hochkant; False : Querkant</param>
    ''' <param name="p_AnzModul">Optional: Anzahl der Module</param>
    ''' <param name="p_Position">Anfangsposition beim platzieren (der Module)</param>
    Private Overloads Sub AddModul(Optional ByVal p_IstHochkant As Boolean = True _
                                , Optional ByVal p_Voll As Boolean = True _
                                , Optional ByVal p_AnzModul As Integer = System.Int32.MaxValue _
                                , Optional ByVal p_Position As StartPosition = Nothing _
                                , Optional ByVal p_Anstellwinkel_Grad_NOTUSED As Single = 20 _
                                , Optional ByVal p_ModulVertikalAbstand_mm As Single = -1 _
                                , Optional ByVal p_zeigeKeineMeldungenAn As Boolean = True _
                                , Optional ByVal p_verSchaerfteBedingungenBeiGedrehtenFlachdach As Boolean = False)

        Dim gestellsystemPlatziert As Boolean
        Dim offsetFlachdach As Double
        Dim offsetLinks As Double
        Dim offsetOben As Double
        Dim offsetRechts As Double
        Dim offsetUnten As Double
        Dim x As Galnelio.[Interface].Gestellsystem.addModuleParameter
        Dim iReihenZaehler As Integer
        Dim iSpaltenZaehler As Integer
        Dim grossesBild As Boolean
        Dim bereichWarLeer As Boolean
        Dim endeX As Integer
        Dim endeY As Integer
        Dim massstabX As Single
        Dim massstabY As Single
        Dim bereichPfad As GraphicsPath
        Dim dachPfad As GraphicsPath
        Dim modulBild As Image
        Dim modul As PVModul
        Dim modulAbstand As Size
        Dim modulGroesse As Size
        Dim gueltigeRegion As Region
        Dim bereichX As Decimal
        Dim bereichY As Decimal
        Dim bereichBreite As Decimal
        Dim bereichHoehe As Decimal
        Dim spaltenBreite As Decimal
        Dim bereichRechteck As RectangleF
        Dim dachRegion As Region
        Dim regionValid As Region
        Dim startX As Integer
        Dim startY As Integer
        Dim schrittX As Integer
        Dim schrittY As Integer
        Dim anfangX As Single
        Dim anfangY As Single
        Dim anzahlErreicht As Boolean
        Dim anzahlSpalten As Integer
        Dim anzahlReihen As Integer
        Dim verfuegbarBreite As Decimal
        Dim verfuegbarHoehe As Decimal
        Dim belegtBreite As Decimal
        Dim belegtHoehe As Decimal
        Dim restBreite As Decimal
        Dim restHoehe As Decimal
        Dim schrittBreite As Decimal
        Dim schrittHoehe As Decimal
        Dim abstandBreite As Decimal
        Dim abstandHoehe As Decimal
        Dim bereichInnerhalb As Boolean
        Dim iSpalteVoll As Integer
        Dim iReiheVoll As Integer
        Dim grafikVoll As Graphics
        Dim spalteFreiVoll As Boolean
        Dim spaltenPfadVoll As GraphicsPath
        Dim spalteRechteckVoll As RectangleF
        Dim spalteRechteckVollInnen As RectangleF
        Dim iSpalte As Integer
        Dim iReihe As Integer
        Dim grafik As Graphics
        Dim spalteFrei As Boolean
        Dim spaltenPfad As GraphicsPath
        Dim spalteRechteck As RectangleF
        Dim spalteRechteckInnen As RectangleF

        ' Preparation runs before the lock check, so a locked panel returns right after it, and
        ' before any busy signal is raised.
        Me.VorbereitenModulplatzierung()
        If Me.gesperrt Then
            Return
        End If
        ' A failed precondition check returns here, before WaitingStatusChanged(True), so no
        ' matching False is needed on this path.
        If Not Me.PruefeModulplatzierung(p_IstHochkant, p_zeigeKeineMeldungenAn) Then
            Return
        End If

        ' An unknown start corner falls back to top-left, which the Select Case below handles like
        ' any explicit choice.
        If p_Position = StartPosition.UNBEKANNT Then
            p_Position = StartPosition.LINKSOBEN
        End If

        RaiseEvent WaitingStatusChanged(True)

        ' Ist ein Gestellsystem hinterlegt, übernimmt es die Platzierung der Module
        gestellsystemPlatziert = False
        ' The mounting system receives the same count, fill mode, orientation, start corner and
        ' area. When platziereModule returns True, the whole grid walk below is skipped, but the
        ' margin adjustment, the margin reset and the final refresh still run.
        If parentRoof.DatenZeichnung.Gestellsystem IsNot Nothing Then
            x = New Galnelio.[Interface].Gestellsystem.addModuleParameter
            x.AnzModul = p_AnzModul
            x.DachVoll = p_Voll
            x.ModulMontageHochkant = p_IstHochkant
            x.StartPosition = p_Position
            x.Bereich = Me.Bereich
            gestellsystemPlatziert = CType(parentRoof.DatenZeichnung.Gestellsystem, Galnelio.[Interface].Gestellsystem.IGestellsystem).platziereModule(x, Me)
        End If

        ' Offsets für die Verblechung (Dachrand) ermitteln
        offsetLinks = 0
        offsetRechts = 0
        offsetOben = 0
        offsetUnten = 0
        offsetFlachdach = 0
        ' The offsets start at zero and stay zero unless handlers of the event write to them. On a
        ' flat roof all four arguments are the same variable, so only offsetFlachdach can change
        ' and the side margins keep their values.
        If parentRoof.Dachart = Galnelio.Typ.Dachart.FLACHDACH Then
            RaiseEvent OffsetVerblechung(offsetFlachdach, offsetFlachdach, offsetFlachdach, offsetFlachdach)
        Else
            RaiseEvent OffsetVerblechung(offsetLinks, offsetRechts, offsetOben, offsetUnten)
        End If

        ' Offsets arrive in millimetres and the margins are in centimetres, so an offsetLinks of
        ' 30 widens RandLinks_cm by 3. The same amounts are subtracted after placement.
        Me.RandLinks_cm = CSng(Me.RandLinks_cm + offsetLinks / 10)
        Me.RandOben_cm = CSng(Me.RandOben_cm + offsetOben / 10)
        Me.RandRechts_cm = CSng(Me.RandRechts_cm + offsetRechts / 10)
        Me.RandUnten_cm = CSng(Me.RandUnten_cm + offsetUnten / 10)

        If Not gestellsystemPlatziert Then
            If p_Voll Then
                RaiseEvent AddModuleVoll(Me, New System.EventArgs)
            Else
                RaiseEvent AddModuleNichtVoll(Me, New System.EventArgs)
            End If

            anzahlErreicht = False
            RaiseEvent WaitingStatusChanged(True)
            ' Existing modules are removed first, so every call rebuilds the layout from scratch
            ' rather than adding to it.
            Me.LoescheModule()
            modulBild = Nothing

            ' In fill mode any previously chosen area is discarded. This makes bereichWarLeer
            ' True, so fill mode always takes the first placement branch below.
            If p_Voll Then
                Me.Platzierungsbereich = RectangleF.Empty
            End If
            ' This records whether a user-defined area existed before it is recomputed, and that
            ' flag selects which of the two placement loops runs.
            bereichWarLeer = Me.Platzierungsbereich.IsEmpty
            Me.Platzierungsbereich = Me.ErmittlePlatzierungsbereich()
            If offsetFlachdach > 0 Then
                ' The flat-roof offset shortens only the height, converted from mm to cm and then
                ' scaled: an offset of 50 mm at ScaleFactor 2 removes 10 units from the bottom.
                Me.Platzierungsbereich = New RectangleF(Me.Platzierungsbereich.X, Me.Platzierungsbereich.Y, Me.Platzierungsbereich.Width, CSng(Me.Platzierungsbereich.Height - offsetFlachdach / 10 * Me.ScaleFactor))
            End If

            massstabX = Me.ScaleFactor
            massstabY = Me.ScaleFactor
            ' The area's origin, minus the temporary offset, is multiplied by 10 and divided by
            ' the scale factor to give model millimetres. For example, X 50, offset 10 and scale 2
            ' give (50 − 10) × 10 / 2 = 200.
            anfangX = (Me.Platzierungsbereich.Location.X - m_OffsetXTemp_cm) * 10 / massstabX
            anfangY = (Me.Platzierungsbereich.Location.Y - m_OffsetYTemp_cm) * 10 / massstabY

            ' Abstand zwischen den Modulen berechnen
            RaiseEvent AbstandZwischenDenPVModulenBerechnen(Me, p_IstHochkant, modulAbstand, p_ModulVertikalAbstand_mm)

            ' The effective module size in mm for the chosen orientation drives every step and end
            ' value below.
            modulGroesse = parentRoof.ModulSizeEffektiv_mm(p_IstHochkant)
            bereichX = 0
            bereichY = 0
            bereichBreite = 0
            bereichHoehe = 0
            ' The column width is taken before the landscape swap below, so it always uses the
            ' size as returned by ModulSizeEffektiv_mm.
            spaltenBreite = CDec(modulGroesse.Width + modulAbstand.Width)

            ' The swap applies only to centred landscape layouts. Inside the ZENTRIERT case, the
            ' landscape branch reads Height, which after this swap is the width returned by
            ' ModulSizeEffektiv_mm.
            If p_Position = StartPosition.ZENTRIERT AndAlso Not p_IstHochkant Then
                modulGroesse = New Size(modulGroesse.Height, modulGroesse.Width)
            End If

            ' Startpunkt, Schrittweite und Ende der Platzierung festlegen
            Select Case p_Position
                Case StartPosition.LINKSOBEN
                    ' The loop variable always runs one step ahead of the module it creates, since
                    ' modules are placed at pos − step. A startX of anfangX + width + gap
                    ' therefore puts the first module exactly at anfangX.
                    startX = CInt(anfangX + modulGroesse.Width + modulAbstand.Width)
                    schrittX = modulGroesse.Width + modulAbstand.Width
                    startY = CInt(anfangY + modulGroesse.Height + modulAbstand.Height)
                    schrittY = modulGroesse.Height + modulAbstand.Height
                    ' The end is the right edge plus one gap, because a module whose right edge
                    ' touches the boundary has its loop value there. For example, an area from 200
                    ' to 4300 with width 1000 and gap 20 gives endeX 4320, and modules at 200,
                    ' 1220, 2240 and 3260.
                    endeX = CInt(((Me.Platzierungsbereich.Location.X - m_OffsetXTemp_cm) * 10 + Me.Platzierungsbereich.Width * 10) / massstabX + modulAbstand.Width)
                    endeY = CInt(((Me.Platzierungsbereich.Location.Y - m_OffsetYTemp_cm) * 10 + Me.Platzierungsbereich.Height * 10) / massstabY + modulAbstand.Height)
                    bereichX = CDec(anfangX)
                    bereichY = CDec(anfangY)
                    bereichBreite = CDec(endeX - startX)
                    bereichHoehe = CDec(endeY - startY)

                Case StartPosition.LINKSUNTEN
                    ' For bottom starts, anfangY becomes the truncated bottom edge, and the
                    ' negative step schrittY walks rows upward.
                    anfangY = Int((Me.Platzierungsbereich.Bottom - m_OffsetYTemp_cm) * 10 / massstabY)
                    startX = CInt(anfangX + modulGroesse.Width + modulAbstand.Width)
                    schrittX = modulGroesse.Width + modulAbstand.Width
                    startY = CInt(anfangY - modulGroesse.Height - modulGroesse.Height - modulAbstand.Height)
                    schrittY = -modulGroesse.Height - modulAbstand.Height
                    endeX = CInt((Me.Platzierungsbereich.Location.X * 10 + Me.Platzierungsbereich.Width * 10 - m_OffsetXTemp_cm * 10) / massstabX + modulAbstand.Width)
                    endeY = CInt(((Me.Platzierungsbereich.Bottom - m_OffsetYTemp_cm) * 10 - Me.Platzierungsbereich.Height * 10) / massstabY + schrittY)
                    bereichX = CDec(startX - schrittX)
                    bereichY = CDec(startY - schrittY)
                    bereichBreite = CDec(endeX - startX)
                    bereichHoehe = CDec(Math.Abs(endeY - startY))

                Case StartPosition.RECHTSOBEN
                    ' For right starts, anfangX becomes the truncated right edge, and the negative
                    ' step schrittX walks columns leftward.
                    anfangX = Int((Me.Platzierungsbereich.Right - m_OffsetXTemp_cm) * 10 / massstabX)
                    startX = CInt(anfangX - modulGroesse.Width - modulGroesse.Width - modulAbstand.Width)
                    schrittX = -modulGroesse.Width - modulAbstand.Width
                    startY = CInt(anfangY + modulGroesse.Height + modulAbstand.Height)
                    schrittY = modulGroesse.Height + modulAbstand.Height
                    ' The end lies one negative step beyond the left edge, mirroring the
                    ' loop-ahead offset used for left starts.
                    endeX = CInt((Me.Platzierungsbereich.Location.X * 10 - m_OffsetXTemp_cm * 10) / massstabX + schrittX)
                    endeY = CInt(((Me.Platzierungsbereich.Location.Y - m_OffsetYTemp_cm) * 10 + Me.Platzierungsbereich.Height * 10) / massstabY + modulAbstand.Height)
                    bereichX = CDec(startX - schrittX)
                    bereichY = CDec(startY - schrittY)
                    ' Widths are taken as absolute values because start and end are reversed when
                    ' the step is negative.
                    bereichBreite = CDec(Math.Abs(endeX - startX))
                    bereichHoehe = CDec(endeY - startY)

                Case StartPosition.RECHTSUNTEN
                    anfangX = Int((Me.Platzierungsbereich.Right - m_OffsetXTemp_cm) * 10 / massstabX)
                    anfangY = Int((Me.Platzierungsbereich.Bottom - m_OffsetYTemp_cm) * 10 / massstabY)
                    startX = CInt(anfangX - modulGroesse.Width - modulGroesse.Width - modulAbstand.Width)
                    schrittX = -modulGroesse.Width - modulAbstand.Width
                    startY = CInt(anfangY - modulGroesse.Height - modulGroesse.Height - modulAbstand.Height)
                    schrittY = -modulGroesse.Height - modulAbstand.Height
                    endeX = CInt((Me.Platzierungsbereich.Location.X - m_OffsetXTemp_cm) * 10 / massstabX + schrittX)
                    endeY = CInt(((Me.Platzierungsbereich.Bottom - m_OffsetYTemp_cm) * 10 - Me.Platzierungsbereich.Height * 10) / massstabY + schrittY)
                    bereichX = CDec(startX - schrittX)
                    bereichY = CDec(startY - schrittY)
                    bereichBreite = CDec(Math.Abs(endeX - startX))
                    bereichHoehe = CDec(Math.Abs(endeY - startY))

                Case StartPosition.ZENTRIERT
                    If p_IstHochkant Then
                        ' Centred placement uses roof bounds and margins in mm directly, not the
                        ' placement rectangle used by the corner cases.
                        schrittX = modulGroesse.Width + modulAbstand.Width
                        schrittY = modulGroesse.Height + modulAbstand.Height
                    Else
                        schrittX = modulGroesse.Height + modulAbstand.Width
                        schrittY = modulGroesse.Width + modulAbstand.Height
                    End If

                    ' Verfügbare Fläche innerhalb der Ränder
                    verfuegbarBreite = CDec(m_RoofRight_mm - m_RoofLeft_mm - Math.Round((Me.RandRechts_cm + Me.RandLinks_cm) * 10, 0))
                    verfuegbarHoehe = CDec(m_RoofBottom_mm - m_RoofTop_mm - Math.Round((Me.RandOben_cm + Me.RandUnten_cm) * 10, 0))
                    schrittBreite = CDec(schrittX)
                    schrittHoehe = CDec(schrittY)
                    abstandBreite = CDec(modulAbstand.Width)
                    abstandHoehe = CDec(modulAbstand.Height)

                    ' Anzahl der Spalten und Reihen, die vollständig passen
                    anzahlSpalten = CInt(Math.Floor((verfuegbarBreite + abstandBreite) / schrittBreite))
                    anzahlReihen = CInt(Math.Floor((verfuegbarHoehe + abstandHoehe) / schrittHoehe))
                    belegtBreite = anzahlSpalten * schrittBreite - abstandBreite
                    belegtHoehe = anzahlReihen * schrittHoehe - abstandHoehe

                    ' Der Rest wird gleichmäßig auf beide Seiten verteilt
                    restBreite = verfuegbarBreite - belegtBreite
                    restHoehe = verfuegbarHoehe - belegtHoehe
                    startX = CInt(m_RoofLeft_mm + Me.RandLinks_cm * 10 + restBreite / 2)
                    startY = CInt(m_RoofTop_mm + Me.RandOben_cm * 10 + restHoehe / 2)
                    ' Half of the frame width, converted and scaled, is added to both start
                    ' coordinates. Both lines divide by massstabX.
                    startX = CInt(startX + Me.Rahmenbreite_cm * 10 / (2 * massstabX))
                    startY = CInt(startY + Me.Rahmenbreite_cm * 10 / (2 * massstabX))
                    ' One step is added to the start and end so the loop-ahead convention of the
                    ' corner cases also holds here.
                    startX = startX + schrittX
                    startY = startY + schrittY
                    endeX = CInt(m_RoofRight_mm - Me.RandRechts_cm * 10 - restBreite / 2)
                    ' On flat roofs the bottom end is also pulled in by the flat-roof offset in
                    ' mm, matching the height reduction applied to the placement area above.
                    endeY = CInt(m_RoofBottom_mm - Me.RandUnten_cm * 10 - offsetFlachdach - restHoehe / 2)
                    endeX = endeX + schrittX
                    endeY = endeY + schrittY
                    bereichX = CDec(startX - schrittX)
                    bereichY = CDec(startY - schrittY)
                    bereichBreite = CDec(endeX - startX)
                    bereichHoehe = CDec(endeY - startY)
            End Select

            ' grossesBild is passed to updateImage for the first placed module and stays False at
            ' scale 1 or below.
            If Me.ScaleFactor > 1 Then
                grossesBild = True
            End If

            ' These regions are the roof and valid-area tests used by IstModulPlatzierbar for
            ' every candidate. They are disposed at the end of this branch, or just before the
            ' early return when the count is reached.
            dachRegion = Me.GetDachRegion()
            regionValid = GetRegionValidReal(Decimal.Zero, False)
            Me.AktualisiereRegionen()

            ' Bei Aufständerung die Abstände vorne und hinten berücksichtigen
            If parentRoof.GeneratorMontage = GeneratorMontage.AUFSTAENDERUNG Then
                If p_Position = StartPosition.RECHTSUNTEN OrElse p_Position = StartPosition.LINKSUNTEN Then
                    startY = CInt(startY - Me.AufstaenderungAbstandVorne)
                    endeY = CInt(endeY + Me.AufstaenderungAbstandHinten)
                Else
                    startY = CInt(startY + Me.AufstaenderungAbstandHinten)
                    endeY = CInt(endeY - Me.AufstaenderungAbstandVorne)
                End If
            End If

            iSpaltenZaehler = 0
            iReihenZaehler = 0

            ' Bereich auf ganze Module reduzieren
            bereichBreite = Int(bereichBreite / schrittX) * schrittX - modulAbstand.Width
            bereichHoehe = Int(bereichHoehe / schrittY) * schrittY - modulAbstand.Height
            bereichRechteck = New RectangleF(CSng(bereichX), CSng(bereichY), CSng(bereichBreite), CSng(bereichHoehe))
            bereichPfad = New GraphicsPath()
            bereichPfad.AddRectangle(bereichRechteck)
            dachPfad = Me.GetDachPfad()
            ' The path and region built here feed the area-inside check and the per-column free
            ' checks below.
            gueltigeRegion = Me.BereinigeRegion(GetRegionValidReal(Decimal.Zero, False))

            ' If even one module exceeds the trimmed area, the area is cleared and no grid walk
            ' happens, but cleanup and the final refresh still run.
            If parentRoof.ModulSizeEffektiv_mm(p_IstHochkant).Height > bereichHoehe OrElse parentRoof.ModulSizeEffektiv_mm(p_IstHochkant).Width > bereichBreite Then
                ' Es passt kein Modul in den Bereich
                Me.Platzierungsbereich = RectangleF.Empty
            Else
                ' The inside test for the whole area is computed once and reused for every
                ' candidate module.
                bereichInnerhalb = Me.IstBereichInnerhalb(dachPfad, bereichPfad, gueltigeRegion)

                ' This branch runs in fill mode or when no area was chosen beforehand. It counts
                ' requested modules down through p_AnzModul, whose default of Int32.MaxValue
                ' effectively means "as many as fit".
                If bereichWarLeer Then
                    Try
                        iSpalteVoll = 0
                        grafikVoll = Me.CreateGraphics()
                        ' A Single loop variable over integer bounds lets a negative schrittX walk
                        ' from right to left without a separate loop.
                        For posXVoll As Single = startX To endeX Step schrittX
                            ' The column rectangle starts at the module's left edge (pos − step)
                            ' and spans one module plus one gap, for the full area height.
                            spalteRechteckVoll = New RectangleF(posXVoll - schrittX, CSng(bereichY), CSng(spaltenBreite), CSng(bereichHoehe))
                            spalteRechteckVollInnen = New RectangleF(spalteRechteckVoll.X - 10, spalteRechteckVoll.Y, spalteRechteckVoll.Width - 10, spalteRechteckVoll.Height)
                            spaltenPfadVoll = New GraphicsPath()
                            spaltenPfadVoll.AddRectangle(spalteRechteckVollInnen)
                            spalteFreiVoll = Me.IstBereichFrei(dachPfad, spaltenPfadVoll, gueltigeRegion)
                            ' The column counters and the current position are handed over before
                            ' the rows of this column are visited.
                            Me.berechneAktuelleSpalteBeiModulplatzierung(schrittX, iSpalteVoll, iSpaltenZaehler, posXVoll, True, p_Position)

                            iReiheVoll = 0
                            ' The row counter is reset for each column, so rows are counted within
                            ' a column while iSpaltenZaehler carries across columns.
                            For posYVoll As Single = startY To endeY Step schrittY
                                Me.berechneAktuelleReiheBeiModulplatzierung(schrittY, iReiheVoll, iReihenZaehler, posYVoll, True, p_Position)
                                modul = CType(Me.ErzeugeModul(p_IstHochkant, CDec(p_ModulVertikalAbstand_mm), New Point(CInt(posXVoll - schrittX), CInt(posYVoll - schrittY)), Me.Modulansicht), PVModul)

                                ' A candidate is kept only if the area, its column and the module
                                ' itself pass the roof and valid-region checks. Rejected
                                ' candidates are simply dropped.
                                If Me.IstModulPlatzierbar(bereichInnerhalb, spalteFreiVoll, modul, dachRegion, regionValid) Then
                                    If Me.AddModul(modul, False) Then
                                        ' Only the first accepted module renders its image, and
                                        ' every later module reuses that same Image instance.
                                        If modulBild Is Nothing Then
                                            modul.updateImage(grossesBild, m_ModulbildHochkantSelektiert, m_ModulbildHochkant, m_ModulbildQuerkantSelektiert, m_ModulbildQuerkant, m_ModulAltHasError)
                                            modulBild = modul.BackgroundImage
                                        Else
                                            modul.BackgroundImage = modulBild
                                        End If

                                        If Not p_Voll Then
                                            p_AnzModul -= 1
                                            ' When the requested count reaches zero, the area is
                                            ' cleared, shading, modules and display are refreshed,
                                            ' the busy signal ends and the regions and graphics
                                            ' are released before returning directly.
                                            If p_AnzModul = 0 Then
                                                ' Gewünschte Anzahl erreicht
                                                Me.Platzierungsbereich = RectangleF.Empty
                                                Me.VerschattungAktualisieren(parentRoof.Zeichnungsgroesse)
                                                Me.AktualisiereModule()
                                                Me.AktualisiereAnzeige()
                                                UpdateProjektMonitor12(False, False, True)
                                                RaiseEvent WaitingStatusChanged(False)
                                                dachRegion.Dispose()
                                                dachRegion = Nothing
                                                regionValid.Dispose()
                                                regionValid = Nothing
                                                grafikVoll.Dispose()
                                                grafikVoll = Nothing
                                                Return
                                            End If
                                        End If
                                    Else
                                        ' A rejected AddModul ends the whole walk. Pushing the
                                        ' column variable past endeX makes the outer Next fail its
                                        ' condition, for positive and negative steps alike.
                                        posXVoll = endeX + schrittX
                                        Exit For
                                    End If
                                Else
                                    modul = Nothing
                                End If
                            Next
                        Next

                        ' Clearing the area after a completed walk means the next call recomputes
                        ' it.
                        Me.Platzierungsbereich = RectangleF.Empty
                        grafikVoll.Dispose()
                        grafikVoll = Nothing
                    Catch ex As Exception
                        ' Exceptions from the walk are only written to the trace, and execution
                        ' then continues with region cleanup and the final refresh.
                        Trace.WriteLine(ex.Message & "" & ex.GetType().Name)
                    End Try
                Else
                    ' This branch uses an area that already existed and stops when the total
                    ' module list reaches p_AnzModul.
                    iSpalte = 0
                    grafik = Me.CreateGraphics()
                    For posX As Single = startX To endeX Step schrittX
                        spalteRechteck = New RectangleF(posX - schrittX, CSng(bereichY), CSng(spaltenBreite), CSng(bereichHoehe))
                        ' Unlike the fill branch, the column rectangle here is used unshrunk for
                        ' the free check.
                        spalteRechteckInnen = New RectangleF(spalteRechteck.X - 0, spalteRechteck.Y, spalteRechteck.Width - 0, spalteRechteck.Height)
                        spaltenPfad = New GraphicsPath()
                        spaltenPfad.AddRectangle(spalteRechteckInnen)
                        spalteFrei = Me.IstBereichFrei(dachPfad, spaltenPfad, gueltigeRegion)
                        Me.berechneAktuelleSpalteBeiModulplatzierung(schrittX, iSpalte, iSpaltenZaehler, posX, True, p_Position)

                        iReihe = 0
                        For posY As Single = startY To endeY Step schrittY
                            Me.berechneAktuelleReiheBeiModulplatzierung(schrittY, iReihe, iReihenZaehler, posY, True, p_Position)
                            modul = CType(Me.ErzeugeModul(p_IstHochkant, CDec(p_ModulVertikalAbstand_mm), New Point(CInt(posX - schrittX), CInt(posY - schrittY)), Me.Modulansicht), PVModul)

                            If Me.IstModulPlatzierbar(bereichInnerhalb, spalteFrei, modul, dachRegion, regionValid) Then
                                If Me.AddModul(modul, False) Then
                                    ' The list is cleared at the start, so this compares only
                                    ' modules placed in this call against the requested number.
                                    If ListePVModule.Count = p_AnzModul Then
                                        anzahlErreicht = True
                                    End If

                                    If modulBild Is Nothing Then
                                        modul.updateImage(grossesBild, modulBild, modulBild, modulBild, modulBild, False)
                                        modulBild = modul.BackgroundImage
                                    Else
                                        modul.BackgroundImage = modulBild
                                    End If

                                    ' Once the count is reached, this exits the row loop, and the
                                    ' check after the row loop exits the column loop as well.
                                    If anzahlErreicht Then
                                        Exit For
                                    End If
                                Else
                                    ' As in the fill branch, a rejected AddModul pushes the column
                                    ' variable past the end to stop the outer loop.
                                    posX = endeX + schrittX
                                    Exit For
                                End If
                            Else
                                modul = Nothing
                            End If
                        Next

                        If anzahlErreicht Then
                            Exit For
                        End If
                    Next

                    Me.Platzierungsbereich = RectangleF.Empty
                    grafik.Dispose()
                    grafik = Nothing
                End If
            End If

            ' The roof and valid regions were created per call and are disposed here, whichever
            ' placement branch ran.
            dachRegion.Dispose()
            dachRegion = Nothing
            regionValid.Dispose()
            regionValid = Nothing
            modul = Nothing
        End If

        ' Ränder wieder zurücksetzen
        Me.RandLinks_cm = CSng(Me.RandLinks_cm - offsetLinks / 10)
        Me.RandOben_cm = CSng(Me.RandOben_cm - offsetOben / 10)
        Me.RandRechts_cm = CSng(Me.RandRechts_cm - offsetRechts / 10)
        Me.RandUnten_cm = CSng(Me.RandUnten_cm - offsetUnten / 10)

        ' The final refresh updates modules, shading and the project monitor, marks the panel as
        ' changed, redraws it and ends the busy state before placement is finished.
        Me.AktualisiereModule()
        Me.VerschattungAktualisieren(parentRoof.Zeichnungsgroesse)
        UpdateProjektMonitor12(False, False, True)
        Me.Geaendert = True
        Me.AktualisiereAnzeige()
        RaiseEvent WaitingStatusChanged(False)
        Me.AbschliessenModulplatzierung()
    End Sub

End Class
