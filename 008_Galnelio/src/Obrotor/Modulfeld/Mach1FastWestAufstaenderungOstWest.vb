' Builds and lays out the mounting hardware for a contiguous field of east-west panel units:
' ground rails, brackets (REIV) and vertical module-carrier rails, all derived from the geometry
' of the field's generator units. It also spreads ballast weights over the modules. The shared
' erzeugeZusammenGefassteModulFelder overloads first link each generator unit to its left, right,
' upper and lower neighbours. They then flood-fill those links into connected groups and construct
' one instance per group. The row and column properties depend on those links, so the linking must
' come before setzeGestellsystem, which fills Schienen and REIV. setzeGestellsystemInRoofelemente
' then copies the rails, brackets and per-module ballast into the roof drawing.
Imports Galnelio.Dachzeichnung.Controls
Imports Galnelio.Dachzeichnung
Imports Galnelio.Interface.Montageplanung
Imports PVscout.Gestellsystem
Imports Galnelio.Lastberechnung
Imports Galnelio.Helper
Imports PVscout.Gestellsystem.Obrotor
Imports Obrotor.Ballastberechnung
Imports Obrotor.Dachzeichung.Controls
Imports Galnelio.Interface.Statik
Imports Galnelio.Interface.Helper
Imports Galnelio.Typ

Namespace Obrotor.Modulfeld
    Partial Public Class Mach1FastWestAufstaenderungOstWest
        Inherits PVscout.Gestellsystem.StatischesModulfeld

        ''' <summary>
        ''' Article option handed in by the private constructor when fields are created from
        ''' generator units; stays Nothing after the parameterless constructor.
        ''' </summary>
        Dim m_artikelOption As Ballastberechnung.ArtikelOption

        ''' <summary>
        ''' Whether module carriers are pre-mounted, read from the Obrotor base frame system during
        ''' field creation; False after the parameterless constructor.
        ''' </summary>
        Dim m_ModultraegerVormontiert As Boolean

        ''' <summary>
        ''' Passes nothing to the base constructor, so m_artikelOption stays Nothing and
        ''' m_ModultraegerVormontiert stays False.
        ''' </summary>
        Public Sub New()
            MyBase.New()
        End Sub

        ''' <summary>
        ''' Called by the shared field builder, once per connected group of generator units, with
        ''' the modules of that group and the roof and drawing data of the whole roof.
        ''' </summary>
        Private Sub New(p_Module As List(Of Galnelio.Dachzeichnung.Controls.PVModul), p_Roofelemente As Galnelio.Dachzeichnung.RoofElemente, p_DatenZeichnung As PVscout.Dachzeichnung.DatenDachzeichnung, p_artikelOption As Ballastberechnung.ArtikelOption, p_ModultraegerVormontiert As Boolean)
            MyBase.New(p_Module, p_Roofelemente, p_DatenZeichnung)
            m_artikelOption = p_artikelOption
            m_ModultraegerVormontiert = p_ModultraegerVormontiert
        End Sub

#Region "Montageplanung"

        Private m_Schienen As List(Of Rail)
        ''' <summary>
        ''' Lazily created, so the getter never returns Nothing unless Nothing is assigned through
        ''' the setter. setzeGestellsystem clears it before rebuilding, while
        ''' setzeGestellsystemInModulfeld only appends to it.
        ''' </summary>
        Public Property Schienen() As List(Of Rail)
            Get
                If m_Schienen Is Nothing Then m_Schienen = New List(Of Rail)
                Return m_Schienen
            End Get
            Set(value As List(Of Rail))
                m_Schienen = value
            End Set
        End Property

        Private m_REIV As List(Of Buegel)
        ''' <summary>
        ''' Lazily created like Schienen, but setzeGestellsystem does not clear it. A repeated
        ''' layout therefore keeps earlier brackets, and REIVschonVorhanden keeps a new bracket out
        ''' when one already lies within 5 cm.
        ''' </summary>
        Public Property REIV() As List(Of Buegel)
            Get
                If m_REIV Is Nothing Then m_REIV = New List(Of Buegel)
                Return m_REIV
            End Get
            Set(value As List(Of Buegel))
                m_REIV = value
            End Set
        End Property
#End Region


#Region "Montageplanung"
        ''' <summary>
        ''' Rebuilt on every access. Several modules usually share one generator unit, so each unit
        ''' is taken once, in the order its first module appears in PvModule; the Contains check
        ''' makes this quadratic in the number of modules.
        ''' </summary>
        Public ReadOnly Property PVGeneratorEinheiten As List(Of IGeneratorEinheit)
            Get
                Dim uniquePvGeneratorEinheiten As New List(Of IGeneratorEinheit)
                For Each modul As PVModul In Me.PvModule
                    If Not uniquePvGeneratorEinheiten.Contains(modul.PvGeneratorEinheit) Then uniquePvGeneratorEinheiten.Add(modul.PvGeneratorEinheit)
                Next
                Return uniquePvGeneratorEinheiten
            End Get
        End Property

        ''' <summary>
        ''' CType throws InvalidCastException if the drawing's frame system is of another type, so
        ''' every rail and ballast calculation below assumes a Mach1FastWestAufstaenderungOstWest
        ''' frame.
        ''' </summary>
        Public ReadOnly Property Gestellsystem As PVscout.Gestellsystem.Obrotor.Mach1FastWestAufstaenderungOstWest
            Get
                Return CType(Me.DatenZeichnung.Gestellsystem, PVscout.Gestellsystem.Obrotor.Mach1FastWestAufstaenderungOstWest)
            End Get
        End Property
        ''' <summary>
        ''' Same cast rule as Gestellsystem, applied to the drawing's base frame system.
        ''' </summary>
        Public ReadOnly Property GestellsystemBase As PVscout.BaseGestellsystem.Obrotor
            Get
                Return CType(Me.DatenZeichnung.BaseGestellsystem, PVscout.BaseGestellsystem.Obrotor)
            End Get

        End Property

        ''' <summary>
        ''' Zusammenhaengende Spalten von Generatoreinheiten, sortiert nach X
        ''' </summary>
        Protected ReadOnly Property ZusammenhaengendePvGeneratorEinheitenVonLinks As SortedDictionary(Of Double, List(Of GeneratorEinheitSpalte))
            Get
                ' A column starts at every unit without an upper neighbour; GeneratorEinheitSpalte
                ' builds the column from that start. Columns are grouped by their left edge in mm,
                ' and the SortedDictionary yields them from smallest X upward. Without neighbour
                ' links every unit would count as its own column start.
                Dim listeNachX As New SortedDictionary(Of Double, List(Of GeneratorEinheitSpalte))
                Dim listeSpaltenStarts As New List(Of GeneratorEinheitControl)

                For Each einheit As GeneratorEinheitControl In PVGeneratorEinheiten
                    If Not einheit.hatOberenNachbar Then listeSpaltenStarts.Add(einheit)
                Next
                For Each einheit As GeneratorEinheitControl In listeSpaltenStarts
                    Dim spalte As New GeneratorEinheitSpalte(einheit)
                    ' Keys must match exactly, so two columns whose left edges differ by even a
                    ' fraction of a millimetre land in separate entries.
                    If Not listeNachX.ContainsKey(spalte.X_Links_mm) Then listeNachX.Add(spalte.X_Links_mm, New List(Of GeneratorEinheitSpalte))
                    listeNachX(spalte.X_Links_mm).Add(spalte)
                Next

                Return listeNachX
            End Get
        End Property

        ''' <summary>
        ''' Zusammenhaengende Reihen von Generatoreinheiten, sortiert nach Y
        ''' </summary>
        Protected ReadOnly Property ZusammenhaengendePvGeneratorEinheitenReihenVonOben As SortedDictionary(Of Double, List(Of GeneratorEinheitReihe))
            Get
                ' Mirrors the column property: a row starts at every unit without a left
                ' neighbour, and rows are grouped by their top edge in mm, ascending.
                Dim listeNachY As New SortedDictionary(Of Double, List(Of GeneratorEinheitReihe))
                Dim listeReihenStarts As New List(Of IGeneratorEinheit)

                ' The For Each converts each IGeneratorEinheit to GeneratorEinheitControl, which
                ' throws InvalidCastException for any other implementation.
                For Each einheit As GeneratorEinheitControl In PVGeneratorEinheiten
                    If Not einheit.hatLinkenNachbar Then listeReihenStarts.Add(einheit)
                Next
                For Each einheit As GeneratorEinheitControl In listeReihenStarts
                    Dim reihe As New GeneratorEinheitReihe(einheit)
                    If Not listeNachY.ContainsKey(reihe.Y_Oben_mm) Then listeNachY.Add(reihe.Y_Oben_mm, New List(Of GeneratorEinheitReihe))
                    listeNachY(reihe.Y_Oben_mm).Add(reihe)
                Next

                Return listeNachY
            End Get
        End Property

        ''' <summary>
        ''' A new list on every access; convert throws if any module in PvModule is not a
        ''' PVModulMach1FastWest, so no partial list is returned.
        ''' </summary>
        Public ReadOnly Property PVModulMach1FastWest As List(Of Obrotor.Dachzeichung.Controls.PVModulMach1FastWest)
            Get
                Return convert(Me.PvModule)
            End Get
        End Property
#End Region

        Protected Overrides Sub fehlerhafteModuleAufVerlaengernPruefen()

        End Sub

#Region "Montageplanung"

        Protected Overrides Function getHakenProQmTheoretisch() As Double

        End Function
#End Region

#Region "Montageplanung Setzen Verlängerungsschiene und nachfolgende Methoden"
        Public Overrides Sub schienenVerlaengern(p_Modul As Galnelio.Dachzeichnung.Controls.PVModul, p_Richtung As Galnelio.Typ.Richtung)

        End Sub
#End Region

#Region "Montageplanung"

#Region "Setzen Gestellsystem"
        ''' <summary>
        ''' Order matters: the rail list is emptied first so ground rails and carrier rails are not
        ''' duplicated, and brackets are built between the two rail passes. The module area step
        ''' runs only for flat roofs.
        ''' </summary>
        Public Overrides Sub setzeGestellsystem()
            Schienen.Clear()
            Me.setzeBodenschienen()
            Me.setzeREIV()
            Me.setzeModultragschienen()
            If Me.DatenZeichnung.Dachart = Galnelio.Typ.Dachart.FLACHDACH Then
                Me.setze_Bereiche_der_Module()
            End If
        End Sub

