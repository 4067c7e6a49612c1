' Places PV modules on the drawn roof panel in three ways: filling the whole roof or a given count
' from a start corner, growing an existing group of modules in its most extendable direction, and
' laying out a grid from a given lower-left generator corner. The grid routine first hands the job
' to the project's mounting system and computes positions itself only when that system is absent
' or reports no success. It widens the roof margins by the cladding offsets for the duration of
' the layout and takes them back afterwards. Before modules are added in bulk, the current drawing
' is copied into a data object and raised as an event, so that state can be saved as a work step.
Imports Galnelio.Helper
Imports Galnelio.Dachzeichnung.Controls
Imports Galnelio.Dachzeichnung.Data
Imports Galnelio.[Interface]
Imports Galnelio.[Interface].Gestellsystem
Imports Galnelio.Sprache
Imports Galnelio.Typ
Imports Galnelio.Typ.AusrichtungenAbstaende

''' <summary>
''' Beinhaltet das gezeichnete Dach selbst und fast alle nötigen Ressourcen für die Dachfunktion
''' Kapselt die Projektoberfläche vom Code
''' Hier können Objekte gezeichnet werden, die noch nicht in der Liste Solarmodul oder in der Liste Geraet sind
''' </summary>
Partial Public Class RoofElemente
    Inherits System.Windows.Forms.Panel
    Implements IControlMultiLanguage

#Region "Events"

#End Region

#Region "Attribute"

#End Region

#Region "Methoden allgemein"

    ''' <summary>
    ''' Das ganze Dach mit Modulen ausfüllen
    ''' </summary>
    Public Sub AddModulVoll(Optional p_IstHochkant As Boolean = True, Optional p_Position As Typ.StartPosition = Nothing, Optional ByVal p_Modulabstand_mm As Single = -1)
        ' UNBEKANNT falls back to LINKSOBEN. The call asks for Integer.MaxValue modules with the
        ' roof-full flag set, so the count sets no practical limit. The fifth argument is fixed at
        ' 20, the slot where AddModulNachAnzahl passes its vertical spacing, and the caller's
        ' spacing goes to the sixth.
        If p_Position <> Typ.StartPosition.UNBEKANNT Then
            AddModul(p_IstHochkant, True, Integer.MaxValue, p_Position, 20, p_Modulabstand_mm, True, False)
        Else
            AddModul(p_IstHochkant, True, Integer.MaxValue, Typ.StartPosition.LINKSOBEN, 20, p_Modulabstand_mm, True, False)
        End If
    End Sub

    ''' <summary>
    ''' Saves a snapshot of the drawing as the state before a MODUL_PLATZIEREN step. It then asks
    ''' AddModulNachReferenzModul to add p_anzahlSpaltenOderReihen modules in p_richtung next to
    ''' each listed module.
    ''' </summary>
    Private Sub AddModuleInMaximaleanbauBareRichtung(ByVal p_pvmoduleList As List(Of Controls.PVModul), ByVal p_richtung As Galnelio.Typ.Richtung, ByVal p_anzahlSpaltenOderReihen As Integer)
        Dim l_Dachzeichnung = New Dachzeichnung.Data.Dachzeichnung
        ' toDatenDachzeichnung fills the fresh data object from the current drawing, and the
        ' returned object is the one sent with the event.
        l_Dachzeichnung = toDatenDachzeichnung(l_Dachzeichnung, True, False)
        RaiseEvent DatenDachzeichungVorNeuemArbeitsschrittSpeichern(Me, Typ.ArbeitsSchritte.MODUL_PLATZIEREN, l_Dachzeichnung)

        For Each mod_ As Controls.PVModul In p_pvmoduleList
            AddModulNachReferenzModul(mod_, p_anzahlSpaltenOderReihen, p_richtung)
        Next
    End Sub

    ''' <summary>
    ''' SetzeModul, je nach Modulausrichtung an das Ende, oberste, unterste, linkste oder rechteste Modul
    ''' Je nach Startengabe
    ''' </summary>
    Public Sub AddModulNachAnzahl(ByVal p_IstHochkant As Boolean, ByVal p_AnzModul As Integer, _
        Optional ByVal p_Position As Typ.StartPosition = Nothing, Optional ByVal p_ModulVertikalAbstand_mm As Single = -1)
        ' UNBEKANNT falls back to LINKSOBEN. The roof-full flag is False, so p_AnzModul limits the
        ' count, and the sixth spacing argument stays at -1.
        If p_Position <> Typ.StartPosition.UNBEKANNT Then
            AddModul(p_IstHochkant, False, p_AnzModul, p_Position, p_ModulVertikalAbstand_mm, -1, True, False)
        Else
            AddModul(p_IstHochkant, False, p_AnzModul, Typ.StartPosition.LINKSOBEN, p_ModulVertikalAbstand_mm, -1, True, False)
        End If
    End Sub

    ''' <summary>
    ''' Bei allen PV Modulen, die nebeneinander liegen, wird so weit wie möglich versucht, Module anzubauen
    ''' </summary>
    Private Sub AddModuleInMaximaleanbauBareRichtung(ByVal p_pvmoduleList As List(Of Controls.PVModul))
        ' The four counters sum the return values of one-step probes in each direction across all
        ' listed modules. The direction with the largest total is then extended further.
        Dim anzLinks = 0
        Dim anzOben = 0
        Dim anzRechts = 0
        Dim anzUnten = 0

        ' The column and row counts of the group are taken before the probes run. They later serve
        ' as the number of modules to add per reference module, columns for sideways and rows for
        ' vertical extension.
        Dim letzteSpalte = getAnzahlSpaltenModule(p_pvmoduleList)
        Dim letzteReihe = getAnzahlZeilenModule(p_pvmoduleList)

        For Each pvmod As Controls.PVModul In p_pvmoduleList
            anzLinks = anzLinks + AddModulNachReferenzModul(pvmod, 1, Galnelio.Typ.Richtung.LINKS)
            anzOben = anzOben + AddModulNachReferenzModul(pvmod, 1, Galnelio.Typ.Richtung.OBEN)
            anzRechts = anzRechts + AddModulNachReferenzModul(pvmod, 1, Galnelio.Typ.Richtung.RECHTS)
            anzUnten = anzUnten + AddModulNachReferenzModul(pvmod, 1, Galnelio.Typ.Richtung.UNTEN)
        Next

        ' The snapshot is taken after the probes and before the bulk extension, and only for a
        ' non-empty list.
        If Not p_pvmoduleList Is Nothing AndAlso p_pvmoduleList.Count > 0 Then
            Dim l_Dachzeichnung = New Dachzeichnung.Data.Dachzeichnung
            l_Dachzeichnung = toDatenDachzeichnung(l_Dachzeichnung, True, False)
            RaiseEvent DatenDachzeichungVorNeuemArbeitsschrittSpeichern(Me, Typ.ArbeitsSchritte.MODUL_PLATZIEREN, l_Dachzeichnung)
        End If

        ' Only a winner over the other directions triggers an extension, and at most one branch
        ' runs. On ties, RECHTS beats LINKS and UNTEN beats LINKS and OBEN through the >=
        ' comparisons. Example: LINKS 3, RECHTS 3, OBEN 1, UNTEN 0 extends to the right. LINKS 2,
        ' OBEN 2 with the others at 0 extends nowhere, and so do all-zero counts.
        If anzLinks > anzOben AndAlso anzLinks > anzRechts AndAlso anzLinks > anzUnten Then
            AddModuleInMaximaleanbauBareRichtung(p_pvmoduleList, Galnelio.Typ.Richtung.LINKS, letzteSpalte)
        End If

        If anzOben > anzLinks AndAlso anzOben > anzRechts AndAlso anzOben > anzUnten Then
            'Obere Reihe, letzte Spalte wurde schon bearbeitet
            AddModuleInMaximaleanbauBareRichtung(p_pvmoduleList, Galnelio.Typ.Richtung.OBEN, letzteReihe)
        End If

        If anzRechts >= anzLinks AndAlso anzRechts > anzOben AndAlso anzRechts > anzUnten Then
            AddModuleInMaximaleanbauBareRichtung(p_pvmoduleList, Galnelio.Typ.Richtung.RECHTS, letzteSpalte)
        End If

        If anzUnten >= anzLinks AndAlso anzUnten >= anzOben AndAlso anzUnten > anzRechts Then
            'Untere Reihe, letzte Spalte wurde schon bearbeitet
            AddModuleInMaximaleanbauBareRichtung(p_pvmoduleList, Galnelio.Typ.Richtung.UNTEN, letzteReihe)
        End If
    End Sub


    ''' <summary>
    ''' Lays out up to p_AnzahlModuleNebeneinander columns by p_AnzahlModuleUebereinander rows, with
    ''' the lower-left corner at the given cm position measured from the top left. Returns how many
    ''' modules were added, or 0 when the roof has no free area or the module choice is rejected.
    ''' </summary>
    Public Function AddModulAb(ByVal p_LinkeUntereGeneratoreckeVonObenLinksX_cm As Single, _
                           ByVal p_LinkeUntereGeneratoreckeVonObenLinksY_cm As Single, _
                           ByVal p_AnzahlModuleNebeneinander As Integer, _
                           ByVal p_AnzahlModuleUebereinander As Integer, _
                           ByVal p_IstHochkant As Boolean, _
                           Optional ByVal p_ModulVertikalAbstand_mm As Single = -1,
                           Optional p_zeigeKeineMeldungenAn As Boolean = False)

        Dim l_AnzahlGesetzt As Integer
        Dim l_ModulBild As Image
        Dim l_Platziert As Boolean
        Dim l_AbstandVonLinks_mm As Double
        Dim l_AbstandVonRechts_mm As Double
        Dim l_AbstandVonOben_mm As Double
        Dim l_AbstandVonUnten_mm As Double
        Dim l_AnzahlVorhandenVorher As Integer
        Dim l_AddModuleParameter As addModuleParameter
        Dim l_SpaltenVersatz As Integer
        Dim l_ReihenOffset As Integer
        Dim l_SpaltenOffset As Integer
        Dim l_ZaehlerModule As Integer
        Dim l_IstGezoomt As Boolean
        Dim l_Breite_Multfaktor As Single
        Dim l_Hoehe_Multfaktor As Single
        Dim l_AbstandPVModuleXY As Drawing.Size
        Dim l_ModulGroesseXY_MM As Drawing.Size
        Dim l_SpeerrechteckListe As Drawing.Region
        Dim l_GueltigeFlaecheListe As Drawing.Region
        Dim l_StartX_MM As Integer
        Dim l_StartY_MM As Integer
        Dim l_SpaltenAbstand_MM As Integer
        Dim l_ReihenAbstand_MM As Integer
        Dim l_ReihenVersatz As Integer
        Dim l_Spalte As Integer
        Dim l_Reihe As Integer
        Dim l_Module As Controls.PVModul
        Dim l_Control As RoofElemente
        Dim l_Location As Point
        Dim l_TestGraphics As Drawing.Graphics

        If istDachVonRandVollStaendigBedeckt() Then
            Return 0
        End If

        If Not PruefeModulAuswahl(p_IstHochkant, p_zeigeKeineMeldungenAn) Then
            Return 0
        End If

        l_AnzahlGesetzt = 0
        l_Platziert = False

        ' With a mounting system present, placement is delegated to it. The number set is the
        ' growth of ListePVModule, counted only if platziereModule reports success.
        If parentRoof.Projekt.Gestellsystem IsNot Nothing Then
            l_AnzahlVorhandenVorher = ListePVModule.Count
            l_AddModuleParameter = New addModuleParameter
            l_AddModuleParameter.AnzModul = 0
            l_AddModuleParameter.DachVoll = False
            l_AddModuleParameter.ModulMontageHochkant = p_IstHochkant
            l_AddModuleParameter.StartPosition = Nothing
            l_AddModuleParameter.LinkeUntereGeneratoreckeVonObenLinksX_cm = p_LinkeUntereGeneratoreckeVonObenLinksX_cm
            l_AddModuleParameter.LinkeUntereGeneratoreckeVonObenLinksY_cm = p_LinkeUntereGeneratoreckeVonObenLinksY_cm
            l_AddModuleParameter.Bereich = New RectangleF
            l_AddModuleParameter.Reihen = p_AnzahlModuleUebereinander
            l_AddModuleParameter.Spalten = p_AnzahlModuleNebeneinander
            l_Platziert = parentRoof.Projekt.Gestellsystem.platziereModule(l_AddModuleParameter, Me)
            If l_Platziert Then
                l_AnzahlGesetzt = ListePVModule.Count - l_AnzahlVorhandenVorher
            End If
        End If

        l_AbstandVonLinks_mm = 0
        l_AbstandVonOben_mm = 0
        l_AbstandVonRechts_mm = 0
        l_AbstandVonUnten_mm = 0
        ' The four variables start at 0, and handlers of OffsetVerblechung can supply cladding
        ' offsets in mm through them. Each offset is converted to cm and added to its margin for
        ' the layout, then subtracted at the end. Example: 50 mm widens RandLinks_cm by 5.
        RaiseEvent OffsetVerblechung(l_AbstandVonLinks_mm, l_AbstandVonOben_mm, l_AbstandVonRechts_mm, l_AbstandVonUnten_mm)

        RandLinks_cm = RandLinks_cm + l_AbstandVonLinks_mm / 10
        RandRechts_cm = RandRechts_cm + l_AbstandVonRechts_mm / 10
        RandOben_cm = RandOben_cm + l_AbstandVonOben_mm / 10
        RandUnten_cm = RandUnten_cm + l_AbstandVonUnten_mm / 10

        ' WaitingStatusChanged(True) is matched by False before returning. The early returns above
        ' come before it is raised.
        RaiseEvent WaitingStatusChanged(True)

        l_ModulBild = Nothing

        ' Zoom is reset to 1 so positions are computed at unzoomed scale.
        If m_ScaleFactor > 1 Then
            m_ScaleFactor = 1
            m_zoomCounts = 0
            SetScale(1)
        End If

        If Not l_Platziert Then
            RaiseEvent AbstandZwischenDenPVModulenBerechnen(Me, p_IstHochkant, l_AbstandPVModuleXY, p_ModulVertikalAbstand_mm)

            l_ModulGroesseXY_MM = parentRoof.ModulSizeEffektiv_mm(p_IstHochkant)
            ' Start Y is the top edge of the bottom row. Example: corner Y 500 cm with module
            ' height 1700 mm gives 5000 - 1700 = 3300 mm. The row step is negative, so each
            ' further row moves up by module height plus vertical gap, for example -(1700 + 20) =
            ' -1720 mm.
            l_StartX_MM = CInt(p_LinkeUntereGeneratoreckeVonObenLinksX_cm * 10)
            l_StartY_MM = CInt(p_LinkeUntereGeneratoreckeVonObenLinksY_cm * 10 - l_ModulGroesseXY_MM.Height)
            l_SpaltenAbstand_MM = l_ModulGroesseXY_MM.Width + l_AbstandPVModuleXY.Width
            l_ReihenAbstand_MM = -l_ModulGroesseXY_MM.Height - l_AbstandPVModuleXY.Height

            ' When the corner lies at or below the bottom margin line (Origin_cm.Y minus
            ' RandUnten_cm), the start row is moved so the modules rest on that line instead.
            If Origin_cm.Y - p_LinkeUntereGeneratoreckeVonObenLinksY_cm <= RandUnten_cm Then
                l_StartY_MM = CInt((Origin_cm.Y - RandUnten_cm) * 10 - l_ModulGroesseXY_MM.Height)
            End If

            RoofTop = BerechneRoofTop()

            l_Breite_Multfaktor = MultFaktor
            l_Hoehe_Multfaktor = MultFaktor
            l_ZaehlerModule = 0

            If ScaleFactor > 1 Then
                l_IstGezoomt = True
            Else
                l_IstGezoomt = False
            End If

            ' The blocked and valid regions are fetched once and reused for every position test in
            ' the loop.
            l_SpeerrechteckListe = GetSperrRegion()
            l_GueltigeFlaecheListe = GetRegionValidReal(0, False)

            startStopUhr()

            ' For AUFSTAENDERUNG the whole grid is shifted up by AufstaenderungOffset_mm.
            If Equals(parentRoof.GeneratorMontage, Typ.GeneratorMontage.AUFSTAENDERUNG) Then
                l_StartY_MM = CInt(l_StartY_MM - AufstaenderungOffset_mm)
            End If

            l_SpaltenVersatz = 0
            l_TestGraphics = CreateGraphics()
            l_SpaltenOffset = 0
            l_ReihenOffset = 0

            For l_Spalte = 0 To p_AnzahlModuleNebeneinander - 1
                ' The column helper works from the column index, shift and offset. The horizontal
                ' mm position is the start plus index plus offset, times the column step.
                berechneAktuelleSpalteBeiModulplatzierung(l_SpaltenAbstand_MM, l_SpaltenVersatz, l_SpaltenOffset, l_Spalte, False, Nothing)
                l_ReihenVersatz = 0
                l_ReihenOffset = 0

                For l_Reihe = 0 To p_AnzahlModuleUebereinander - 1
                    berechneAktuelleReiheBeiModulplatzierung(l_ReihenAbstand_MM, l_ReihenVersatz, l_ReihenOffset, l_Reihe, False, Nothing)

                    l_Control = Me
                    ' Pixel size and position are the mm values divided by 10 and scaled by
                    ' MultFaktor, plus the temporary offset and half the frame width. The raw mm
                    ' values are kept in sizeInMM and LocationInMM.
                    l_Module = New Controls.PVModul(l_Control, _
                                           New Drawing.Size(CInt(l_ModulGroesseXY_MM.Width / 10 * l_Breite_Multfaktor), CInt(l_ModulGroesseXY_MM.Height / 10 * l_Hoehe_Multfaktor)), _
                                           AddressOf AddModulNachReferenzModul, p_IstHochkant, -1, -1, -1, Nothing, -1, m_ModulHoeheZ_m, 0, 0)

                    l_Module.Location = New Point(CInt((l_StartX_MM + (l_Spalte + l_SpaltenOffset) * l_SpaltenAbstand_MM) / 10 * l_Breite_Multfaktor + m_OffsetXTemp_cm + Rahmenbreite / 2), _
                                                  CInt((l_StartY_MM + (l_Reihe + l_ReihenOffset) * l_ReihenAbstand_MM) / 10 * l_Hoehe_Multfaktor + m_OffsetYTemp_cm + Rahmenbreite / 2))

                    l_Location = l_Module.Location
                    ' Exit For leaves only the row loop, so the next column is still tried.
                    If l_Location.X > RoofTop.Right Then
                        Exit For
                    End If

                    l_Location = l_Module.Location
                    ' Below the roof bottom, the index is set to the last row. This ends the
                    ' column's row loop after this pass without testing the module.
                    If l_Location.Y > RoofTop.Bottom Then
                        l_Reihe = p_AnzahlModuleUebereinander - 1
                    Else
                        l_Module.sizeInMM = l_ModulGroesseXY_MM
                        l_Module.AbstandInMM = l_AbstandPVModuleXY
                        l_Module.LocationInMM = New Point(l_StartX_MM + (l_Spalte + l_SpaltenOffset) * l_SpaltenAbstand_MM, _
                                                          l_StartY_MM + (l_Reihe + l_ReihenOffset) * l_ReihenAbstand_MM)

                        ' Only modules that pass the position check against the blocked and valid
                        ' regions are added. The first one added renders the module image, and
                        ' later ones reuse its BackgroundImage instead of rendering again.
                        If PruefeModulPosition(False, False, l_Module, l_SpeerrechteckListe, l_GueltigeFlaecheListe) Then
                            l_AnzahlGesetzt += 1
                            AddModul(l_Module, False)

                            If l_ModulBild Is Nothing Then
                                l_Module.updateImage(l_IstGezoomt, l_ModulBild, l_ModulBild, l_ModulBild, l_ModulBild, False)
                                l_ModulBild = l_Module.BackgroundImage
                            Else
                                l_Module.BackgroundImage = l_ModulBild
                            End If

                            l_ZaehlerModule += 1
                            Refresh()
                        Else
                            l_Location = l_Module.LocationInMM
                            ' A rejected module above m_RoofTop_mm ends the column, since later
                            ' rows only lie further up.
                            If l_Location.Y < m_RoofTop_mm Then
                                Exit For
                            End If
                        End If
                    End If
                Next
            Next
        End If

        ' The margins are restored by the same amounts added before, on both the delegated and the
        ' self-computed path.
        RandLinks_cm = RandLinks_cm - l_AbstandVonLinks_mm / 10
        RandRechts_cm = RandRechts_cm - l_AbstandVonRechts_mm / 10
        RandOben_cm = RandOben_cm - l_AbstandVonOben_mm / 10
        RandUnten_cm = RandUnten_cm - l_AbstandVonUnten_mm / 10

        stopStopUhr()
        ' The project monitor update and the invalidation run once, after all placements.
        UpdateProjektMonitor12(False, False, True)
        Invalidate()

        RaiseEvent WaitingStatusChanged(False)

        Return l_AnzahlGesetzt
    End Function

    ''' <summary>
    ''' Plain wrapper around m_ModulAltHasError.
    ''' </summary>
    Public Property ModulAltHasError As Boolean
        Get
            Return m_ModulAltHasError
        End Get
        Set(value As Boolean)
            m_ModulAltHasError = value
        End Set
    End Property

#End Region


#Region "Methoden Dienste"

    Private Sub startStopUhr()

    End Sub

    Private Sub stopStopUhr()
    End Sub

    ''' <summary>
    ''' Recomputes and stores RoofTop. Reports the roof as fully covered by its margins when the
    ''' remaining rectangle has zero or negative height or width.
    ''' </summary>
    Private Function istDachVonRandVollStaendigBedeckt() As Boolean

        Dim rt0, rt1 As RectangleF

        RoofTop = BerechneRoofTop()

        rt0 = RoofTop
        If rt0.Height <= 0 Then
            Return True
        End If

        rt1 = RoofTop
        If rt1.Width <= 0 Then
            Return True
        End If

        Return False
    End Function

#End Region

End Class