#End Region

#Region "Umwandeln in Roofelemente"
        Public Overrides Sub setzeGestellsystemInRoofelemente(ByRef r_roofElemente As Galnelio.Dachzeichnung.RoofElemente, ByRef r_bedarfsListe As Galnelio.Dachzeichnung.BedarfsListe.BedarfsListe)
            ' Appends without checking for existing entries, so calling this twice adds every rail
            ' and bracket twice to the roof elements.
            r_roofElemente.ListeSchienen.AddRange(Schienen)
            r_roofElemente.ListeBuegel.AddRange(REIV)

            ' die Ballastierung der berechneten Module auf die Module der Dachzeichnung übertragen
            For Each modulMach1 As Obrotor.Dachzeichung.Controls.PVModulMach1FastWest In PVModulMach1FastWest
                ' Modules are matched by ID and only the first match is updated. Roof modules
                ' without a matching ID keep their previous ballast, and each field module costs
                ' one scan of the roof's module list.
                For Each modul As PVModul In r_roofElemente.ListePVModule
                    If modul.ID <> modulMach1.ID Then Continue For
                    modul.Ballastierung = modulMach1.Ballastierung
                    modul.BallastierungZweiterWert = modulMach1.BallastierungZweiterWert
                    ' Stops at the first matching ID, so later roof modules with the same ID are
                    ' not updated.
                    Exit For
                Next
            Next
        End Sub
#End Region

#End Region

#Region "Montageplanung"
        ''' <summary>
        ''' Appends the given rails to Schienen without clearing it first.
        ''' </summary>
        Public Overrides Sub setzeGestellsystemInModulfeld(p_schienen As List(Of Galnelio.Dachzeichnung.Controls.Rail), p_bfm As List(Of Galnelio.Dachzeichnung.Controls.RafterPoint))
            Schienen.AddRange(p_schienen)
        End Sub
#End Region

#Region "Montageplanung"

#Region "Bügel"
        ''' <summary>
        ''' Places brackets on horizontal lines above and below each row of units. Both lines sit at
        ''' the horizontal gap after every unit's right edge, except after the last unit of a row.
        ''' For rail width 0.04 m and vertical distance 0.3 m, the two offsets are 20 mm and 300 mm.
        ''' A row with top 1000 mm and bottom 2000 mm then gets lines at 1000-20-300 = 680 mm and
        ''' 2000+300-20 = 2280 mm.
        ''' </summary>
        Private Sub setzeREIV()
            Dim listeReihenNachStartPositionNachY_mm As New SortedDictionary(Of Double, List(Of Galnelio.Dachzeichnung.Strecke))
            ' Half the rail width in mm: metres times 500, so 0.04 m gives 20 mm.
            Dim _abstandMin_mm As Single = CSng(Gestellsystem.SchienenbreiteEindimensional_m * 500)
            ' The full vertical distance in mm (metres times 1000), unlike setzeBodenschienen,
            ' which uses half of it.
            Dim _startMin_mm As Single = CSng(Gestellsystem.VertikalAbstand_m(False) * 1000)
            ' Rows whose computed start lines differ by at most 2 mm are snapped onto one shared
            ' line, so their brackets are collected together.
            Dim rasterToleranz_mm As Double = 2
            For Each reihen As List(Of GeneratorEinheitReihe) In ZusammenhaengendePvGeneratorEinheitenReihenVonOben.Values
                ' These initial values are replaced by the per-row values inside the loop before
                ' they are used.
                Dim startPos_mm As Double = reihen(0).Y_Oben_mm - _abstandMin_mm - _startMin_mm
                Dim endPos_mm As Double = reihen(0).Y_Unten_mm + _startMin_mm - _abstandMin_mm
                For Each reihe As GeneratorEinheitReihe In reihen
                    ' Only the start line is snapped through findeKey, using a copy of the keys
                    ' present at this moment; the end line is used as computed.
                    startPos_mm = findeKey(New List(Of Double)(listeReihenNachStartPositionNachY_mm.Keys), reihe.Y_Oben_mm - _abstandMin_mm - _startMin_mm, rasterToleranz_mm)
                    endPos_mm = reihe.Y_Unten_mm + _startMin_mm - _abstandMin_mm
                    ' The loop stops one unit before the end, so a row with a single unit yields
                    ' no bracket and adds no line key at all.
                    For index As Integer = 0 To reihe.Einheiten.Count - 2
                        Dim einheit As GeneratorEinheitControl = CType(reihe.Einheiten(index), GeneratorEinheitControl)
                        If Not listeReihenNachStartPositionNachY_mm.ContainsKey(startPos_mm) Then
                            listeReihenNachStartPositionNachY_mm.Add(startPos_mm, New List(Of Galnelio.Dachzeichnung.Strecke))
                        End If
                        If Not listeReihenNachStartPositionNachY_mm.ContainsKey(endPos_mm) Then
                            listeReihenNachStartPositionNachY_mm.Add(endPos_mm, New List(Of Galnelio.Dachzeichnung.Strecke))
                        End If
                        ' The bracket spans the horizontal gap after the unit's right edge;
                        ' Right_cm times 10 gives mm, so a right edge of 170 cm with a 0.3 m gap
                        ' spans 1700 to 2000 mm.
                        Dim buegelLaenge_mm As Double = CDbl(Gestellsystem.HorizontalAbstand_m(False) * 1000)
                        listeReihenNachStartPositionNachY_mm(startPos_mm).Add(New Galnelio.Dachzeichnung.Strecke(einheit.Right_cm * 10, einheit.Right_cm * 10 + buegelLaenge_mm))
                        listeReihenNachStartPositionNachY_mm(endPos_mm).Add(New Galnelio.Dachzeichnung.Strecke(einheit.Right_cm * 10, einheit.Right_cm * 10 + buegelLaenge_mm))
                    Next
                Next
            Next
            ' SortedDictionary enumerates the lines from the smallest Y upward, and each line's
            ' segments are handled independently.
            For Each paarReihenStart As KeyValuePair(Of Double, List(Of Galnelio.Dachzeichnung.Strecke)) In listeReihenNachStartPositionNachY_mm
                Dim ListeBuegelAbnehmerStrecken As List(Of Galnelio.Dachzeichnung.Strecke) = Galnelio.Dachzeichnung.Strecke.bildeStrecken(paarReihenStart.Value)
                For Each abschnitt As Galnelio.Dachzeichnung.Strecke In ListeBuegelAbnehmerStrecken
                    ' Both coordinates go from mm to cm by dividing by 10, so a line key of 680 mm
                    ' becomes a Y of 68 cm.
                    Dim startPos_cm As New PointF(CSng(abschnitt.Start / 10), CSng(paarReihenStart.Key / 10))
                    ' The bracket height is the rail width in cm: 0.04 m gives 4 cm.
                    Dim p_Size As New SizeF(CSng(abschnitt.Laenge / 10), CSng(Gestellsystem.SchienenbreiteEindimensional_m * 100))
                    erzeugeREIVanPos(startPos_cm, p_Size, BuegelVariante.eine)
                Next
            Next

        End Sub

        ''' <summary>
        ''' The bracket is created first and only added if no existing bracket lies within 5 cm of
        ''' its position.
        ''' </summary>
        Private Sub erzeugeREIVanPos(startPos_cm As PointF, p_Size As SizeF, buegelTyp As BuegelVariante)
            Dim neuerReiv As Buegel = New Buegel(startPos_cm, Me.RoofElemente.GetFactor(), Me.RoofElemente, p_Size, buegelTyp)
            If Not Me.REIVschonVorhanden(neuerReiv) Then
                REIV.Add(neuerReiv)
            End If
        End Sub

        ''' <summary>
        ''' Pruefen, ob Buegel schon an der Position vorhanden ist, falls ja wird variante ggf angepasst und true zurückgegeben
        ''' </summary>
        Private Function REIVschonVorhanden(p_reiv As Buegel) As Boolean
            ' Both Left_cm and Top_cm must differ by less than 5 cm. A bracket 4.9 cm away counts
            ' as present, one 5 cm away does not. A match can upgrade the stored variant from eine
            ' to doppelt but never the other way round; setzeREIV itself always passes eine.
            For Each vorhandenerBuegel As Buegel In REIV
                If Math.Abs(vorhandenerBuegel.Left_cm - p_reiv.Left_cm) < 5 Then
                    If Math.Abs(vorhandenerBuegel.Top_cm - p_reiv.Top_cm) < 5 Then
                        If p_reiv.ArtDeBuegels = BuegelVariante.doppelt AndAlso vorhandenerBuegel.ArtDeBuegels = BuegelVariante.eine Then
                            vorhandenerBuegel.ArtDeBuegels = BuegelVariante.doppelt
                        End If
                        Return True
                    End If
                End If
            Next
            Return False
        End Function

#End Region


#Region "Montageplanung"
        Private Sub setzeBallastSchiene()

        End Sub

        Private Sub setzeBallastSchiene(p_Module As List(Of Obrotor.Dachzeichung.Controls.PVModulMach1FastWest))

        End Sub
#End Region

#Region "Montageplanung"

        ''' <summary>
        ''' Reads rail width and vertical distance from the frame system as Single and uses the base
        ''' class's RoofElemente and Skalierungsfaktor.
        ''' </summary>
        Protected Sub setzeBodenschienen()
            Call setzeBodenschienen(CType(Gestellsystem.SchienenbreiteEindimensional_m, Single), CType(Gestellsystem.VertikalAbstand_m(False), Single), Me.RoofElemente, Me.Skalierungsfaktor)
        End Sub


        ''' <summary>
        ''' Ground rails run along horizontal lines above and below each row of units, across the
        ''' row's full X range. Unlike setzeREIV, the vertical offset here is half the vertical
        ''' distance, and single-unit rows are included. With width 0.04 m and distance 0.3 m, a row
        ''' with top 1000 mm and bottom 2000 mm gives lines at 1000-20-150 = 830 mm and 2000+150-20
        ''' = 2130 mm.
        ''' </summary>
        Private Sub setzeBodenschienen(SchienenbreiteEindimensional_m As Single, VertikalAbstand_m As Single, RoofElemente As Galnelio.Dachzeichnung.RoofElemente, faktorSkalierung As Single)
            Dim listeReihenNachStartPositionNachY_mm As New SortedDictionary(Of Double, List(Of Galnelio.Dachzeichnung.Strecke))
            Dim _abstandMin_mm As Single = SchienenbreiteEindimensional_m * 500
            Dim _startMin_mm As Single = VertikalAbstand_m * 500
            Dim rasterToleranz_mm As Double = 2
            For Each reihen As List(Of GeneratorEinheitReihe) In ZusammenhaengendePvGeneratorEinheitenReihenVonOben.Values
                Dim startPos_mm As Double = reihen(0).Y_Oben_mm - _abstandMin_mm - _startMin_mm
                Dim endPos_mm As Double = reihen(0).Y_Unten_mm + _startMin_mm - _abstandMin_mm
                For Each reihe As GeneratorEinheitReihe In reihen
                    ' Rows whose start lines lie within 2 mm of an existing line share that line;
                    ' the end line is not snapped.
                    startPos_mm = findeKey(New List(Of Double)(listeReihenNachStartPositionNachY_mm.Keys), reihe.Y_Oben_mm - _abstandMin_mm - _startMin_mm, rasterToleranz_mm)
                    endPos_mm = reihe.Y_Unten_mm + _startMin_mm - _abstandMin_mm
                    If Not listeReihenNachStartPositionNachY_mm.ContainsKey(startPos_mm) Then
                        listeReihenNachStartPositionNachY_mm.Add(startPos_mm, New List(Of Galnelio.Dachzeichnung.Strecke))
                    End If
                    If Not listeReihenNachStartPositionNachY_mm.ContainsKey(endPos_mm) Then
                        listeReihenNachStartPositionNachY_mm.Add(endPos_mm, New List(Of Galnelio.Dachzeichnung.Strecke))
                    End If
                    ' The same X range, from the row's left edge to its right edge in mm, is
                    ' recorded on both the upper and the lower line.
                    listeReihenNachStartPositionNachY_mm(startPos_mm).Add(New Galnelio.Dachzeichnung.Strecke(reihe.X_Links_mm, reihe.X_Rechts_mm))
                    listeReihenNachStartPositionNachY_mm(endPos_mm).Add(New Galnelio.Dachzeichnung.Strecke(reihe.X_Links_mm, reihe.X_Rechts_mm))
                Next
            Next
            For Each paarReihenStart As KeyValuePair(Of Double, List(Of Galnelio.Dachzeichnung.Strecke)) In listeReihenNachStartPositionNachY_mm
                ' Each segment returned by bildeStrecken for one line becomes one horizontal rail.
                Dim ListeBodenschieneStrecken As List(Of Galnelio.Dachzeichnung.Strecke) = Galnelio.Dachzeichnung.Strecke.bildeStrecken(paarReihenStart.Value)
                For Each abschnitt As Galnelio.Dachzeichnung.Strecke In ListeBodenschieneStrecken
                    Dim schiene As Rail = Nothing
                    Dim startPos_cm As New PointF(CSng(abschnitt.Start / 10), CSng(paarReihenStart.Key / 10))
                    ' Horizontal rail: the width is the segment length in cm and the height is the
                    ' rail width in cm.
                    Dim p_Size As New SizeF(CSng(abschnitt.Laenge / 10), SchienenbreiteEindimensional_m * 100)
                    ' Each rail gets an empty integer list and the type Bodenschiene, and is
                    ' created selected.
                    schiene = New Rail(startPos_cm, faktorSkalierung, RoofElemente, p_Size, New List(Of Integer), enumArtDerSchiene.Bodenschiene)
                    schiene.Selected = True
                    Schienen.Add(schiene)
                Next
            Next

        End Sub
#End Region

#Region "Montageplanung"
        ''' <summary>
        ''' Lays two vertical carrier rails per module column, one flush with the left edge and one
        ''' ending at the right edge. Along each rail, 50 cm carrier pieces are collected per module
        ''' by its position in the column. The carrier pieces at one X position are then turned into
        ''' rails. Keys are X in cm and must match exactly to share a rail.
        ''' </summary>
        Private Sub setzeModultragschienen()
            Dim listeNachX_cm As New SortedDictionary(Of Double, List(Of Galnelio.Dachzeichnung.Strecke))
            ' Fixed carrier piece length of 50 cm along Y.
            Dim modultraegerLaenge_cm As Double = 50

            For Each spalten As List(Of ModulSpalte) In ModulSpaltenVonLinks.Values
                For Each spalte As ModulSpalte In spalten
                    ' je Spalte eine Tragschiene am rechten und eine am linken Rand
                    Dim schienePosRechts_cm As Double = spalte.X_Rechts_mm / 10 - CDbl(Gestellsystem.SchienenbreiteEindimensional_m * 100)
                    Dim schienePosLinks_cm As Double = spalte.X_Links_mm / 10
                    If Not listeNachX_cm.ContainsKey(schienePosRechts_cm) Then listeNachX_cm.Add(schienePosRechts_cm, New List(Of Galnelio.Dachzeichnung.Strecke))
                    If Not listeNachX_cm.ContainsKey(schienePosLinks_cm) Then listeNachX_cm.Add(schienePosLinks_cm, New List(Of Galnelio.Dachzeichnung.Strecke))
                    For Each modul As PVModul In spalte.PVModule
                        ' A module counts as topmost when its top is within 1 cm of the column
                        ' top. This test comes first, so a column with a single module gets only
                        ' the downward piece from its top.
                        If Math.Abs(modul.Top_cm - spalte.Y_Oben_mm / 10) <= 1 Then
                            ' ist das modul das oberste
                            listeNachX_cm(schienePosRechts_cm).Add(New Galnelio.Dachzeichnung.Strecke(modul.Top_cm, modul.Top_cm + modultraegerLaenge_cm))
                            listeNachX_cm(schienePosLinks_cm).Add(New Galnelio.Dachzeichnung.Strecke(modul.Top_cm, modul.Top_cm + modultraegerLaenge_cm))
                        ElseIf Math.Abs(modul.Bottom_cm - spalte.Y_Unten_mm / 10) <= 1 Then
                            'ist das modul das unterste
                            Dim startMitte_cm As Double = modul.Top_cm - modultraegerLaenge_cm * 0.5
                            listeNachX_cm(schienePosRechts_cm).Add(New Galnelio.Dachzeichnung.Strecke(startMitte_cm, startMitte_cm + modultraegerLaenge_cm))
                            listeNachX_cm(schienePosRechts_cm).Add(New Galnelio.Dachzeichnung.Strecke(modul.Bottom_cm - modultraegerLaenge_cm, modul.Bottom_cm))
                            listeNachX_cm(schienePosLinks_cm).Add(New Galnelio.Dachzeichnung.Strecke(startMitte_cm, startMitte_cm + modultraegerLaenge_cm))
                            listeNachX_cm(schienePosLinks_cm).Add(New Galnelio.Dachzeichnung.Strecke(modul.Bottom_cm - modultraegerLaenge_cm, modul.Bottom_cm))
                        Else
                            ' Middle modules get one piece centred on their top edge, which joins
                            ' them to the module above.
                            Dim startMitte_cm As Double = modul.Top_cm - modultraegerLaenge_cm * 0.5
                            listeNachX_cm(schienePosRechts_cm).Add(New Galnelio.Dachzeichnung.Strecke(startMitte_cm, startMitte_cm + modultraegerLaenge_cm))
                            listeNachX_cm(schienePosLinks_cm).Add(New Galnelio.Dachzeichnung.Strecke(startMitte_cm, startMitte_cm + modultraegerLaenge_cm))
                        End If
                    Next
                Next
            Next

            For Each paarSchiene As KeyValuePair(Of Double, List(Of Galnelio.Dachzeichnung.Strecke)) In listeNachX_cm
                Dim ListeModultragschieneStrecken As List(Of Galnelio.Dachzeichnung.Strecke) = Galnelio.Dachzeichnung.Strecke.bildeStrecken(paarSchiene.Value)
                For Each abschnitt As Galnelio.Dachzeichnung.Strecke In ListeModultragschieneStrecken
                    ' Vertical rail: X is the column's rail position, Y is the segment start, the
                    ' width is the rail width and the height is the segment length, all in cm.
                    Dim schiene As Rail = getModultraegerschiene(New PointF(CSng(paarSchiene.Key), CSng(abschnitt.Start)), New SizeF(CSng(Gestellsystem.SchienenbreiteEindimensional_m * 100), CSng(abschnitt.Laenge)))
                    Schienen.Add(schiene)
                Next
            Next

        End Sub

        Private Function getModultraegerschiene(startpos As PointF, Size_cm As SizeF) As Rail
            ' The result is returned through the function name. Rails are of type Montageschiene,
            ' use the base scaling factor and start selected.
            getModultraegerschiene = New Rail(startpos, Skalierungsfaktor, RoofElemente, Size_cm, New List(Of Integer), enumArtDerSchiene.Montageschiene)
            getModultraegerschiene.Selected = True
        End Function

        ''' <summary>
        ''' Sucht in der Liste den ersten Key, der innerhalb der Toleranz zum Referenzwert liegt.
        ''' Ist keiner vorhanden, wird der Referenzwert zurückgegeben.
        ''' </summary>
        Private Function findeKey(p_Keys As List(Of Double), p_ref As Double, p_tol As Double) As Double
            ' Double.MinValue marks "not found". Keys arrive ascending from the SortedDictionary
            ' copy, so the smallest key within tolerance wins. With keys 680 and 900, a tolerance
            ' of 2 and a reference of 681.5, the result is 680. A reference of 683 finds nothing
            ' and is returned unchanged.
            Dim getKey As Double = Double.MinValue
            For Each key As Double In p_Keys
                If Math.Abs(key - p_ref) <= p_tol Then
                    getKey = key
                    Exit For
                End If
            Next

            If getKey = Double.MinValue Then getKey = p_ref

            Return getKey
        End Function

#End Region

#Region "Montageplanung"
        Public Sub setze_Bereiche_der_Module()

        End Sub
#End Region

#Region "Montageplanung"
        Private Function ist_Maximal_ein_Modul_in_Spalte_ausgelassen(spalteOben As GeneratorEinheitSpalte, spalteUnten As GeneratorEinheitSpalte) As Boolean
            ' Compares the vertical gap between two stacked columns, after subtracting the
            ' horizontal distance, against 20 mm. A column bottom at 2000 mm, a next top at 2330
            ' mm and a 300 mm distance leave 30 mm, so the result is False.
            Dim horizontalAbstand_mm As Double = CDbl(Me.Gestellsystem.HorizontalAbstand_m(False) * 1000)
            Dim abstandSpalten_mm As Double = spalteUnten.Y_Oben_mm - spalteOben.Y_Unten_mm
            Dim ausgelassene_mm As Double = abstandSpalten_mm - horizontalAbstand_mm
            Return ausgelassene_mm < 20
        End Function

        ' gibt zurück, ob maximal ein Modul ausgelassen wurde, wenn namlich dieser zwischentraeger ausgelassen werden soll
        Private Function ist_Maximal_ein_Modul_in_Reihe_ausgelassen(modulReiheLinks As GeneratorEinheitReihe, modulReiheRechts As GeneratorEinheitReihe) As Boolean

            ' The minimum span is one unit width plus twice the horizontal distance, in mm. With
            ' 170 cm units and 0.3 m, that is 1700 + 600 = 2300 mm. A gap of 2310 mm leaves 10 mm,
            ' which is below 20, so True; any gap smaller than the minimum also gives True.
            Dim volleReihengroesseLaengeMin_mm As Double = Me.Gestellsystem.getEinheit(Me.RoofElemente, False).Width_cm * 10 + CSng(2 * Me.Gestellsystem.HorizontalAbstand_m(False) * 1000)
            Dim abstandReihen_mm As Double = modulReiheRechts.X_Links_mm - modulReiheLinks.X_Rechts_mm
            Dim ausgelassene_mm As Double = abstandReihen_mm - volleReihengroesseLaengeMin_mm
            Return ausgelassene_mm < 20

        End Function

#End Region

#Region "Montageplanung"
        ''' <summary>
        ''' Fields with up to 6 rows lie entirely in zone 1. Otherwise the first three positions and
        ''' those from anzahl_Reihen - 2 upward belong to it: for 20 rows, positions up to 3 and
        ''' from 18 on.
        ''' </summary>
        Private Function ist_im_1_Bereich(anzahl_Reihen As Integer, pos_X As Integer) As Boolean
            If anzahl_Reihen <= 6 Then Return True
            If pos_X <= 3 Then Return True
            If pos_X < anzahl_Reihen - 2 Then Return False
            Return True
        End Function

        ''' <summary>
        ''' Zone 2 is the band next to zone 1: positions up to 6 and from anzahl_Reihen - 5 upward.
        ''' For 20 rows that is 4 to 6 and 15 to 17; for 10 rows it is 4 to 7, which leaves zone 3
        ''' empty.
        ''' </summary>
        Private Function ist_im_2_Bereich(anzahl_Reihen As Integer, pos_X As Integer) As Boolean
            If ist_im_1_Bereich(anzahl_Reihen, pos_X) Then Return False
            If pos_X <= 6 Then Return True
            If pos_X < anzahl_Reihen - 5 Then Return False
            Return True
        End Function

        ''' <summary>
        ''' Zone 3 is everything left after zones 1 and 2: positions 7 to 14 for 20 rows.
        ''' </summary>
        Private Function ist_im_3_Bereich(anzahl_Reihen As Integer, pos_X As Integer) As Boolean
            If ist_im_1_Bereich(anzahl_Reihen, pos_X) OrElse ist_im_2_Bereich(anzahl_Reihen, pos_X) Then Return False
            Return True
        End Function

        ''' <summary>
        ''' Up to 4 columns are all in zone O. Otherwise it covers the first two positions and those
        ''' from anzahl_Spalten - 1 upward: for 10 columns, 1, 2, 9 and 10.
        ''' </summary>
        Private Function ist_im_O_Bereich(anzahl_Spalten As Integer, pos_X As Integer) As Boolean
            If anzahl_Spalten <= 4 Then Return True
            If pos_X <= 2 Then Return True
            If pos_X < anzahl_Spalten - 1 Then Return False
            Return True
        End Function

        ''' <summary>
        ''' Zone OM is the band inside O: positions up to 4 and from anzahl_Spalten - 3 upward,
        ''' excluding O. For 10 columns that is 3, 4, 7 and 8.
        ''' </summary>
        Private Function ist_im_OM_Bereich(anzahl_Spalten As Integer, pos_X As Integer) As Boolean
            If ist_im_O_Bereich(anzahl_Spalten, pos_X) Then Return False
            If pos_X <= 4 Then Return True
            If pos_X < anzahl_Spalten - 3 Then Return False
            Return True
        End Function

        ''' <summary>
        ''' Zone M is the remainder, 5 and 6 for 10 columns.
        ''' </summary>
        Private Function ist_im_M_Bereich(anzahl_Spalten As Integer, pos_X As Integer) As Boolean
            If ist_im_OM_Bereich(anzahl_Spalten, pos_X) OrElse ist_im_O_Bereich(anzahl_Spalten, pos_X) Then Return False
            Return True
        End Function
#End Region

#Region "Montageplanung"

        ''' <summary>
        ''' Matches on exact equality of both Left_cm and Top_cm and returns Nothing when no module
        ''' matches. Each module in PvModule is converted to PVModulMach1FastWest, which throws for
        ''' any other type. The ballast methods use the result directly, so every position they look
        ''' up must belong to this field.
        ''' </summary>
        Private Function finde_Modul(top_cm As Double, left_cm As Double) As Obrotor.Dachzeichung.Controls.PVModulMach1FastWest
            Dim gefundenesModul As Obrotor.Dachzeichung.Controls.PVModulMach1FastWest = Nothing
            For Each modul As Obrotor.Dachzeichung.Controls.PVModulMach1FastWest In Me.PvModule
                If modul.Left_cm <> left_cm Then Continue For
                If modul.Top_cm <> top_cm Then Continue For
                gefundenesModul = modul
                Exit For
            Next

            Return gefundenesModul
        End Function
#End Region

#Region "Montageplanung"
        Private Sub setze_Beschwerung_der_Module()

        End Sub

        ''' <summary>
        ''' Enforces minimum ballast per column, split by module orientation: 270 degrees counts as
        ''' the upper side, 90 degrees as the lower side. The first column needs round(n/3)+1
        ''' weights of 20 kg on its upper side and two of 10 kg on its lower side. The last column
        ''' mirrors this, and middle columns need two 10 kg weights on both sides. A side below its
        ''' threshold has its Ballast_kg reassigned by verteilungRestGewichteAufModule.
        ''' </summary>
        Private Function MindestBallastierung() As Boolean
            Dim erfuellt As Boolean = False
            Dim maximalesGewicht As Integer = 20
            Dim minimalesGewicht As Integer = 10
            Dim spaltenNachX As SortedDictionary(Of Double, List(Of GeneratorEinheitSpalte)) = ZusammenhaengendePvGeneratorEinheitenVonLinks
            Dim reihenFolge As New List(Of Double)
            reihenFolge.AddRange(spaltenNachX.Keys)
            reihenFolge.Sort()
            ' erfuellt is not changed after this line, so the function returns True whatever the
            ' weights are; its effect lies in the reassigned Ballast_kg values.
            erfuellt = True
            For i As Integer = 0 To reihenFolge.Count - 1
                Dim listeSpalten As List(Of GeneratorEinheitSpalte) = spaltenNachX(reihenFolge(i))
                For Each spalte As GeneratorEinheitSpalte In listeSpalten
                    Dim modulListeOben As New List(Of PVModul)
                    Dim modulListeUnten As New List(Of PVModul)
                    For Each einheit As GeneratorEinheitControl In spalte.Einheiten
                        For Each modul As PVModul In einheit.PV_Module
                            ' Only exactly 270 and 90 degrees are sorted into a side; modules at
                            ' any other angle are ignored by this check.
                            If modul.Ausrichtung_Grad = 270 Then
                                modulListeOben.Add(modul)
                            End If
                            If modul.Ausrichtung_Grad = 90 Then
                                modulListeUnten.Add(modul)
                            End If
                        Next
                    Next
                    Dim obenGewicht_kg As Double = 0
                    For Each modul As PVModul In modulListeOben
                        ' The ballast is read from the field's own module at the same position,
                        ' not from the unit's module object.
                        obenGewicht_kg += finde_Modul(modul.Top_cm, modul.Left_cm).Ballastierung.Ballast_kg
                    Next
                    Dim untenGewicht_kg As Double = 0
                    For Each modul As PVModul In modulListeUnten
                        untenGewicht_kg += finde_Modul(modul.Top_cm, modul.Left_cm).Ballastierung.Ballast_kg
                    Next
                    ' With a single column, only this first-column branch runs, so the last-column
                    ' rule is never applied.
                    If i = 0 Then ' Erste Reihe von Spalten
                        ' For 7 upper modules, round(7/3) = 2, plus 1 gives 3 weights, so the
                        ' threshold is 60 kg; n/3 never ends in .5, so rounding ties cannot occur.
                        Dim maximalesGewicht_Zaehler As Integer = CInt(Math.Round(modulListeOben.Count / 3) + 1)
                        Dim maximalesGewicht_Gewicht_kg As Double = maximalesGewicht_Zaehler * maximalesGewicht
                        If obenGewicht_kg < maximalesGewicht_Gewicht_kg Then
                            verteilungRestGewichteAufModule(maximalesGewicht, maximalesGewicht_Zaehler, modulListeOben)
                        End If
                        Dim minimalesGewicht_Gewicht As Double = 2 * minimalesGewicht
                        If untenGewicht_kg < minimalesGewicht_Gewicht Then
                            verteilungRestGewichteAufModule(minimalesGewicht, 2, modulListeUnten)
                        End If
                    ElseIf i = reihenFolge.Count - 1 Then ' letzte Reihe von Spalten
                        Dim maximalesGewicht_Zaehler As Integer = CInt(Math.Round(modulListeUnten.Count / 3) + 1)
                        Dim minimalesGewicht_Gewicht As Double = 2 * minimalesGewicht
                        If obenGewicht_kg < minimalesGewicht_Gewicht Then
                            verteilungRestGewichteAufModule(minimalesGewicht, 2, modulListeOben)
                        End If
                        Dim maximalesGewicht_Gewicht_kg As Double = maximalesGewicht_Zaehler * maximalesGewicht
                        If untenGewicht_kg < maximalesGewicht_Gewicht_kg Then
                            verteilungRestGewichteAufModule(maximalesGewicht, maximalesGewicht_Zaehler, modulListeUnten)
                        End If
                    Else
                        Dim minimalesGewicht_Gewicht As Double = 2 * minimalesGewicht
                        If obenGewicht_kg < minimalesGewicht_Gewicht Then
                            verteilungRestGewichteAufModule(minimalesGewicht, 2, modulListeOben)
                        End If
                        If untenGewicht_kg < minimalesGewicht_Gewicht Then
                            verteilungRestGewichteAufModule(minimalesGewicht, 2, modulListeUnten)
                        End If
                    End If
                Next
            Next

            Return erfuellt
        End Function
#End Region

#Region "Montageplanung"
        Private Sub Ballastverteilung()

            ' With a primary stone size set, each column's ballast is split into stones per
            ' orientation. Otherwise each unit's ballast is split between its upper and lower rail
            ' according to its vertical neighbours.
            If Me.Gestellsystem.SteinGroessePrimaer > 0 Then
                For Each reihenFolge As List(Of GeneratorEinheitSpalte) In ZusammenhaengendePvGeneratorEinheitenVonLinks.Values
                    For Each spalte As GeneratorEinheitSpalte In reihenFolge
                        Dim modulListe270 As New List(Of PVModul)
                        Dim modulListe90 As New List(Of PVModul)
                        For Each einheit As GeneratorEinheitControl In spalte.Einheiten
                            For Each modul As PVModul In einheit.PV_Module
                                If modul.Ausrichtung_Grad = 270 Then modulListe270.Add(modul)
                                If modul.Ausrichtung_Grad = 90 Then modulListe90.Add(modul)
                            Next
                        Next
                        ' Each orientation is distributed separately, so 270 and 90 degree modules
                        ' of one column never share stones.
                        BallastNachSteingewichtenVerteilen(modulListe270)
                        BallastNachSteingewichtenVerteilen(modulListe90)
                    Next
                Next
            Else
                For Each reihenFolge As List(Of GeneratorEinheitSpalte) In ZusammenhaengendePvGeneratorEinheitenVonLinks.Values
                    For Each spalte As GeneratorEinheitSpalte In reihenFolge
                        For Each einheit As GeneratorEinheitControl In spalte.Einheiten
                            If Not einheit.hatOberenNachbar AndAlso einheit.hatUnterenNachbar Then
                                ' Ballast des unteren Nachbarn je Ausrichtung
                                Dim nachbarBallast90_kg As Double = 0
                                Dim nachbarBallast270_kg As Double = 0
                                ' The neighbour's value per orientation is overwritten, not
                                ' summed, so with several modules of one orientation the last one
                                ' wins.
                                For Each nachbarModul As PVModul In einheit.UntererNachbar.PV_Module
                                    Dim nachbarMach1 As Obrotor.Dachzeichung.Controls.PVModulMach1FastWest = finde_Modul(nachbarModul.Top_cm, nachbarModul.Left_cm)
                                    If nachbarMach1.Ausrichtung_Grad = 90 Then
                                        nachbarBallast90_kg = nachbarMach1.Ballastierung.Ballast_kg
                                    ElseIf nachbarMach1.Ausrichtung_Grad = 270 Then
                                        nachbarBallast270_kg = nachbarMach1.Ballastierung.Ballast_kg
                                    End If
                                Next
                                For Each modul As PVModul In einheit.PV_Module
                                    Dim modulMach1 As Obrotor.Dachzeichung.Controls.PVModulMach1FastWest = finde_Modul(modul.Top_cm, modul.Left_cm)
                                    ' Example: own ballast 40 kg and lower neighbour 30 kg on the
                                    ' same side give Unten = 20 and Oben = 20 + 15 = 35 kg.
                                    ' Math.Round rounds halves to even, so 12.5 becomes 12.
                                    Dim eigenerBallast_kg As Double = modulMach1.Ballastierung.Ballast_kg * 0.5
                                    Dim nachbarBallast_kg As Double = 0
                                    If modulMach1.Ausrichtung_Grad = 90 Then
                                        nachbarBallast_kg = nachbarBallast90_kg * 0.5
                                    ElseIf modulMach1.Ausrichtung_Grad = 270 Then
                                        nachbarBallast_kg = nachbarBallast270_kg * 0.5
                                    End If
                                    modulMach1.Ballastierung.Ballast_Verteilt_Unten_kg = Math.Round(eigenerBallast_kg, 0)
                                    modulMach1.Ballastierung.Ballast_Verteilt_Oben_kg = Math.Round(eigenerBallast_kg + nachbarBallast_kg, 0)
                                Next
                            ElseIf einheit.hatOberenNachbar AndAlso einheit.hatUnterenNachbar Then
                                ' Ballast des unteren Nachbarn je Ausrichtung
                                Dim nachbarBallast90_kg As Double = 0
                                Dim nachbarBallast270_kg As Double = 0
                                For Each nachbarModul As PVModul In einheit.UntererNachbar.PV_Module
                                    Dim nachbarMach1 As Obrotor.Dachzeichung.Controls.PVModulMach1FastWest = finde_Modul(nachbarModul.Top_cm, nachbarModul.Left_cm)
                                    If nachbarMach1.Ausrichtung_Grad = 90 Then
                                        nachbarBallast90_kg = nachbarMach1.Ballastierung.Ballast_kg
                                    ElseIf nachbarMach1.Ausrichtung_Grad = 270 Then
                                        nachbarBallast270_kg = nachbarMach1.Ballastierung.Ballast_kg
                                    End If
                                Next
                                ' For a middle unit only Ballast_Verteilt_Unten_kg is set, to half
                                ' its own plus half the lower neighbour's ballast;
                                ' Ballast_Verteilt_Oben_kg keeps its earlier value.
                                For Each modul As PVModul In einheit.PV_Module
                                    Dim modulMach1 As Obrotor.Dachzeichung.Controls.PVModulMach1FastWest = finde_Modul(modul.Top_cm, modul.Left_cm)
                                    Dim eigenerBallast_kg As Double = modulMach1.Ballastierung.Ballast_kg * 0.5
                                    Dim nachbarBallast_kg As Double = 0
                                    If modulMach1.Ausrichtung_Grad = 90 Then
                                        nachbarBallast_kg = nachbarBallast90_kg * 0.5
                                    ElseIf modulMach1.Ausrichtung_Grad = 270 Then
                                        nachbarBallast_kg = nachbarBallast270_kg * 0.5
                                    End If
                                    modulMach1.Ballastierung.Ballast_Verteilt_Unten_kg = Math.Round(eigenerBallast_kg + nachbarBallast_kg, 0)
                                Next
                            ElseIf einheit.hatOberenNachbar AndAlso Not einheit.hatUnterenNachbar Then
                                ' A bottom unit takes over the lower value of the matching upper
                                ' module and hands that module half of its own ballast in return.
                                ' The value read is whatever the upper module holds when this unit
                                ' is reached, and the last same-orientation upper module is the
                                ' one used. An upper module with the same orientation must exist,
                                ' because oberesModul is used without a check.
                                Dim obereEinheit As GeneratorEinheitControl = einheit.ObererNachbar
                                For Each modul As PVModul In einheit.PV_Module
                                    Dim obererBallast_kg As Double = 0
                                    Dim oberesModul As Obrotor.Dachzeichung.Controls.PVModulMach1FastWest = Nothing
                                    For Each obererModul As PVModul In obereEinheit.PV_Module
                                        If obererModul.Ausrichtung_Grad <> modul.Ausrichtung_Grad Then Continue For
                                        oberesModul = finde_Modul(obererModul.Top_cm, obererModul.Left_cm)
                                        obererBallast_kg = oberesModul.Ballastierung.Ballast_Verteilt_Unten_kg
                                    Next
                                    Dim modulMach1 As Obrotor.Dachzeichung.Controls.PVModulMach1FastWest = finde_Modul(modul.Top_cm, modul.Left_cm)
                                    Dim eigenerBallast_kg As Double = modulMach1.Ballastierung.Ballast_kg * 0.5
                                    modulMach1.Ballastierung.Ballast_Verteilt_Unten_kg = Math.Round(obererBallast_kg, 0)
                                    oberesModul.Ballastierung.Ballast_Verteilt_Unten_kg = Math.Round(eigenerBallast_kg, 0)
                                Next
                            Else
                                ' A unit with no upper neighbour also lands here when it has no
                                ' lower neighbour, and its ballast is split evenly, rounded,
                                ' between upper and lower rail.
                                For Each modul As PVModul In einheit.PV_Module
                                    Dim modulMach1 As Obrotor.Dachzeichung.Controls.PVModulMach1FastWest = finde_Modul(modul.Top_cm, modul.Left_cm)
                                    Dim halberBallast_kg As Double = modulMach1.Ballastierung.Ballast_kg * 0.5
                                    modulMach1.Ballastierung.Ballast_Verteilt_Unten_kg = Math.Round(halberBallast_kg, 0)
                                    modulMach1.Ballastierung.Ballast_Verteilt_Oben_kg = Math.Round(halberBallast_kg, 0)
                                Next
                            End If
                        Next
                    Next
                Next
            End If

        End Sub

        ''' <summary>
        ''' n modules in a row stand on n+1 rails. The total ballast, rounded to 0.1 kg, is
        ''' converted into primary stones. These are first spread evenly over all rails and the rest
        ''' goes to chosen rails. With secondary stones, the leftover weight is expressed in those
        ''' instead. An empty list or a total of zero changes nothing.
        ''' </summary>
        Private Sub BallastNachSteingewichtenVerteilen(p_module As List(Of PVModul))
            Dim ballast_total_kg As Double = 0
            Dim module_in_reihe As Integer = p_module.Count + 1
            ballast_total_kg = 0
            For Each modul As PVModul In p_module
                Dim modulMach1 As Obrotor.Dachzeichung.Controls.PVModulMach1FastWest = finde_Modul(modul.Top_cm, modul.Left_cm)
                ballast_total_kg += modulMach1.Ballastierung.Ballast_kg
            Next

            ballast_total_kg = Math.Round(ballast_total_kg, 1)

            If ballast_total_kg > 0 Then
                ' Example: 3 modules (4 rails), 130 kg total and 25 kg primary stones give
                ' floor(5.2) = 5 stones.
                Dim anzArrayFelder As Integer = CInt(Math.Floor(ballast_total_kg / Gestellsystem.SteinGroessePrimaer))
                Dim anzSekundaer As Integer = 0
                Dim temp_ArrayFelder As Integer

                ' Without secondary stones one extra primary stone is added, which rounds the
                ' total up: 5 becomes 6 in the example.
                If Gestellsystem.SteinGroesseSekondaer = 0 Then
                    anzArrayFelder += 1
                End If
                ' Whole stones per rail: floor(6/4) = 1, so every rail gets 25 kg. The remaining 6
                ' - 4 = 2 stones go to chosen rails.
                temp_ArrayFelder = CInt(Math.Floor(anzArrayFelder / module_in_reihe))

                If temp_ArrayFelder >= 1 Then
                    setzeModulgewicht(temp_ArrayFelder * Gestellsystem.SteinGroessePrimaer, p_module)
                End If
                Dim restGewicht As Integer = anzArrayFelder - temp_ArrayFelder * module_in_reihe

                If Gestellsystem.SteinGroesseSekondaer > 0 Then
                    ' With 10 kg secondary stones, the example gives 130 - 5*25 = 5 kg, plus the 1
                    ' undistributed primary stone = 30 kg. That is ceil(30/10) = 3 secondary
                    ' stones, and since floor(3/4) = 0 all three go to chosen rails.
                    Dim ballast_rest_kg As Double = ballast_total_kg - anzArrayFelder * Gestellsystem.SteinGroessePrimaer
                    ballast_rest_kg += restGewicht * Gestellsystem.SteinGroessePrimaer
                    anzSekundaer = CInt(Math.Ceiling(ballast_rest_kg / Gestellsystem.SteinGroesseSekondaer))
                    temp_ArrayFelder = CInt(Math.Floor(anzSekundaer / module_in_reihe))
                    If temp_ArrayFelder > 0 Then
                        setzeModulgewicht(temp_ArrayFelder * Gestellsystem.SteinGroesseSekondaer, p_module)
                    End If
                    Dim anzRest As Integer = anzSekundaer - temp_ArrayFelder * module_in_reihe
                    verteilungRestGewichteAufSchienen(Gestellsystem.SteinGroesseSekondaer, anzRest, p_module)
                Else
                    verteilungRestGewichteAufSchienen(Gestellsystem.SteinGroessePrimaer, restGewicht, p_module)
                End If
            End If

        End Sub

        ''' <summary>
        ''' Modules are ordered by Top_cm, and a second module with the same top is skipped. The
        ''' topmost module also carries the upper rail in Ballast_Verteilt_Oben_kg. Every module
        ''' carries the rail below it in Ballast_Verteilt_Unten_kg, so n modules hold n+1 rail
        ''' values. A weight of 0 returns at once.
        ''' </summary>
        Private Sub setzeModulgewicht(p_gewicht As Double, ByRef p_restModule As List(Of PVModul))
            If p_gewicht = 0 Then Return

            Dim dictModule As New SortedList(Of Single, Obrotor.Dachzeichung.Controls.PVModulMach1FastWest)
            Dim temp_pvmodul As Obrotor.Dachzeichung.Controls.PVModulMach1FastWest
            For Each restModul As PVModul In p_restModule
                temp_pvmodul = finde_Modul(restModul.Top_cm, restModul.Left_cm)
                If dictModule.ContainsKey(temp_pvmodul.Top_cm) Then Continue For
                dictModule.Add(temp_pvmodul.Top_cm, temp_pvmodul)
            Next

            Dim listCount As Integer = dictModule.Values.Count - 1
            For index As Integer = 0 To listCount
                Dim temp_modul As Obrotor.Dachzeichung.Controls.PVModulMach1FastWest = dictModule.Values(index)
                If index = 0 Then
                    ' das erste Modul erhält auch die obere Schiene
                    temp_modul.Ballastierung.Ballast_Verteilt_Oben_kg = setzeWertBallast(temp_modul.Ballastierung.Ballast_Verteilt_Oben_kg, p_gewicht)
                End If
                temp_modul.Ballastierung.Ballast_Verteilt_Unten_kg = setzeWertBallast(temp_modul.Ballastierung.Ballast_Verteilt_Unten_kg, p_gewicht)
            Next

        End Sub

        ''' <summary>
        ''' A negative start value counts as unset and is replaced rather than added to: (-1, 25)
        ''' gives 25, while (10, 25) gives 35. Adding 0 therefore turns an unset value into 0.
        ''' </summary>
        Private Function setzeWertBallast(p_ausgangsWert As Double, p_additionswert As Double) As Double
            If p_ausgangsWert < 0 Then Return p_additionswert
            Return p_ausgangsWert + p_additionswert
        End Function

        ''' <summary>
        ''' Rails are numbered 0 at the top to n at the bottom for n modules. With an odd count one
        ''' stone goes to the middle rail, then half the rest from the top down and half from the
        ''' bottom up. For 3 modules and 3 stones the rails are 2, 0 and 3. Each chosen rail
        ''' receives p_gewicht once.
        ''' </summary>
        Private Sub verteilungRestGewichteAufSchienen(p_gewicht As Double, p_restAnzahl As Integer, ByRef p_restModule As List(Of PVModul))
            Dim listBallastSchienen As New List(Of Integer)
            If p_restAnzahl = 0 Then Return

            Dim anzSchienen As Integer = p_restModule.Count + 1
            If p_restAnzahl = 1 Then
                ' ein einzelner Stein kommt auf die mittlere Schiene
                listBallastSchienen.Add(CInt(Math.Round((p_restModule.Count + 1) * 0.5, 0)))
            Else
                If p_restAnzahl Mod 2 = 1 Then
                    listBallastSchienen.Add(CInt(Math.Round((p_restModule.Count + 1) * 0.5, 0)))
                    p_restAnzahl -= 1
                End If
                ' die Hälfte von oben, die andere Hälfte von unten verteilen
                Dim anzahlHaelfte As Integer = CInt(p_restAnzahl * 0.5)
                For index_oben As Integer = 0 To anzSchienen - 1
                    If anzahlHaelfte <= 0 Then Exit For
                    listBallastSchienen.Add(index_oben)
                    anzahlHaelfte -= 1
                Next
                anzahlHaelfte = CInt(p_restAnzahl * 0.5)
                For index_unten As Integer = anzSchienen - 1 To 0 Step -1
                    If anzahlHaelfte <= 0 Then Exit For
                    listBallastSchienen.Add(index_unten)
                    anzahlHaelfte -= 1
                Next
            End If

            Dim dictModule As New SortedList(Of Single, Obrotor.Dachzeichung.Controls.PVModulMach1FastWest)
            Dim temp_pvmodul As Obrotor.Dachzeichung.Controls.PVModulMach1FastWest
            For Each restModul As PVModul In p_restModule
                temp_pvmodul = finde_Modul(restModul.Top_cm, restModul.Left_cm)
                If Not dictModule.ContainsKey(temp_pvmodul.Top_cm) Then
                    dictModule.Add(temp_pvmodul.Top_cm, temp_pvmodul)
                End If
            Next

            Dim schienenIndex As Integer = 0
            For index As Integer = 0 To dictModule.Values.Count - 1
                Dim temp_modul As Obrotor.Dachzeichung.Controls.PVModulMach1FastWest = dictModule.Values(index)
                ' Rail 0 maps to the top module's Oben value and rail 1 to its Unten value. Each
                ' later module k maps its Unten value to rail k+1. The calls with 0 first turn
                ' unset negative values into 0.
                If index = 0 Then
                    ' das erste Modul liegt auf der oberen und der unteren Schiene
                    temp_modul.Ballastierung.Ballast_Verteilt_Oben_kg = setzeWertBallast(temp_modul.Ballastierung.Ballast_Verteilt_Oben_kg, 0)
                    temp_modul.Ballastierung.Ballast_Verteilt_Unten_kg = setzeWertBallast(temp_modul.Ballastierung.Ballast_Verteilt_Unten_kg, 0)
                    If listBallastSchienen.Contains(0) Then
                        temp_modul.Ballastierung.Ballast_Verteilt_Oben_kg = setzeWertBallast(temp_modul.Ballastierung.Ballast_Verteilt_Oben_kg, p_gewicht)
                    End If
                    If listBallastSchienen.Contains(1) Then
                        temp_modul.Ballastierung.Ballast_Verteilt_Unten_kg = setzeWertBallast(temp_modul.Ballastierung.Ballast_Verteilt_Unten_kg, p_gewicht)
                    End If
                    schienenIndex += 2
                Else
                    temp_modul.Ballastierung.Ballast_Verteilt_Unten_kg = setzeWertBallast(temp_modul.Ballastierung.Ballast_Verteilt_Unten_kg, 0)
                    If listBallastSchienen.Contains(schienenIndex) Then
                        temp_modul.Ballastierung.Ballast_Verteilt_Unten_kg = setzeWertBallast(temp_modul.Ballastierung.Ballast_Verteilt_Unten_kg, p_gewicht)
                    End If
                    schienenIndex += 1
                End If
            Next
        End Sub

        ''' <summary>
        ''' Picks module indices in Top_cm order. A single weight goes to the middle; otherwise an
        ''' odd weight goes to the middle and the rest is taken every third module from the top and
        ''' from the bottom. Chosen modules get Ballast_kg = p_gewicht and all others are set to 0,
        ''' so existing ballast on this side is replaced. For 7 modules and 3 weights, modules 4, 0
        ''' and 6 get the weight.
        ''' </summary>
        Private Sub verteilungRestGewichteAufModule(p_gewicht As Double, p_restAnzahl As Integer, ByRef p_restModule As List(Of PVModul))
            Dim ballastModule As New List(Of Integer)
            If p_restAnzahl = 0 Then Return

            Dim temp_anzModule As Integer = p_restModule.Count
            If p_restAnzahl = 1 Then
                ' Math.Round rounds halves to even, so 5 modules give round(2.5) = 2 and 7 modules
                ' give round(3.5) = 4.
                ballastModule.Add(CInt(Math.Round(temp_anzModule * 0.5, 0)))
            Else
                If p_restAnzahl Mod 2 = 1 Then
                    ballastModule.Add(CInt(Math.Round(temp_anzModule * 0.5, 0)))
                    p_restAnzahl -= 1
                End If
                ' jedes dritte Modul, die Hälfte von oben, die andere Hälfte von unten
                Dim anzahlHaelfte As Integer = CInt(p_restAnzahl * 0.5)
                For index_oben As Integer = 0 To temp_anzModule - 1 Step 3
                    If anzahlHaelfte <= 0 Then Exit For
                    ballastModule.Add(index_oben)
                    anzahlHaelfte -= 1
                Next
                anzahlHaelfte = CInt(p_restAnzahl * 0.5)
                For index_unten As Integer = temp_anzModule - 1 To 0 Step -3
                    If anzahlHaelfte <= 0 Then Exit For
                    ballastModule.Add(index_unten)
                    anzahlHaelfte -= 1
                Next
            End If

            Dim dictModule As New SortedList(Of Single, Obrotor.Dachzeichung.Controls.PVModulMach1FastWest)
            Dim temp_pvmodul As Obrotor.Dachzeichung.Controls.PVModulMach1FastWest
            For Each restModul As PVModul In p_restModule
                temp_pvmodul = finde_Modul(restModul.Top_cm, restModul.Left_cm)
                If dictModule.ContainsKey(temp_pvmodul.Top_cm) Then Continue For
                dictModule.Add(temp_pvmodul.Top_cm, temp_pvmodul)
            Next

            Dim modulIndex As Integer = 0
            For index As Integer = 0 To dictModule.Values.Count - 1
                Dim temp_modul As Obrotor.Dachzeichung.Controls.PVModulMach1FastWest = dictModule.Values(index)
                If ballastModule.Contains(modulIndex) Then
                    temp_modul.Ballastierung.Ballast_kg = p_gewicht
                Else
                    temp_modul.Ballastierung.Ballast_kg = 0
                End If
                modulIndex += 1
            Next
        End Sub

        ''' <summary>
        ''' Returns False only when the field has at least 20 modules, at least 5 columns and at
        ''' least 4 rows; anything smaller counts as small.
        ''' </summary>
        Private Function istKleinfeld() As Boolean
            If PvModule.Count < 20 Then Return True
            If ModulSpaltenVonLinks.Count < 5 Then Return True
            If ModulReihenVonOben.Count >= 4 Then Return False
            Return True
        End Function
#End Region

#End Region


#Region "Statik für Montageplanung (wird nicht genutzt)"
#Region "Widerstände "

#Region "Schiene"
        ''' <summary>
        ''' These three criteria return fixed counts of 2, 2 and 3.
        ''' </summary>
        Private Function getKriteriumEinzelwert() As Integer
            Return 2
        End Function

        Private Function getKriteriumReihenwert() As Integer
            Return 2
        End Function

        Private Function getKriteriumBlockwert() As Integer
            Return 3
        End Function
#End Region

#End Region
#End Region


#Region "Zusammengefasste Module"
        Public Overrides Function erzeugeZusammenGefassteModulFelder(p_ListeModule As System.Collections.Generic.ICollection(Of Galnelio.Dachzeichnung.Controls.PVModul), p_HochkantAbstandHorizontal_mm As Double, p_HochkantAbstandVertikal_mm As Double, p_QuerAbstandHorizontal_mm As Double, p_QuerAbstandVertikal_mm As Double, ByRef r_Dach As Galnelio.Dachzeichnung.UserRoofComplete, p_EinrueckungMontageschieneProzent As Double) As ICollection(Of IModulFeld)
            ' Collects the modules that are not Hochkant; only the landscape (Quer) distances are
            ' passed on to the shared builder below.
            Dim p_QuerModule As New List(Of PVModul)

            For Each modul As PVModul In p_ListeModule
                If modul.Hochkant Then Continue For
                p_QuerModule.Add(modul)
            Next

            Dim p_pvGeneratorEinheiten As New List(Of GeneratorEinheitControl)
            For Each modul As PVModul In p_ListeModule
                ' Each generator unit is taken once; a Nothing unit can also enter the list once
                ' and is skipped by the shared builder.
                If p_pvGeneratorEinheiten.Contains(CType(modul.PvGeneratorEinheit, GeneratorEinheitControl)) Then Continue For
                p_pvGeneratorEinheiten.Add(CType(modul.PvGeneratorEinheit, GeneratorEinheitControl))
            Next

            Dim listeFelder As New List(Of IModulFeld)(Mach1FastWestAufstaenderungOstWest.erzeugeZusammenGefassteModulFelder(p_pvGeneratorEinheiten, p_QuerAbstandHorizontal_mm, p_QuerAbstandVertikal_mm, r_Dach))

            Return listeFelder

        End Function

        ''' <summary>
        ''' Collects each module once, in the order of units and then modules within each unit.
        ''' </summary>
        Protected Shared Function getModuleAusGeneratorEinheiten(feld As List(Of IGeneratorEinheit)) As List(Of PVModul)
            Dim module_ As New List(Of PVModul)
            For Each generatorEinheit As IGeneratorEinheit In feld
                For Each modul As PVModul In generatorEinheit.PV_Module
                    If module_.Contains(modul) Then Continue For
                    module_.Add(modul)
                Next
            Next
            Return module_
        End Function

        Private Overloads Shared Function erzeugeZusammenGefassteModulFelder(p_generatorEinheiten As ICollection(Of GeneratorEinheitControl), p_AbstandHorizontal_mm As Double, p_AbstandVertikal_mm As Double, ByRef r_dach As Galnelio.Dachzeichnung.UserRoofComplete) As ICollection(Of IModulFeld)
            ' Enlarging the distances by 5% lets slightly wider gaps still count as adjacent: 20
            ' mm becomes 21 mm.
            Dim toleranzProzent As Double = 0.05
            p_AbstandHorizontal_mm = (1 + toleranzProzent) * p_AbstandHorizontal_mm
            p_AbstandVertikal_mm = (1 + toleranzProzent) * p_AbstandVertikal_mm
            ' All links are cleared first, so neighbour relations from an earlier call cannot
            ' survive into this grouping.
            For Each modulEinheit As GeneratorEinheitControl In p_generatorEinheiten

                If modulEinheit Is Nothing Then Continue For 'Kein Modulfeld auf ausgespartem Modul
                modulEinheit.LinkerNachbar = Nothing
                modulEinheit.RechterNachbar = Nothing
                modulEinheit.ObererNachbar = Nothing
                modulEinheit.UntererNachbar = Nothing
            Next

            For Each modulEinheit As GeneratorEinheitControl In p_generatorEinheiten
                Dim links As Single
                Dim rechts As Single
                Dim oben As Single
                Dim unten As Single

                If modulEinheit Is Nothing Then Continue For
                links = modulEinheit.Left_cm * 10 ' in mm
                rechts = modulEinheit.Right_cm * 10
                oben = modulEinheit.Top_cm * 10
                unten = modulEinheit.Bottom_cm * 10

                For Each modulEinheit2 As GeneratorEinheitControl In p_generatorEinheiten
                    Dim links_ As Single
                    Dim rechts_ As Single
                    Dim oben_ As Single
                    Dim unten_ As Single

                    If modulEinheit Is modulEinheit2 Then Continue For
                    links_ = modulEinheit2.Left_cm * 10 ' in mm
                    rechts_ = modulEinheit2.Right_cm * 10
                    oben_ = modulEinheit2.Top_cm * 10
                    unten_ = modulEinheit2.Bottom_cm * 10

                    ' Horizontal neighbours must lie strictly to the side within the enlarged gap,
                    ' with top and bottom edges within 1 mm. Example: B's right edge at 990 mm and
                    ' A's left edge at 1000 mm with 21 mm: 990 + 21 >= 1000 and 990 < 1000, so B
                    ' becomes A's left neighbour.
                    If rechts_ + p_AbstandHorizontal_mm >= links AndAlso rechts_ < links AndAlso Math.Abs(oben_ - oben) <= 1 AndAlso Math.Abs(unten_ - unten) <= 1 Then
                        modulEinheit.LinkerNachbar = modulEinheit2
                        modulEinheit2.RechterNachbar = modulEinheit
                    End If

                    If links_ - p_AbstandHorizontal_mm <= rechts AndAlso links_ > rechts AndAlso Math.Abs(oben_ - oben) <= 1 AndAlso Math.Abs(unten_ - unten) <= 1 Then
                        modulEinheit.RechterNachbar = modulEinheit2
                        modulEinheit2.LinkerNachbar = modulEinheit
                    End If

                    ' Vertical neighbours need left and right edges within 1 mm. An upper
                    ' neighbour's bottom must be strictly above this unit's top, while a lower
                    ' neighbour's top may touch this unit's bottom (>=).
                    If unten_ + p_AbstandVertikal_mm >= oben AndAlso unten_ < oben AndAlso Math.Abs(links_ - links) <= 1 AndAlso Math.Abs(rechts_ - rechts) <= 1 Then
                        modulEinheit.ObererNachbar = modulEinheit2
                        modulEinheit2.UntererNachbar = modulEinheit
                    End If

                    If oben_ - p_AbstandVertikal_mm <= unten AndAlso oben_ >= unten AndAlso Math.Abs(links_ - links) <= 1 AndAlso Math.Abs(rechts_ - rechts) <= 1 Then
                        modulEinheit.UntererNachbar = modulEinheit2
                        modulEinheit2.ObererNachbar = modulEinheit
                    End If

                Next
            Next
            Dim PVGeneratorEinheitenMitSchienen As New List(Of IGeneratorEinheit)(p_generatorEinheiten)

            Dim modultraegerVormontiert As Boolean = False
            ' The pre-mounted flag is read from the drawing's frame system when drawing data and
            ' frame system exist; otherwise False is used.
            If r_dach.DatenZeichnung IsNot Nothing AndAlso r_dach.DatenZeichnung.Gestellsystem IsNot Nothing AndAlso CType(r_dach.DatenZeichnung.Gestellsystem, PVscout.Gestellsystem.Obrotor.BasisGestellObrotor) IsNot Nothing Then
                modultraegerVormontiert = CType(r_dach.DatenZeichnung.Gestellsystem, PVscout.Gestellsystem.Obrotor.BasisGestellObrotor).ModultraegerVormontiert
            End If

            Dim listeFelder As List(Of IModulFeld) = Nothing
            ' Each pass takes the first remaining unit and flood-fills its group through the
            ' neighbour links. It creates one field for the group and removes the whole group from
            ' the pool, so each unit ends up in one field. Nothing entries are discarded. If the
            ' pool holds no non-Nothing unit, listeFelder stays Nothing and Nothing is returned.
            While PVGeneratorEinheitenMitSchienen.Count > 0
                If PVGeneratorEinheitenMitSchienen(0) Is Nothing Then
                    PVGeneratorEinheitenMitSchienen.RemoveAt(0)
                    Continue While
                End If
                Dim zusammenhaengendeEinheiten As New List(Of IGeneratorEinheit)
                zusammenhaengendeEinheiten = erzeugeZusammenhaengendesFeld(CType(PVGeneratorEinheitenMitSchienen(0), GeneratorEinheitControl), zusammenhaengendeEinheiten)
                ' An empty group ends the loop and returns the fields built so far.
                If zusammenhaengendeEinheiten Is Nothing OrElse zusammenhaengendeEinheiten.Count = 0 Then Return listeFelder

                ' Wenn Modulfeld nicht leer ist.
                If listeFelder Is Nothing Then listeFelder = New List(Of IModulFeld)
                ' Each field gets only its group's modules but shares the roof elements and
                ' drawing data of the whole roof, plus the article options from ModPVscout.
                listeFelder.Add(New Mach1FastWestAufstaenderungOstWest(getModuleAusGeneratorEinheiten(zusammenhaengendeEinheiten), r_dach.RoofElemente1, CType(r_dach.DatenZeichnung, PVscout.Dachzeichnung.DatenDachzeichnung), ModPVscout.getObrotorArtikelOptionen(), modultraegerVormontiert))
                ' bereits zugeordnete Einheiten entfernen
                For Each einheit As IGeneratorEinheit In zusammenhaengendeEinheiten
                    PVGeneratorEinheitenMitSchienen.Remove(einheit)
                Next
            End While

            Return listeFelder

        End Function

        Protected Shared Function erzeugeZusammenhaengendesFeld(pvGeneratoreinheit As GeneratorEinheitControl, p_ZusamemnHaengendeeinheiten As List(Of IGeneratorEinheit)) As List(Of IGeneratorEinheit)

            ' The seed is added before the Nothing check, so a Nothing seed enters the list and
            ' the call returns Nothing.
            If Not p_ZusamemnHaengendeeinheiten.Contains(pvGeneratoreinheit) Then p_ZusamemnHaengendeeinheiten.Add(pvGeneratoreinheit)

            If pvGeneratoreinheit Is Nothing Then Return Nothing

            ' Each unvisited neighbour is added before recursing into it, so the Contains checks
            ' stop the walk from revisiting units. Recursion depth grows with the length of the
            ' path through the field, and Contains makes the walk quadratic in the group size.
            If pvGeneratoreinheit.hatLinkenNachbar Then
                Dim generatoreinheit_ As GeneratorEinheitControl = pvGeneratoreinheit.LinkerNachbar
                If Not p_ZusamemnHaengendeeinheiten.Contains(generatoreinheit_) Then
                    p_ZusamemnHaengendeeinheiten.Add(generatoreinheit_)
                    p_ZusamemnHaengendeeinheiten = erzeugeZusammenhaengendesFeld(generatoreinheit_, p_ZusamemnHaengendeeinheiten)
                End If
            End If
            If pvGeneratoreinheit.hatRechtenNachbar Then
                Dim generatoreinheit_ As GeneratorEinheitControl = pvGeneratoreinheit.RechterNachbar
                If Not p_ZusamemnHaengendeeinheiten.Contains(generatoreinheit_) Then
                    p_ZusamemnHaengendeeinheiten.Add(generatoreinheit_)
                    p_ZusamemnHaengendeeinheiten = erzeugeZusammenhaengendesFeld(generatoreinheit_, p_ZusamemnHaengendeeinheiten)
                End If
            End If
            If pvGeneratoreinheit.hatOberenNachbar Then
                Dim generatoreinheit_ As GeneratorEinheitControl = pvGeneratoreinheit.ObererNachbar
                If Not p_ZusamemnHaengendeeinheiten.Contains(generatoreinheit_) Then
                    p_ZusamemnHaengendeeinheiten.Add(generatoreinheit_)
                    p_ZusamemnHaengendeeinheiten = erzeugeZusammenhaengendesFeld(generatoreinheit_, p_ZusamemnHaengendeeinheiten)
                End If
            End If
            If pvGeneratoreinheit.hatUnterenNachbar Then
                Dim generatoreinheit_ As GeneratorEinheitControl = pvGeneratoreinheit.UntererNachbar
                If Not p_ZusamemnHaengendeeinheiten.Contains(generatoreinheit_) Then
                    p_ZusamemnHaengendeeinheiten.Add(generatoreinheit_)
                    p_ZusamemnHaengendeeinheiten = erzeugeZusammenhaengendesFeld(generatoreinheit_, p_ZusamemnHaengendeeinheiten)
                End If
            End If
            Return p_ZusamemnHaengendeeinheiten
        End Function

#End Region
        ''' <summary>
        ''' Any module that is not a PVModulMach1FastWest throws a general Exception, so the whole
        ''' conversion fails instead of returning a partial list.
        ''' </summary>
        Private Shared Function convert(p_module As List(Of PVModul)) As List(Of Obrotor.Dachzeichung.Controls.PVModulMach1FastWest)
            Dim module_ As New List(Of Obrotor.Dachzeichung.Controls.PVModulMach1FastWest)
            For Each modul As PVModul In p_module
                If TypeOf modul Is Obrotor.Dachzeichung.Controls.PVModulMach1FastWest Then
                    module_.Add(CType(modul, Obrotor.Dachzeichung.Controls.PVModulMach1FastWest))
                Else
                    Throw New Exception("konvertierung Fehlgeschalgen. Module passen nicht zu Obrotor")
                End If
            Next
            Return module_
        End Function

    End Class

End Namespace
