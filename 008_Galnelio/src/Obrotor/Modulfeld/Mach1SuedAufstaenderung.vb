' Builds the mounting frame for a field of Mach1 PV modules: vertical base rails, horizontal
' module-carrier rails and REIV brackets are all derived from the field's module columns and rows.
' On roofs that are not flat, trapezoid rails are added, each placed after a holder count from a
' load calculation. setzeGestellsystem drives the build and fills the Schienen and REIV lists.
' setzeGestellsystemInRoofelemente then copies those lists, together with every module's ballast
' values, into the roof elements. Most builders first collect intervals keyed by an X or Y rail
' line and only afterwards turn them into rails or brackets. A shared factory splits a module
' collection by orientation, links neighbours within a gap tolerance and creates one instance per
' connected field.
Imports Galnelio.Dachzeichnung
Imports Galnelio.Dachzeichnung.Controls

Namespace Obrotor.Modulfeld
Public Class Mach1SuedAufstaenderung
    Inherits PVscout.Gestellsystem.StatischesModulfeld


    ''' <summary>
    ''' Both values are set only by the private constructor. The shared factory calls it with the
    ''' project's Obrotor article options and the frame system's preassembled flag; the
    ''' parameterless constructor leaves them at Nothing and False.
    ''' </summary>
    Private m_artikelOption As Obrotor.Ballastberechnung.ArtikelOption
    Private m_ModultraegerVormontiert As Boolean
    Private m_Schienen As List(Of Rail)
    Private m_REIV As List(Of Buegel)

    ''' <summary>
    ''' Holder density and rail extension are not supported for this frame system: this override and
    ''' schienenVerlaengern both throw NotSupportedException to any caller.
    ''' </summary>
    Protected Overrides Function getHakenProQmTheoretisch() As Double
        Throw New NotSupportedException()
    End Function

    Public Overrides Sub schienenVerlaengern(p_Modul As PVModul, p_Richtung As Galnelio.Typ.Richtung)
        Throw New NotSupportedException()
    End Sub

    ''' <summary>
    ''' Rebuilds the frame in a fixed order: base rails, then module-carrier rails, then REIV
    ''' brackets, all taken from ModulSpaltenVonLinks and ModulReihenVonOben. Flat roofs then run
    ''' the zone, ballast and ballast-rail steps; every other roof type instead appends the
    ''' trapezoid rails from getTrapezSchienen.
    ''' </summary>
    Public Overrides Sub setzeGestellsystem()
        Try
            ' Only the rail list is emptied before rebuilding; REIV keeps its brackets.
            ' erzeugeREIVanPos skips any new bracket that lands within 5 cm of an existing one, so
            ' repeated calls do not stack brackets at the same spot.
            Schienen.Clear()
            setzeBodenschienen()
            setzeModultragschienen()
            setzeREIV()
            If DatenZeichnung.Dachart = Galnelio.Typ.Dachart.FLACHDACH Then
                setze_Bereiche_der_Module()
                setze_Beschwerung_der_Module()
                setzeBallastSchiene()
            Else
                Schienen.AddRange(getTrapezSchienen())
            End If
        Catch ex As Exception
            ' Any exception stops the rebuild where it occurred and is only written to the
            ' console. Rails and brackets added before the failure stay in the lists, and the
            ' caller is not told.
            Console.WriteLine(ex.Message & "" & ex.StackTrace)
        End Try
    End Sub

    ''' <summary>
    ''' Appends this field's rails and brackets to the roof element lists, then copies both ballast
    ''' values from each Mach1 module onto the roof element module with the same ID. PvModuleMach1
    ''' throws if any module of the field is not a PVModulMach1. The inner loop stops at the first
    ''' ID match, so with duplicate IDs only the first roof element module receives the values;
    ''' modules without a match are left unchanged.
    ''' </summary>
    Public Overrides Sub setzeGestellsystemInRoofelemente(ByRef r_roofElemente As Galnelio.Dachzeichnung.RoofElemente, ByRef r_bedarfsListe As Galnelio.Dachzeichnung.BedarfsListe.BedarfsListe)
        r_roofElemente.ListeSchienen.AddRange(Schienen)
        r_roofElemente.ListeBuegel.AddRange(REIV)
        For Each modulMach1 As Obrotor.Dachzeichung.Controls.PVModulMach1 In PvModuleMach1
            For Each pvm As PVModul In r_roofElemente.ListePVModule
                If modulMach1.ID = pvm.ID Then
                    pvm.Ballastierung = modulMach1.Ballastierung
                    pvm.BallastierungZweiterWert = modulMach1.BallastierungZweiterWert
                    Exit For
                End If
            Next
        Next
    End Sub

    Protected Overrides Sub fehlerhafteModuleAufVerlaengernPruefen()
    End Sub

    ''' <summary>
    ''' Loads an existing frame back into the field: the given rails are appended, and the brackets
    ''' come from RoofElemente.ListeBuegel rather than from the parameters. Nothing is cleared
    ''' first, so calling it twice doubles both lists.
    ''' </summary>
    Public Overrides Sub setzeGestellsystemInModulfeld(p_schienen As List(Of Rail), p_bfm As List(Of RafterPoint))
        Schienen.AddRange(p_schienen)
        REIV.AddRange(RoofElemente.ListeBuegel)
    End Sub

    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' Used by the shared factory for each connected module field. The base constructor receives
    ''' the modules, roof elements and drawing data, while this class keeps the article options and
    ''' the preassembled flag.
    ''' </summary>
    Private Sub New(p_Module As List(Of PVModul), p_Roofelemente As Galnelio.Dachzeichnung.RoofElemente, p_DatenZeichnung As PVscout.Dachzeichnung.DatenDachzeichnung, p_artikelOption As Obrotor.Ballastberechnung.ArtikelOption, p_ModultraegerVormontiert As Boolean)
        MyBase.New(p_Module, p_Roofelemente, p_DatenZeichnung)
        m_artikelOption = p_artikelOption
        m_ModultraegerVormontiert = p_ModultraegerVormontiert
    End Sub

#Region "Eigenschaften"
    ''' <summary>
    ''' The getter creates an empty list whenever the field is Nothing, also after the setter stored
    ''' Nothing, so readers never get Nothing. REIV below follows the same rule.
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
    Public Property REIV() As List(Of Buegel)
        Get
            If m_REIV Is Nothing Then m_REIV = New List(Of Buegel)
            Return m_REIV
        End Get
        Set(value As List(Of Buegel))
            m_REIV = value
        End Set
    End Property

    ''' <summary>
    ''' CType throws an InvalidCastException if the drawing's frame system is of another type. Every
    ''' layout method that reads rail width or gaps goes through this property, as GestellsystemBase
    ''' does for the fastener.
    ''' </summary>
    Public ReadOnly Property Gestellsystem() As PVscout.Gestellsystem.Obrotor.Mach1SuedAufstaenderung
        Get
            Return CType(DatenZeichnung.Gestellsystem, PVscout.Gestellsystem.Obrotor.Mach1SuedAufstaenderung)
        End Get
    End Property
    Public ReadOnly Property GestellsystemBase() As PVscout.BaseGestellsystem.Obrotor
        Get
            Return CType(DatenZeichnung.BaseGestellsystem, PVscout.BaseGestellsystem.Obrotor)
        End Get
    End Property
    ''' <summary>
    ''' A new zone division is built from the drawing's width, height, building height and roof
    ''' pitch on every access, so RandbereichObenUnten and RandbereichLinksRechts each create their
    ''' own instance.
    ''' </summary>
    Private ReadOnly Property Randbereiche() As Galnelio.Statik.ZoneEinteilungFlachdach
        Get
            Return New Galnelio.Statik.ZoneEinteilungFlachdach(DatenZeichnung.getAbmessungen().Width, DatenZeichnung.getAbmessungen().Height, DatenZeichnung.Hoehe_mm, DatenZeichnung.DachNeigung_grad)
        End Get
    End Property

    Private ReadOnly Property RandbereichObenUnten() As Double
        Get
            Return Randbereiche.HoeheAussen_mm
        End Get
    End Property
    Private ReadOnly Property RandbereichLinksRechts() As Double
        Get
            Return Randbereiche.BreiteAussen_mm
        End Get
    End Property
    ''' <summary>
    ''' Counts the modules whose HasError flag is set; modules without an error are skipped.
    ''' </summary>
    Public ReadOnly Property AnzahlModuleInRandbereich() As Integer
        Get
            Dim ret As Integer = 0
            For Each modul As PVModul In PvModule
                If Not modul.HasError Then Continue For
                ret += 1
            Next
            Return ret
        End Get
    End Property

    ''' <summary>
    ''' Sums the number of ModulReihe entries stored under each Y key, which is the count of row
    ''' segments, not of modules. Example: two rows at one height separated by a gap, plus one row
    ''' at another height, give 3.
    ''' </summary>
    Private ReadOnly Property anzEndKappen() As Integer
        Get
            Dim ret As Integer = 0
            For Each reihe In Me.ModulReihenVonOben.Values
                ret += reihe.Count
            Next
            Return ret
        End Get
    End Property
    ''' <summary>
    ''' Row segment count plus AnzahlModule: with 3 segments and 20 modules this yields 23.
    ''' </summary>
    Private ReadOnly Property anzModulAufleger() As Integer
        Get
            Return anzEndKappen + AnzahlModule
        End Get
    End Property

    ''' <summary>
    ''' Built anew by convert on every read, so changes to PvModule show up at once. The read throws
    ''' if any module is not a PVModulMach1.
    ''' </summary>
    Public ReadOnly Property PvModuleMach1() As List(Of Obrotor.Dachzeichung.Controls.PVModulMach1)
        Get
            Return convert(PvModule)
        End Get
    End Property
    Public ReadOnly Property AnzahlNordModule() As Integer
        Get
            Dim ret As Integer = 0
            Return ret
        End Get
    End Property
    ''' <summary>
    ''' Counts the rails in Schienen whose ArtDerSchiene is BallastSchiene. The base and carrier
    ''' rails added in this class are StockSchiene and Modultraeger and are not counted.
    ''' </summary>
    Public ReadOnly Property AnzahlBallastSchienen() As Integer
        Get
            Dim ret As Integer = 0
            For Each schiene In Schienen
                If schiene.ArtDerSchiene <> enumArtDerSchiene.BallastSchiene Then Continue For
                ret += 1
            Next
            Return ret
        End Get
    End Property
#End Region

#Region "Gestellsystem"
    ''' <summary>
    ''' Feeds the public overload with this field's columns, the frame system's rail width and
    ''' horizontal gap converted to Single, and the roof elements and scale of this field.
    ''' </summary>
    Private Sub setzeBodenschienen()
        setzeBodenschienen(Me.Schienen, ModulSpaltenVonLinks, CType(Gestellsystem.SchienenbreiteEindimensional_m, Single), CType(Gestellsystem.HorizontalAbstand_m(False), Single), RoofElemente, Skalierungsfaktor)
    End Sub
    ''' <summary>
    ''' Creates vertical StockSchiene rails along the column edges. For every column, the interval
    ''' from its top to its bottom in millimetres is filed under two X keys, one for the left edge
    ''' and one for the right edge, each shifted left by sideHorizontal. Each interval that
    ''' Strecke.bildeStrecken returns for a key then becomes one rail. The Schienen parameter is the
    ''' list that receives the rails, not the property of the same name.
    ''' </summary>
    Public Sub setzeBodenschienen(ByRef Schienen As List(Of Rail), ModulSpaltenVonLinks As SortedDictionary(Of Double, List(Of ModulSpalte)), SchienenbreiteEindimensional_m As Single, HorizontalAbstand_m As Single, RoofElemente As Galnelio.Dachzeichnung.RoofElemente, skalierungsFaktor As Single)
        Dim keysXLinks As New SortedDictionary(Of Double, List(Of Strecke))
        ' Half of rail width plus gap, in millimetres (metres times 1000, halved). With a 0.04 m
        ' rail and a 0.02 m gap it is 30 mm. A column at X 1000 mm then gets key 970 mm, and the
        ' rail spans 970 to 1010 mm, so its centre at 990 mm sits in the middle of the 20 mm gap
        ' left of the column.
        Dim sideHorizontal As Single = (SchienenbreiteEindimensional_m + HorizontalAbstand_m) * 500
        For Each spalten In ModulSpaltenVonLinks.Values
            ' These start values are overwritten inside the loop. spalten(0) still requires every
            ' list in ModulSpaltenVonLinks to hold at least one column.
            Dim keyXLinks As Double = spalten(0).X_Links_mm - sideHorizontal
            Dim keyXRechts As Double = spalten(0).X_Rechts_mm - sideHorizontal


            For Each spalte In spalten
                ' The left key is snapped to an existing key within 2 mm, so columns whose left
                ' edges differ only by rounding share one rail line. The right key is used as
                ' computed and joins another only when the two are exactly equal.
                keyXLinks = findeKeyLinks(keysXLinks.Keys.ToList, spalte.X_Links_mm - sideHorizontal, 2)
                keyXRechts = spalte.X_Rechts_mm - sideHorizontal
                If Not keysXLinks.ContainsKey(keyXLinks) Then keysXLinks.Add(keyXLinks, New List(Of Strecke))
                If Not keysXLinks.ContainsKey(keyXRechts) Then keysXLinks.Add(keyXRechts, New List(Of Strecke))
                keysXLinks(keyXLinks).Add(New Strecke(spalte.Y_Oben_mm, spalte.Y_Unten_mm))
                keysXLinks(keyXRechts).Add(New Strecke(spalte.Y_Oben_mm, spalte.Y_Unten_mm))
            Next
        Next
        ' SortedDictionary enumerates keys in ascending X, so rails are added from left to right.
        ' Millimetre values are divided by 10 to give the centimetre position and length that Rail
        ' receives, while the width is the rail width in metres times 100. Every new rail is
        ' marked selected.
        For Each key In keysXLinks
            Dim strecken As List(Of Strecke) = Strecke.bildeStrecken(key.Value)
            For Each s In strecken
                Dim startLinksOben As New PointF(CSng(key.Key / 10), CSng(s.Start / 10))
                Dim size As New SizeF(SchienenbreiteEindimensional_m * 100, CSng(s.Laenge / 10))
                Dim neueSchiene As New Rail(startLinksOben, skalierungsFaktor, RoofElemente, size, New List(Of Integer), enumArtDerSchiene.StockSchiene)
                neueSchiene.Selected = True
                Schienen.Add(neueSchiene)
            Next
        Next
    End Sub
    ''' <summary>
    ''' Places REIV brackets in the vertical gaps between stacked modules of a column, on the same
    ''' two X lines per column as the base rails. keysXLinks collects intervals for left-screw
    ''' brackets and keysXRechts those for right-screw brackets. Both dictionaries get both keys
    ''' even if only one of them receives intervals.
    ''' </summary>
    Private Sub setzeREIV()
        Dim sideHorizontal As Single
        Dim keysXLinks As SortedDictionary(Of Double, List(Of Strecke))
        Dim keysXRechts As SortedDictionary(Of Double, List(Of Strecke))

        keysXLinks = New SortedDictionary(Of Double, List(Of Strecke))
        keysXRechts = New SortedDictionary(Of Double, List(Of Strecke))
        sideHorizontal = CSng((Me.Gestellsystem.SchienenbreiteEindimensional_m + Me.Gestellsystem.HorizontalAbstand_m(False)) * 500)
        For Each spalten As List(Of ModulSpalte) In Me.ModulSpaltenVonLinks.Values
            Dim keyXLinks As Double = spalten(0).X_Links_mm - sideHorizontal
            Dim keyXRechts As Double = spalten(0).X_Rechts_mm - sideHorizontal
            For Each spalte As ModulSpalte In spalten
                keyXLinks = findeKeyLinks(keysXLinks.Keys.ToList, spalte.X_Links_mm - sideHorizontal, 2)
                keyXRechts = spalte.X_Rechts_mm - sideHorizontal
                ' The loop stops one short of the last module, so each gap between module i and
                ' i+1 is visited once, and a column with a single module adds no interval. Each
                ' interval runs from the module's bottom edge (centimetres times 10) down by the
                ' vertical gap in millimetres.
                For i As Integer = 0 To spalte.PVModule.Count - 2
                    Dim pvm As PVModul = spalte.PVModule(i)
                    If Not keysXLinks.ContainsKey(keyXLinks) Then keysXLinks.Add(keyXLinks, New List(Of Strecke))
                    If Not keysXLinks.ContainsKey(keyXRechts) Then keysXLinks.Add(keyXRechts, New List(Of Strecke))

                    If Not keysXRechts.ContainsKey(keyXLinks) Then keysXRechts.Add(keyXLinks, New List(Of Strecke))
                    If Not keysXRechts.ContainsKey(keyXRechts) Then keysXRechts.Add(keyXRechts, New List(Of Strecke))

                    Dim vertikalAbstand As Double = CDbl(Me.Gestellsystem.VertikalAbstand_m(False) * 1000)
                    ' With screwed row connectors, the first and the last gap of a column take the
                    ' right-screw variant and the inner gaps the left-screw one; without them
                    ' every gap uses the left-screw variant. Example: a column of 5 modules has
                    ' gaps 0 to 3, so gaps 0 and 3 go to keysXRechts and gaps 1 and 2 to
                    ' keysXLinks.
                    If Me.Gestellsystem.ReihenverbinderGeschraubt AndAlso (i = 0 OrElse i = spalte.PVModule.Count - 2) Then
                        keysXRechts(keyXLinks).Add(New Strecke(pvm.Bottom_cm * 10, pvm.Bottom_cm * 10 + vertikalAbstand))
                        keysXRechts(keyXRechts).Add(New Strecke(pvm.Bottom_cm * 10, pvm.Bottom_cm * 10 + vertikalAbstand))
                    Else
                        keysXLinks(keyXLinks).Add(New Strecke(pvm.Bottom_cm * 10, pvm.Bottom_cm * 10 + vertikalAbstand))
                        keysXLinks(keyXRechts).Add(New Strecke(pvm.Bottom_cm * 10, pvm.Bottom_cm * 10 + vertikalAbstand))
                    End If
                Next
            Next
        Next

        ' Left-screw brackets are created before right-screw ones. When a right-screw bracket
        ' later lands on a left-screw bracket, REIVschonVorhanden switches the existing one to the
        ' right-screw variant, so at shared positions the right variant wins. Positions and sizes
        ' are converted to centimetres as for the base rails.
        For Each key As KeyValuePair(Of Double, List(Of Strecke)) In keysXLinks
            Dim strecken As List(Of Strecke) = Strecke.bildeStrecken(key.Value)
            For Each abschnitt In strecken
                Dim startPos As New PointF(CSng(key.Key / 10), CSng(abschnitt.Start / 10))
                Dim size As New SizeF(CSng(Me.Gestellsystem.SchienenbreiteEindimensional_m * 100), CSng(abschnitt.Laenge / 10))
                erzeugeREIVanPos(startPos, size, BuegelVariante.linkeSchraube)
            Next
        Next
        For Each key As KeyValuePair(Of Double, List(Of Strecke)) In keysXRechts
            Dim strecken As List(Of Strecke) = Strecke.bildeStrecken(key.Value)
            For Each abschnitt In strecken
                Dim startPos As New PointF(CSng(key.Key / 10), CSng(abschnitt.Start / 10))
                Dim size As New SizeF(CSng(Me.Gestellsystem.SchienenbreiteEindimensional_m * 100), CSng(abschnitt.Laenge / 10))
                erzeugeREIVanPos(startPos, size, BuegelVariante.rechteSchraube)
            Next
        Next
    End Sub
    ''' <summary>
    ''' Creates the bracket with the roof's current scale factor and adds it only when
    ''' REIVschonVorhanden finds no bracket already at that spot.
    ''' </summary>
    Private Sub erzeugeREIVanPos(startPos_cm As PointF, p_Size As SizeF, buegelTyp As BuegelVariante)
        Dim neuerReiv As Buegel
        neuerReiv = New Buegel(startPos_cm, RoofElemente.GetFactor, RoofElemente, p_Size, buegelTyp)
        If Not REIVschonVorhanden(neuerReiv) Then
            REIV.Add(neuerReiv)
        End If
    End Sub
    ''' <summary>
    ''' A bracket counts as already present when an existing one lies less than 5 cm away in both
    ''' Left and Top; the first such bracket decides, and every match returns True. Example: with a
    ''' bracket at (100, 50), a new one at (104.9, 46) matches, but one at (105, 50) does not. The
    ''' only side effect is that an existing left-screw bracket becomes right-screw when the new one
    ''' is right-screw.
    ''' </summary>
    Private Function REIVschonVorhanden(p_reiv As Buegel) As Boolean

        For Each vorhandenerReiv In REIV
            If Math.Abs(vorhandenerReiv.Left_cm - p_reiv.Left_cm) < 5 Then
                If Math.Abs(vorhandenerReiv.Top_cm - p_reiv.Top_cm) < 5 Then
                    If p_reiv.ArtDeBuegels = BuegelVariante.rechteSchraube AndAlso vorhandenerReiv.ArtDeBuegels = BuegelVariante.linkeSchraube Then
                        vorhandenerReiv.ArtDeBuegels = BuegelVariante.rechteSchraube
                        Return True
                    ElseIf vorhandenerReiv.ArtDeBuegels = BuegelVariante.rechteSchraube Then
                        Return True
                    Else
                        Return True
                    End If
                End If
            End If
        Next
        Return False
    End Function

    ''' <summary>
    ''' Gestellsystem nach der Änderung der Distanz oder der Richtung bzw. beim Start des Programmes
    ''' der Reihe nach die Schienen setzen
    ''' </summary>
    Private Sub setzeModultragschienen()
        ' Builds the horizontal module-carrier rails. Each row segment gives two Y keys in
        ' centimetres, and every module files 50 cm pieces (sideVertikal) under both keys. Unlike
        ' the base rails, all intervals and keys here are already in centimetres, so nothing is
        ' divided by 10 when the rails are created.
        Dim keysYOben As SortedDictionary(Of Double, List(Of Strecke))
        keysYOben = New SortedDictionary(Of Double, List(Of Strecke))
        Dim sideVertikal As Double = 50
        For Each reihen As List(Of ModulReihe) In Me.ModulReihenVonOben.Values
            For Each reihe As ModulReihe In reihen
                ' _y_top places a rail one rail width high that ends at the row's lower edge;
                ' _y_bottom places one that starts at the row's upper edge. Example: a row from
                ' 100 to 270 cm with a 4 cm rail gives keys 266 and 100.
                Dim _y_top As Double = reihe.Y_Unten_mm / 10 - CDbl(Gestellsystem.SchienenbreiteEindimensional_m * 100)
                Dim _y_bottom As Double = reihe.Y_Oben_mm / 10
                If Not keysYOben.ContainsKey(_y_top) Then keysYOben.Add(_y_top, New List(Of Strecke))
                If Not keysYOben.ContainsKey(_y_bottom) Then keysYOben.Add(_y_bottom, New List(Of Strecke))
                For Each modul As PVModul In reihe.ModuleDerReihe
                    Dim _x_Links1 As Double
                    Dim _x_Links2 As Double
                    ' A module within 1 cm of the row's left end gets a 50 cm piece flush with its
                    ' left edge. A module at the right end gets a 50 cm piece centred on its left
                    ' edge plus one flush with its right edge. Any other module gets only the
                    ' piece centred on its left edge, which covers the joint with its left
                    ' neighbour. A module that is both first and last matches the first branch
                    ' only. Example: a left edge at 300 cm gives a centred piece from 275 to 325
                    ' cm.
                    If Math.Abs(modul.Left_cm - reihe.X_Links_mm / 10) <= 1 Then
                        keysYOben(_y_top).Add(New Strecke(modul.Left_cm, modul.Left_cm + sideVertikal))
                        keysYOben(_y_bottom).Add(New Strecke(modul.Left_cm, modul.Left_cm + sideVertikal))
                    ElseIf Math.Abs(modul.Right_cm - reihe.X_Rechts_mm / 10) <= 1 Then
                        _x_Links1 = modul.Left_cm - sideVertikal * 0.5
                        keysYOben(_y_top).Add(New Strecke(_x_Links1, _x_Links1 + sideVertikal))
                        keysYOben(_y_top).Add(New Strecke(modul.Right_cm - sideVertikal, modul.Right_cm))
                        keysYOben(_y_bottom).Add(New Strecke(_x_Links1, _x_Links1 + sideVertikal))
                        keysYOben(_y_bottom).Add(New Strecke(modul.Right_cm - sideVertikal, modul.Right_cm))
                    Else
                        _x_Links2 = modul.Left_cm - sideVertikal * 0.5
                        keysYOben(_y_top).Add(New Strecke(_x_Links2, _x_Links2 + sideVertikal))
                        keysYOben(_y_bottom).Add(New Strecke(_x_Links2, _x_Links2 + sideVertikal))
                    End If
                Next
            Next
        Next
        ' Each interval returned by Strecke.bildeStrecken for a Y key becomes a selected
        ' Modultraeger rail at (start, key), with the interval length as width and the rail width
        ' as height.
        For Each key As KeyValuePair(Of Double, List(Of Strecke)) In keysYOben
            Dim strecken As List(Of Strecke) = Strecke.bildeStrecken(key.Value)
            For Each abschnitt In strecken
                Dim startPos As New PointF(CSng(abschnitt.Start), CSng(key.Key))
                Dim size As New SizeF(CSng(abschnitt.Laenge), CSng(Me.Gestellsystem.SchienenbreiteEindimensional_m * 100))
                Dim schiene As Rail = New Rail(startPos, Skalierungsfaktor, RoofElemente, size, New List(Of Integer), enumArtDerSchiene.Modultraeger)
                schiene.Selected = True
                Schienen.Add(schiene)
            Next
        Next
    End Sub

    Private Sub setzeBallastSchiene()
    End Sub


    ''' <summary>
    ''' Returns the first key within p_tol of p_ref (bounds inclusive), otherwise p_ref itself;
    ''' Double.MinValue serves as the not-found marker. Example: with keys 970 and 1500 and
    ''' tolerance 2, 971.5 maps to 970 while 973 stays 973. The first match in list order wins,
    ''' which for sorted keys is the smallest.
    ''' </summary>
    Private Function findeKeyLinks(p_Keys As List(Of Double), p_ref As Double, p_tol As Double) As Double
        Dim ret As Double = Double.MinValue
        For Each key In p_Keys
            If (Math.Abs(key - p_ref) <= p_tol) Then
                ret = key
                Exit For
            End If
        Next
        If ret = Double.MinValue Then ret = p_ref
        Return ret
    End Function


    Private Sub setze_Bereiche_der_Module()
    End Sub

    ''' <summary>
    ''' Diese Methode prüft, ob in dem übergebene Spalten ein Modul oder mehr nicht existiert.
    ''' </summary>
    Private Function ist_Maximal_ein_Modul_in_Spalte_ausgelassen(spalteOben As ModulSpalte, spalteUnten As ModulSpalte) As Boolean
        Dim abstand_spalt_oben_bis_unten As Double
        Dim modul_Abstand As Double
        ' Three module pitches, each the vertical gap plus the effective module height in
        ' millimetres, are compared with the distance from the upper column's bottom to the lower
        ' column's top. With a 20 mm gap and a 1700 mm height the pitches sum to 5160 mm, so a
        ' distance of 5170 mm leaves 10, below 20, and the result is True. Any shorter distance,
        ' including an overlap, also returns True.
        modul_Abstand = ((CSng(Me.Gestellsystem.VertikalAbstand_m(False) * 1000) + Me.Gestellsystem.ModulAbmessungEffektiv_m(False).Height * 1000) * 3)

        abstand_spalt_oben_bis_unten = spalteUnten.Y_Oben_mm - spalteOben.Y_Unten_mm
        Return (abstand_spalt_oben_bis_unten - modul_Abstand) < 20
    End Function

    Private Function ist_Maximal_ein_Modul_in_Reihe_ausgelassen(modulReiheLinks As ModulReihe, modulReiheRechts As ModulReihe) As Boolean
        Dim reihe_Abstand As Double
        Dim modul_Abstand As Double
        ' Same test across rows: three module widths plus horizontal gaps against the distance
        ' from the left row's right edge to the right row's left edge, with a 2 mm tolerance
        ' instead of 20 mm.
        modul_Abstand = ((CSng(Me.Gestellsystem.HorizontalAbstand_m(False) * 1000) + Me.Gestellsystem.ModulAbmessungEffektiv_m(False).Width * 1000) * 3)
        reihe_Abstand = modulReiheRechts.X_Links_mm - modulReiheLinks.X_Rechts_mm
        Return (reihe_Abstand - modul_Abstand) < 2


    End Function
    ''' <summary>
    ''' Diese Methode liefert wahr zurück, wenn die Übergabeparameter in dem 1 Block ist.
    ''' </summary>
    ''' <remarks>
    ''' Diese Methode liefert weiter wahr zurück, wenn die Anzahl Spalten höchstens 6 ist.
    ''' </remarks>
    Private Function ist_im_1_Bereich(anzahl_Spalten As Integer, pos_X As Integer) As Boolean
        ' Up to 6 columns, every position is block 1. Otherwise block 1 holds positions up to 3
        ' and from anzahl_Spalten - 2 on; with 20 columns that is positions up to 3 and 18 and
        ' above.
        If anzahl_Spalten <= 6 Then Return True
        If (pos_X <= 3 OrElse pos_X >= (anzahl_Spalten - 2)) Then Return True
        Return False
    End Function

    ''' <summary>
    ''' Diese Methode liefert wahr zurück, wenn die Übergabeparameter in dem 2 Block ist.
    ''' </summary>
    Private Function ist_im_2_Bereich(anzahl_Spalten As Integer, pos_X As Integer) As Boolean
        If ist_im_1_Bereich(anzahl_Spalten, pos_X) Then Return False
        ' Block 2 takes the next band inward, positions up to 6 or from anzahl_Spalten - 5 on,
        ' once block 1 is excluded. With 20 columns it covers 4 to 6 and 15 to 17; with 10 columns
        ' it covers 4 to 7, which leaves block 3 empty.
        If (pos_X <= 6 OrElse pos_X >= (anzahl_Spalten - 5)) Then Return True
        Return False
    End Function

    ''' <summary>
    ''' Diese Methode liefert wahr zurück, wenn die Übergabeparameter in dem 3 Block ist.
    ''' </summary>
    Private Function ist_im_3_Bereich(anzahl_Spalten As Integer, pos_X As Integer) As Boolean
        ' Block 3 is whatever neither block 1 nor block 2 claims: with 20 columns, positions 7 to
        ' 14.
        If (ist_im_1_Bereich(anzahl_Spalten, pos_X) OrElse ist_im_2_Bereich(anzahl_Spalten, pos_X)) Then Return False
        Return True
    End Function

    ''' <summary>
    ''' Diese Methode überprüft nur, ob die Zeile in der obere Bereich ist.
    ''' </summary>
    Private Function ist_im_N_Bereich(anzahl_Reihen As Integer, pos_Y As Integer) As Boolean
        ' Fewer than 4 rows puts every row in the N band; otherwise rows with pos_Y below 4 are N.
        If anzahl_Reihen < 4 Then Return True
        Return pos_Y < 4
    End Function

    ''' <summary>
    ''' Diese Methode überprüft nur, ob die Zeile in der unteren Bereich ist.
    ''' </summary>
    Private Function ist_im_S_Bereich(anzahl_Reihen As Integer, pos_Y As Integer) As Boolean
        ' S applies only outside N, to rows from anzahl_Reihen - 2 on. With 8 rows, 0 to 3 are N,
        ' 6 and 7 are S, and 4 and 5 fall to M; with 5 rows only row 4 is S.
        If ist_im_N_Bereich(anzahl_Reihen, pos_Y) Then Return False
        Return pos_Y >= anzahl_Reihen - 2
    End Function

    ''' <summary>
    ''' Diese Methode überprüft nur, ob die Zeile in der mittlere Bereich ist.
    ''' </summary>
    Private Function ist_im_M_Bereich(anzahl_Reihen As Integer, pos_Y As Integer) As Boolean
        ' M is every row that is neither N nor S. For positions from 0 to anzahl_Reihen - 1 it is
        ' empty whenever there are at most 6 rows.
        If (ist_im_N_Bereich(anzahl_Reihen, pos_Y) OrElse ist_im_S_Bereich(anzahl_Reihen, pos_Y)) Then Return False
        Return True
    End Function

    Private Sub setze_Beschwerung_der_Module()

    End Sub
    ''' <summary>
    ''' Enforces a minimum ballast per row segment. The row keys are copied and sorted, so index 0
    ''' is the topmost Y and the last index the lowest. The summed Ballast_kg of each segment is
    ''' compared with a minimum; if it falls short, verteilungRestGewichteAufModule overwrites the
    ''' segment's module ballasts. The function returns True in every case.
    ''' </summary>
    Private Function MindestBallastierung() As Boolean
        Dim reihenVonOben As SortedDictionary(Of Double, List(Of ModulReihe))
        Dim reihen As List(Of Double)
        Dim moduleReihe As List(Of ModulReihe)
        Dim flag As Boolean = False

        Dim gewichtReihen As Double
        Dim gewicht_obere_untere_Reihe As Integer = 20
        Dim gewicht_Modulreihe As Integer = 10
        reihenVonOben = Me.ModulReihenVonOben
        reihen = New List(Of Double)
        reihen.AddRange(reihenVonOben.Keys)
        reihen.Sort()
        flag = True
        For anzahlReihen As Integer = 0 To reihen.Count - 1
            moduleReihe = reihenVonOben.Item(reihen.Item(anzahlReihen))
            gewichtReihen = 0
            For Each module_ As ModulReihe In moduleReihe
                gewichtReihen = 0
                For Each modulReihenModule As PVModul In module_.ModuleDerReihe 'Jede Modulreihe mit ihren Modulen 
                    gewichtReihen += modulReihenModule.Ballastierung.Ballast_kg

                Next
                If anzahlReihen = 0 OrElse anzahlReihen = reihen.Count - 1 Then 'oberste oder unterste Reihe
                    Dim max_Anzahl_Schinen_die_oben_unten_liegen As Integer
                    ' Top and bottom rows need Math.Round(count / 3) + 1 loads of 20 kg. Example:
                    ' 7 modules give Math.Round(2.33) + 1 = 3, a minimum of 60 kg. A segment
                    ' summing 45 kg is then rewritten to 20 kg on 3 modules and 0 on the rest.
                    max_Anzahl_Schinen_die_oben_unten_liegen = CInt(Math.Round(module_.ModuleDerReihe.Count / 3) + 1)
                    Dim gewicht_der_Schienen_oben_unten As Double
                    gewicht_der_Schienen_oben_unten = max_Anzahl_Schinen_die_oben_unten_liegen * gewicht_obere_untere_Reihe
                    If gewichtReihen < gewicht_der_Schienen_oben_unten Then
                        Me.verteilungRestGewichteAufModule(gewicht_obere_untere_Reihe, max_Anzahl_Schinen_die_oben_unten_liegen, module_.ModuleDerReihe)
                    End If
                Else
                    Dim gewicht_der_Schienen_in_der_Mitte As Double
                    ' Inner rows need two loads of 10 kg, 20 kg in all, whatever the segment
                    ' length.
                    gewicht_der_Schienen_in_der_Mitte = 2 * gewicht_Modulreihe
                    If gewichtReihen < gewicht_der_Schienen_in_der_Mitte Then
                        Me.verteilungRestGewichteAufModule(gewicht_Modulreihe, 2, module_.ModuleDerReihe)
                    End If
                End If

            Next
        Next
        Return flag
    End Function

    ''' <summary>
    ''' Turns each module's Ballast_kg into the split values Ballast_Verteilt_Links_kg and
    ''' Ballast_Verteilt_Rechts_kg on the rails at module edges. With a primary stone size, the row
    ''' total is counted in whole stones, full rounds are spread evenly over all edge rails, and the
    ''' remainder goes to selected rails. Without one, each module's ballast is halved between its
    ''' two edges.
    ''' </summary>
    Private Sub Ballastverteilung()
        If Me.Gestellsystem.SteinGroessePrimaer > 0 Then
            For Each modulReihen As List(Of ModulReihe) In ModulReihenVonOben.Values
                Dim gewichtSchienenreihe As Double = 0

                For Each modulreihe As ModulReihe In modulReihen ' Block 1 max. Gewicht der Modulreihe
                    ' A row segment of n modules stands on n + 1 edge rails: one left of the first
                    ' module and one right of each module.
                    Dim anzModulproSchiene As Integer = modulreihe.ModuleDerReihe.Count + 1
                    gewichtSchienenreihe = 0
                    For Each modul As Obrotor.Dachzeichung.Controls.PVModulMach1 In modulreihe.ModuleDerReihe
                        gewichtSchienenreihe += modul.Ballastierung.Ballast_kg
                    Next

                    gewichtSchienenreihe = Math.Round(gewichtSchienenreihe, 1)

                    If gewichtSchienenreihe > 0 Then
                        ' Worked example with 3 modules (4 rails), 130 kg and 25 kg primary
                        ' stones: Floor(5.2) = 5 stones, or 6 when there is no secondary size.
                        ' Floor(6 / 4) = 1 stone goes on every rail, and restschinen = 6 - 4 = 2
                        ' single stones remain for verteilungRestGewichteAufSchienen.
                        Dim anzFullSchienen As Integer = CInt(Math.Floor(gewichtSchienenreihe / Me.Gestellsystem.SteinGroessePrimaer))
                        Dim anzRestModule As Integer = 0
                        ' Without a secondary stone the count is raised by one, so the stones
                        ' placed never weigh less than the row total.
                        If Me.Gestellsystem.SteinGroesseSekondaer = 0 Then anzFullSchienen += 1
                        Dim anzFullModule As Integer = CInt(Math.Floor(anzFullSchienen / anzModulproSchiene))
                        If anzFullModule < 1 Then
                        Else
                            For Each modul As Obrotor.Dachzeichung.Controls.PVModulMach1 In modulreihe.ModuleDerReihe
                                setzeModulgewicht(anzFullModule * Me.Gestellsystem.SteinGroessePrimaer, modul)
                            Next
                        End If

                        Dim restschinen As Integer = anzFullSchienen - (anzFullModule * anzModulproSchiene)

                        If Me.Gestellsystem.SteinGroesseSekondaer > 0 Then
                            Dim gewichtRestmodule As Double
                            ' With a secondary stone, the rest weight is the part below a whole
                            ' primary stone plus the primary stones that did not fill a full
                            ' round, re-expressed in secondary stones and rounded up. Continuing
                            ' the example with a 10 kg secondary stone: 5 - 4 = 1 leftover
                            ' primary, so rest = 130 - 125 + 25 = 30 kg and Ceiling(3) = 3 stones.
                            ' Floor(3 / 4) = 0 full rounds, so all 3 secondary stones go to
                            ' verteilungRestGewichteAufSchienen.
                            gewichtRestmodule = gewichtSchienenreihe - (anzFullSchienen * Me.Gestellsystem.SteinGroessePrimaer)
                            gewichtRestmodule += restschinen * Me.Gestellsystem.SteinGroessePrimaer
                            anzRestModule = CInt(Math.Ceiling(gewichtRestmodule / Me.Gestellsystem.SteinGroesseSekondaer))


                            anzFullModule = CInt(Math.Floor(anzRestModule / anzModulproSchiene))
                            If anzFullModule > 0 Then
                                For Each modul As Obrotor.Dachzeichung.Controls.PVModulMach1 In modulreihe.ModuleDerReihe
                                    setzeModulgewicht(anzFullModule * Me.Gestellsystem.SteinGroesseSekondaer, modul)
                                Next
                            End If
                            restschinen = anzRestModule - (anzFullModule * anzModulproSchiene)
                            verteilungRestGewichteAufSchienen(Me.Gestellsystem.SteinGroesseSekondaer, restschinen, modulreihe.ModuleDerReihe)
                        Else
                            verteilungRestGewichteAufSchienen(Me.Gestellsystem.SteinGroessePrimaer, restschinen, modulreihe.ModuleDerReihe)
                        End If
                    End If
                Next

            Next
        Else
            ' Without a primary stone size, each module's own ballast is rounded to 0.1 kg and
            ' halved, and the halves are assigned to the rails on either side. Math.Round with
            ' zero decimals rounds midpoints to the even number, so a half of 12.5 kg becomes 12
            ' kg.
            For Each modulReihen As List(Of ModulReihe) In ModulReihenVonOben.Values
                Dim gewichtSchienenreihe As Double = 0
                For Each modulreihe As ModulReihe In modulReihen ' Block 1 max. Gewicht der Modulreihe
                    For Each modul As Obrotor.Dachzeichung.Controls.PVModulMach1 In modulreihe.ModuleDerReihe
                        gewichtSchienenreihe += modul.Ballastierung.Ballast_kg
                        modul.Ballastierung.Ballast_kg = Math.Round(modul.Ballastierung.Ballast_kg, 1)
                        Dim halberBallast As Double = modul.Ballastierung.Ballast_kg * 0.5
                        ' A left-end module puts its own half plus half of its first right
                        ' neighbour's ballast on its left side, and its own half on its right
                        ' side. An inner module puts its half plus the rounded half of its right
                        ' neighbour on its right side. The neighbour's ballast is read as it
                        ' stands at that moment, so whether it is already rounded depends on loop
                        ' order.
                        If Not modul.hatLinkenNachbar AndAlso modul.hatRechtenNachbar Then ' hat rechten
                            Dim halberBallastRechts As Double = modul.RechteNachbarn(0).Ballastierung.Ballast_kg * 0.5
                            modul.Ballastierung.Ballast_Verteilt_Links_kg = Math.Round(halberBallast + halberBallastRechts, 0)
                            modul.Ballastierung.Ballast_Verteilt_Rechts_kg = Math.Round(halberBallast, 0)
                        ElseIf modul.hatLinkenNachbar AndAlso modul.hatRechtenNachbar Then
                            Dim halberBallastRechts As Double = Math.Round(modul.RechteNachbarn(0).Ballastierung.Ballast_kg * 0.5, 0)
                            modul.Ballastierung.Ballast_Verteilt_Rechts_kg = Math.Round(halberBallast + halberBallastRechts, 0)
                        ElseIf modul.hatLinkenNachbar AndAlso Not modul.hatRechtenNachbar Then ' hat linken
                            ' A right-end module trades values with its left neighbour: it takes
                            ' over the neighbour's current right value, and the module that
                            ' getModul returns for that neighbour's ID gets this module's own
                            ' half. Example: processing A (30 kg) and then its right neighbour B
                            ' (20 kg), A gets left 25 and right 15; B then takes 15, and A's right
                            ' becomes 10 if getModul returns A.
                            Dim ballastLinkerNachbar As Double = modul.LinkeNachbarn(0).Ballastierung.Ballast_Verteilt_Rechts_kg
                            getModul(modul.LinkeNachbarn(0).ID).Ballastierung.Ballast_Verteilt_Rechts_kg = Math.Round(halberBallast, 0)
                            modul.Ballastierung.Ballast_Verteilt_Rechts_kg = ballastLinkerNachbar
                        Else
                            ' A module without side neighbours carries its rounded half on both
                            ' sides.
                            modul.Ballastierung.Ballast_Verteilt_Links_kg = Math.Round(halberBallast, 0)
                            modul.Ballastierung.Ballast_Verteilt_Rechts_kg = Math.Round(halberBallast, 0)
                        End If
                    Next
                Next
            Next


        End If
    End Sub
    ''' <summary>
    ''' Adds p_gewicht to the rail on the module's right edge, and for a module with no left
    ''' neighbour also to its left edge, so across a row each of the n + 1 edge rails is raised
    ''' once. A zero weight returns early and leaves negative values untouched.
    ''' </summary>
    Private Sub setzeModulgewicht(p_gewicht As Double, ByRef m As Obrotor.Dachzeichung.Controls.PVModulMach1)
        If p_gewicht = 0 Then Exit Sub
        If Not m.hatLinkenNachbar AndAlso m.hatRechtenNachbar Then ' hat rechten
            m.Ballastierung.Ballast_Verteilt_Rechts_kg = setzeWertBallast(m.Ballastierung.Ballast_Verteilt_Rechts_kg, p_gewicht)
            m.Ballastierung.Ballast_Verteilt_Links_kg = setzeWertBallast(m.Ballastierung.Ballast_Verteilt_Links_kg, p_gewicht)
        ElseIf m.hatLinkenNachbar AndAlso m.hatRechtenNachbar Then
            m.Ballastierung.Ballast_Verteilt_Rechts_kg = setzeWertBallast(m.Ballastierung.Ballast_Verteilt_Rechts_kg, p_gewicht)
        ElseIf m.hatLinkenNachbar AndAlso Not m.hatRechtenNachbar Then ' hat linken
            m.Ballastierung.Ballast_Verteilt_Rechts_kg = setzeWertBallast(m.Ballastierung.Ballast_Verteilt_Rechts_kg, p_gewicht)
        Else
            m.Ballastierung.Ballast_Verteilt_Links_kg = setzeWertBallast(m.Ballastierung.Ballast_Verteilt_Links_kg, p_gewicht)
            m.Ballastierung.Ballast_Verteilt_Rechts_kg = setzeWertBallast(m.Ballastierung.Ballast_Verteilt_Rechts_kg, p_gewicht)
        End If


    End Sub
    ''' <summary>
    ''' A negative starting value is replaced by the addend instead of summed. Example: -1 with 25
    ''' gives 25, 10 with 25 gives 35, and -1 with 0 gives 0, which the distribution methods use to
    ''' clear negative values before adding stones.
    ''' </summary>
    Private Function setzeWertBallast(p_ausgangsWert As Double, p_additionswert As Double) As Double
        Return If(p_ausgangsWert < 0, p_additionswert, p_ausgangsWert + p_additionswert)
    End Function
    ''' <summary>
    ''' Adds one stone of p_gewicht to p_restAnzahl of the n + 1 edge rails of a row segment. Rail
    ''' indices are chosen first; then the modules are walked, with posSchiene tracking the rail
    ''' index at each module's right edge. This requires p_restModule to start with the left-end
    ''' module and run rightwards.
    ''' </summary>
    Private Sub verteilungRestGewichteAufSchienen(p_gewicht As Double, ByVal p_restAnzahl As Integer, ByRef p_restModule As List(Of PVModul))
        Dim posAnzModule As List(Of Integer)
        Dim posSchiene As Integer
        Dim anzahlSchienen As Integer
        Dim anzahlProSeite As Integer

        posAnzModule = New List(Of Integer)
        If p_restAnzahl = 0 Then Exit Sub
        anzahlSchienen = p_restModule.Count + 1
        ' A single stone goes to rail Math.Round((n + 1) / 2). For more, an odd count puts one
        ' stone in the middle, and the rest are split evenly between indices counted up from 0 and
        ' down from n. Example: 3 modules, 4 rails and 3 stones give rails 2, 0 and 3. A count
        ' large enough to pick an index twice still loads that rail once, because only Contains is
        ' checked.
        If p_restAnzahl = 1 Then
            posAnzModule.Add(CInt(Math.Round((p_restModule.Count + 1) * 0.5, 0)))
        Else
            If p_restAnzahl Mod 2 = 1 Then ' Schienen in der Mitte
                posAnzModule.Add(CInt(Math.Round((p_restModule.Count + 1) * 0.5, 0)))
                p_restAnzahl = p_restAnzahl - 1
            End If
            anzahlProSeite = CInt(p_restAnzahl * 0.5)
            For i As Integer = 0 To anzahlSchienen - 1
                If anzahlProSeite <= 0 Then Exit For
                posAnzModule.Add(i)
                anzahlProSeite = anzahlProSeite - 1
            Next
            anzahlProSeite = CInt(p_restAnzahl * 0.5)
            For i As Integer = anzahlSchienen - 1 To 0 Step -1
                If anzahlProSeite <= 0 Then Exit For
                posAnzModule.Add(i)
                anzahlProSeite = anzahlProSeite - 1
            Next
        End If
        posSchiene = 0
        For Each modul As Obrotor.Dachzeichung.Controls.PVModulMach1 In p_restModule
            ' The left-end module owns rails 0 and 1 and moves posSchiene to 2. Each side first
            ' passes through setzeWertBallast with 0, so a negative value becomes 0 before a stone
            ' is added. Example with two stones on 3 modules, rails 0 and 3: the left end adds to
            ' its left side, the inner module at posSchiene 2 adds nothing, and the right end at
            ' posSchiene 3 adds to its right side.
            If Not modul.hatLinkenNachbar AndAlso modul.hatRechtenNachbar Then ' hat rechten
                modul.Ballastierung.Ballast_Verteilt_Links_kg = setzeWertBallast(modul.Ballastierung.Ballast_Verteilt_Links_kg, 0)
                modul.Ballastierung.Ballast_Verteilt_Rechts_kg = setzeWertBallast(modul.Ballastierung.Ballast_Verteilt_Rechts_kg, 0)
                If posAnzModule.Contains(0) Then modul.Ballastierung.Ballast_Verteilt_Links_kg = setzeWertBallast(modul.Ballastierung.Ballast_Verteilt_Links_kg, p_gewicht)
                If posAnzModule.Contains(1) Then modul.Ballastierung.Ballast_Verteilt_Rechts_kg = setzeWertBallast(modul.Ballastierung.Ballast_Verteilt_Rechts_kg, p_gewicht)
                posSchiene = posSchiene + 2
            ElseIf modul.hatLinkenNachbar AndAlso modul.hatRechtenNachbar Then
                modul.Ballastierung.Ballast_Verteilt_Rechts_kg = setzeWertBallast(modul.Ballastierung.Ballast_Verteilt_Rechts_kg, 0)
                If posAnzModule.Contains(posSchiene) Then
                    modul.Ballastierung.Ballast_Verteilt_Rechts_kg = setzeWertBallast(modul.Ballastierung.Ballast_Verteilt_Rechts_kg, p_gewicht)
                End If
                posSchiene = posSchiene + 1
            ElseIf modul.hatLinkenNachbar AndAlso Not modul.hatRechtenNachbar Then ' hat linken
                modul.Ballastierung.Ballast_Verteilt_Rechts_kg = setzeWertBallast(modul.Ballastierung.Ballast_Verteilt_Rechts_kg, 0)
                If posAnzModule.Contains(posSchiene) Then
                    modul.Ballastierung.Ballast_Verteilt_Rechts_kg = setzeWertBallast(modul.Ballastierung.Ballast_Verteilt_Rechts_kg, p_gewicht)
                End If
            Else
                ' A module with no side neighbours uses rails 0 and 1 directly and advances
                ' posSchiene once per stone placed.
                modul.Ballastierung.Ballast_Verteilt_Links_kg = setzeWertBallast(modul.Ballastierung.Ballast_Verteilt_Links_kg, 0)
                modul.Ballastierung.Ballast_Verteilt_Rechts_kg = setzeWertBallast(modul.Ballastierung.Ballast_Verteilt_Rechts_kg, 0)
                If posAnzModule.Contains(0) Then
                    modul.Ballastierung.Ballast_Verteilt_Links_kg = setzeWertBallast(modul.Ballastierung.Ballast_Verteilt_Links_kg, p_gewicht)
                    posSchiene = posSchiene + 1
                End If
                If posAnzModule.Contains(1) Then
                    modul.Ballastierung.Ballast_Verteilt_Rechts_kg = setzeWertBallast(modul.Ballastierung.Ballast_Verteilt_Rechts_kg, p_gewicht)
                    posSchiene = posSchiene + 1
                End If
            End If
        Next
    End Sub


    ''' <summary>
    ''' Verteilung des Restgewichtes auf die Module
    ''' </summary>
    ''' <param name="p_gewicht">Schienengewicht</param>
    ''' <param name="p_restAnzahl">verteile ein Gewicht auf Module</param>
    Private Sub verteilungRestGewichteAufModule(p_gewicht As Double, p_restAnzahl As Integer, ByRef p_restModule As List(Of PVModul))
        ' Overwrites Ballast_kg of a row segment's modules so that p_restAnzahl of them carry
        ' p_gewicht and every other module carries 0; the earlier ballast is replaced, not added
        ' to. Indices are module positions in p_restModule order.
        Dim posAnzModule As List(Of Integer)
        Dim posModul As Integer
        Dim anzahlModule As Integer
        Dim anzahlProSeite As Integer

        posAnzModule = New List(Of Integer)
        If p_restAnzahl = 0 Then Exit Sub
        anzahlModule = p_restModule.Count
        ' A single load goes to module Math.Round(n / 2), with midpoints rounded to even.
        ' Otherwise an odd count puts one load in the middle, and the rest are placed every third
        ' module from each end. Example: 7 modules with 3 loads give module 4 (3.5 rounds to 4)
        ' plus modules 0 and 6.
        If p_restAnzahl = 1 Then
            posAnzModule.Add(CInt(Math.Round(anzahlModule * 0.5, 0)))
        Else
            If p_restAnzahl Mod 2 = 1 Then ' Schienen in der Mitte
                posAnzModule.Add(CInt(Math.Round(anzahlModule * 0.5, 0)))
                p_restAnzahl = p_restAnzahl - 1
            End If
            anzahlProSeite = CInt(p_restAnzahl * 0.5)
            For i As Integer = 0 To anzahlModule - 1 Step 3
                If anzahlProSeite <= 0 Then Exit For
                posAnzModule.Add(i)
                anzahlProSeite = anzahlProSeite - 1
            Next
            anzahlProSeite = CInt(p_restAnzahl * 0.5)
            For i As Integer = anzahlModule - 1 To 0 Step -3
                If anzahlProSeite <= 0 Then Exit For
                posAnzModule.Add(i)
                anzahlProSeite = anzahlProSeite - 1
            Next
        End If
        posModul = 0
        For Each modul As Obrotor.Dachzeichung.Controls.PVModulMach1 In p_restModule
            If posAnzModule.Contains(posModul) Then
                modul.Ballastierung.Ballast_kg = p_gewicht
            Else
                modul.Ballastierung.Ballast_kg = 0
            End If
            posModul = posModul + 1
        Next

    End Sub
#End Region

#Region "Kriterien Auswertung"
    ''' <summary>
    ''' A field counts as small unless it has at least 20 modules, more than 4 column keys and at
    ''' least 4 row keys. The keys are distinct X and Y positions, not modules: 24 modules in 6
    ''' columns by 4 rows are not small, while 20 modules in 4 columns by 5 rows are.
    ''' </summary>
    Private Function istKleinfeld() As Boolean
        If Me.PvModule.Count >= 20 AndAlso Me.ModulSpaltenVonLinks.Count > 4 AndAlso Me.ModulReihenVonOben.Count >= 4 Then
            Return False
        End If
        Return True
    End Function

    Private Function getKriteriumEinzelwert() As Integer
        Return 2
    End Function

    Private Function getKriteriumReihenWert() As Integer
        Return 5
    End Function

    Private Function getKriteriumBlockwert() As Integer
        Return 7
    End Function

    ''' <summary>
    ''' Every module without a directly aligned upper neighbour starts a new ModulSpalte, and
    ''' columns are grouped by their left X in millimetres; columns at the same X separated by a gap
    ''' share one list. DirectCast throws an InvalidCastException if any module is not a
    ''' PVModulMach1.
    ''' </summary>
    Protected Overrides Function getModulSpaltenVonLinks() As SortedDictionary(Of Double, List(Of ModulSpalte))
        Dim _keyDicModulspalten As New SortedDictionary(Of Double, List(Of ModulSpalte))
        Dim _pvm1 As New List(Of Obrotor.Dachzeichung.Controls.PVModulMach1)
        For Each pvm As PVModul In Me.PvModule
            Dim pvmm As Obrotor.Dachzeichung.Controls.PVModulMach1 = DirectCast(pvm, Obrotor.Dachzeichung.Controls.PVModulMach1)
            If Not pvmm.LiegtObererNachbarExaktInDerFlucht Then
                _pvm1.Add(pvmm)
            End If
        Next
        For Each _pvmm1 In _pvm1
            Dim _spaltenZwischenSpalten As New ModulSpalte(_pvmm1)
            If Not _keyDicModulspalten.ContainsKey(_spaltenZwischenSpalten.X_Links_mm) Then
                _keyDicModulspalten.Add(_spaltenZwischenSpalten.X_Links_mm, New List(Of ModulSpalte))
            End If
            _keyDicModulspalten.Item(_spaltenZwischenSpalten.X_Links_mm).Add(_spaltenZwischenSpalten)
        Next
        Return _keyDicModulspalten
    End Function


    ''' <summary>
    ''' Same scheme for rows: modules without a directly aligned left neighbour start a ModulReihe,
    ''' grouped by top Y in millimetres, so ascending keys run from the top edge downwards.
    ''' </summary>
    Protected Overrides Function getModulReihenVonOben() As SortedDictionary(Of Double, List(Of ModulReihe))
        Dim _keyDicModulreihen As New SortedDictionary(Of Double, List(Of ModulReihe))
        Dim _pvm1 As New List(Of Obrotor.Dachzeichung.Controls.PVModulMach1)
        For Each pvm As PVModul In Me.PvModule
            Dim pvmm As Obrotor.Dachzeichung.Controls.PVModulMach1 = DirectCast(pvm, Obrotor.Dachzeichung.Controls.PVModulMach1)
            If Not pvmm.LiegtLinkerNachbarExaktInDerFlucht Then
                _pvm1.Add(pvmm)
            End If
        Next
        For Each _pvmm1 In _pvm1
            Dim _reiheZwischenReihe As New ModulReihe(_pvmm1)
            If Not _keyDicModulreihen.ContainsKey(_reiheZwischenReihe.Y_Oben_mm) Then
                _keyDicModulreihen.Add(_reiheZwischenReihe.Y_Oben_mm, New List(Of ModulReihe))
            End If
            _keyDicModulreihen.Item(_reiheZwischenReihe.Y_Oben_mm).Add(_reiheZwischenReihe)
        Next
        Return _keyDicModulreihen
    End Function


    ''' <summary>
    ''' Abhaengig von der Dacheindeckung und der Moduldiecke einer Module und werden die Halter pro Modulseite ermittelt
    ''' </summary>
    ''' <returns>Anzahl Halters pro Modul Seiten</returns>
    Private Function getAnzahlHalterProModulseite(p_Modul As PVModul) As Integer
        ' Gathers the inputs for one module's holder count. The culture comes from the project
        ' location and is Nothing if the lookup throws. The static location and roof are built
        ' from the project and the drawing. The load option uses either the manually entered wind
        ' pressure and ground snow load or a calculation from location and roof. Sheet thickness
        ' and material, roof load, fastener and refined roof zone are then passed to
        ' CalvetraBerechnung.
        Dim kultur As System.Globalization.CultureInfo = Nothing
        Try
            kultur = CType(Galnelio.Konverter.getCultureInfoFromId(ModPVscout.g_projekt.Standort.IDLand, ModPVscout.g_projekt.Standort.IDKontinent), System.Globalization.CultureInfo)
        Catch ex As Exception
            kultur = Nothing
        End Try
        Dim standort As Galnelio.[Interface].Statik.IStandort = CType(Galnelio.Konverter.erzeugeStatikStandort(ModPVscout.g_projekt), Galnelio.[Interface].Statik.IStandort)
        Dim statikDach As Galnelio.[Interface].Statik.IDach = CType(Galnelio.Konverter.erzeugeStatikDachAusDachzeichnung(DatenZeichnung), Galnelio.[Interface].Statik.IDach)
        Dim lastOption As Galnelio.Lastberechnung.LastberechnungAllgemein = Nothing

        If ModPVscout.g_projekt.LasteingabeManuell Then
            lastOption = New Galnelio.Lastberechnung.LastberechnungAllgemein(kultur, ModPVscout.g_projekt.Winddruck_aus_Windgeschwindigkeit_manuell, ModPVscout.g_projekt.SchneelastAmBoden_Manuell)
        Else
            lastOption = New Galnelio.Lastberechnung.LastberechnungAllgemein(kultur, standort, statikDach, True, False)
        End If

        Dim lastberechnungDachlast As New Galnelio.Lastberechnung.Dachlast(lastOption, statikDach, CType(DatenZeichnung.getStatikPvModul(ModulausrichtungHochkant), Galnelio.[Interface].Statik.IPVModul))
        'standartmaess Stahl genommen
        Dim materialArt As Zaltanex.Typ.Blechart = Zaltanex.Typ.Blechart.Stahl
        ' Steel is the default sheet material; only an aluminium drawing switches to Aluminium165.
        If DatenZeichnung.Materialart = Galnelio.Typ.Materialart.Aluminium Then
            materialArt = Zaltanex.Typ.Blechart.Aluminium165
        End If

        Dim dblBestimmteHalter As Integer = CalvetraBerechnung.getAnzahlHalterProModulseite(p_Modul, New Zaltanex.Typ.Blech(CDbl(Me.DatenZeichnung.Blechdicke_mm), materialArt), lastberechnungDachlast, lastOption, UserRoofComplete, DatenZeichnung, GestellsystemBase.Befestiger, getDachbereichVerfeinert(p_Modul))
        Return dblBestimmteHalter
    End Function

    ''' <summary>
    ''' Trapezoid rails for roofs that are not flat. For each row segment, the first module is
    ''' placed with flags (False, True), the last with (True, True) and modules from index 1 on with
    ''' (False, False), each after its own holder count. Every call sits in its own empty Try block,
    ''' so a failure for one module, including an empty row, skips only that placement.
    ''' </summary>
    Private Function getTrapezSchienen() As List(Of Rail)
        Dim anzahl_Rillen As Single = 45
        Dim abstand_Rillen As Single = 25 / 100 '25mm
        Dim trapezgroesse As New SizeF(anzahl_Rillen, 10)
        Dim skalierung As Single = Me.RoofElemente.GetFactor
        Dim trapezSchienen As New List(Of Rail)

        For Each key In ModulReihenVonOben.Keys
            For Each reihe In ModulReihenVonOben(key)
                Dim anzahlHalter As Integer = 0
                Try
                    anzahlHalter = getAnzahlHalterProModulseite(reihe.ModuleDerReihe(0))

                    Trapez.setzeQuerSchieneCalvetra(anzahlHalter, reihe.ModuleDerReihe(0), False, True, Me.RoofElemente.GetFactor, Me.RoofElemente, trapezSchienen)
                Catch ex As Exception

                End Try
                Try
                    anzahlHalter = getAnzahlHalterProModulseite(reihe.ModuleDerReihe(reihe.ModuleDerReihe.Count - 1))
                    Trapez.setzeQuerSchieneCalvetra(anzahlHalter, reihe.ModuleDerReihe(reihe.ModuleDerReihe.Count - 1), True, True, Me.RoofElemente.GetFactor, Me.RoofElemente, trapezSchienen)
                Catch ex As Exception

                End Try
                If reihe.ModuleDerReihe.Count > 1 Then
                    For index As Integer = 1 To reihe.ModuleDerReihe.Count - 1

                        Try
                            anzahlHalter = getAnzahlHalterProModulseite(reihe.ModuleDerReihe(index))
                            Trapez.setzeQuerSchieneCalvetra(anzahlHalter, reihe.ModuleDerReihe(index), False, False, Me.RoofElemente.GetFactor, Me.RoofElemente, trapezSchienen)
                        Catch ex As Exception

                        End Try

                    Next
                End If

                ' Below 5 degrees of roof pitch, each module without an upper neighbour also gets
                ' one upright rail.
                If Me.DatenZeichnung.DachNeigung_grad < 5 Then
                    Dim lokaleSchiene As Double = Double.MaxValue
                    For Each module0 In reihe.ModuleDerReihe
                        If Not module0.hatOberenNachbar Then
                            Trapez.setzeHochkantSchieneCalvetra(1, module0, False, True, Me.RoofElemente.GetFactor, Me.RoofElemente, trapezSchienen)
                        End If
                    Next
                End If

            Next

        Next
        Return trapezSchienen
    End Function

    ''' <summary>
    ''' Classifies a module by the edge zones it reaches. Top applies if its top edge lies within
    ''' the horizontal edge-zone height from the roof top, bottom likewise from RoofBottom_mm, and
    ''' left and right within the vertical edge-zone width from the sides. Example: with a 2 m zone
    ''' height, a module top at 150 cm (1500 mm) sets oben.
    ''' </summary>
    Private Function getDachbereichVerfeinert(p_pvm As PVModul) As CalvetraBerechnung.DachbereichVerfeinert
        Dim unten As Boolean = False
        Dim oben As Boolean = False
        Dim links As Boolean = False
        Dim rechts As Boolean = False

        If p_pvm.Top_cm * 10 < getHoeheRandbereichHorizontal_m() * 1000 Then oben = True
        If p_pvm.Bottom_cm * 10 > RoofElemente.RoofBottom_mm - getHoeheRandbereichHorizontal_m() * 1000 Then unten = True
        If p_pvm.Left_cm * 10 < getBreiteRandbereichVertikal_m() * 1000 Then links = True
        If p_pvm.Right_cm * 10 > DatenZeichnung.getAbmessungen().Width - getBreiteRandbereichVertikal_m() * 1000 Then rechts = True

        ' Flat roofs: only top or bottom gives Rand, only left or right gives RandOrtgang, both
        ' give Eck, and none gives Normal.
        If DatenZeichnung.Dachart = Galnelio.Typ.Dachart.FLACHDACH Then
            If (oben OrElse unten) AndAlso Not links AndAlso Not rechts Then Return CalvetraBerechnung.DachbereichVerfeinert.Rand
            If Not oben AndAlso Not unten AndAlso (links OrElse rechts) Then Return CalvetraBerechnung.DachbereichVerfeinert.RandOrtgang
            If (oben OrElse unten) AndAlso (links OrElse rechts) Then Return CalvetraBerechnung.DachbereichVerfeinert.Eck
            Return CalvetraBerechnung.DachbereichVerfeinert.Normal
        ElseIf DatenZeichnung.Dachart = Galnelio.Typ.Dachart.PULTDACH Then
            If (oben OrElse unten) AndAlso Not links AndAlso Not rechts Then
                If oben Then Return CalvetraBerechnung.DachbereichVerfeinert.Rand180
                If unten Then Return CalvetraBerechnung.DachbereichVerfeinert.Rand0
                Return CalvetraBerechnung.DachbereichVerfeinert.Rand
            End If
            If Not oben AndAlso Not unten AndAlso (links OrElse rechts) Then Return CalvetraBerechnung.DachbereichVerfeinert.RandOrtgang
            If (oben OrElse unten) AndAlso (links OrElse rechts) Then
                If unten Then Return CalvetraBerechnung.DachbereichVerfeinert.EckTief
                If oben Then Return CalvetraBerechnung.DachbereichVerfeinert.EckHoch
                Return CalvetraBerechnung.DachbereichVerfeinert.Eck
            End If
            Return CalvetraBerechnung.DachbereichVerfeinert.Normal
        Else
            ' Other roof types ignore the top edge: only the bottom edge and the sides decide.
            If unten AndAlso Not links AndAlso Not rechts Then Return CalvetraBerechnung.DachbereichVerfeinert.Rand
            If Not unten AndAlso (links OrElse rechts) Then Return CalvetraBerechnung.DachbereichVerfeinert.RandOrtgang
            If unten AndAlso (links OrElse rechts) Then Return CalvetraBerechnung.DachbereichVerfeinert.Eck
            Return CalvetraBerechnung.DachbereichVerfeinert.Normal
        End If
    End Function

#End Region

#Region "Baukasten zusammenfassen"
    '------------------------------------------------------------------------------------------------------------------------------
    ' Zusammenfassen der Spalte und Reihe unterscheidet nach Hochkant oder nicht.
    '------------------------------------------------------------------------------------------------------------------------------
    Private Overloads Shared Function erzeugeZusammenGefassteModulFelder(p_ListeModule As ICollection(Of PVModul), p_AbstandHorizontal_mm As Double, p_AbstandVertikal_mm As Double, ByRef r_dach As UserRoofComplete) As ICollection(Of IModulFeld)
        ' Gaps are widened by 1 % so neighbours just over the nominal gap still match; 20 mm
        ' becomes 20.2 mm.
        Dim tol As Double = 0.01
        p_AbstandHorizontal_mm *= 1 + tol
        p_AbstandVertikal_mm *= 1 + tol

        ' All four neighbour lists are replaced before the search, so links from an earlier run
        ' are dropped and only pairs within this collection remain.
        For Each m2 As PVModul In p_ListeModule
            m2.LinkeNachbarn = New List(Of PVModul)
            m2.RechteNachbarn = New List(Of PVModul)
            m2.ObereNachbarn = New List(Of PVModul)
            m2.UntereNachbarn = New List(Of PVModul)
        Next

        'search for neigbours
        For Each m As PVModul In p_ListeModule

            'Prepare needed Properties
            Dim m_Left As Double = m.PositionInMM.X
            Dim m_Right As Double = m.PositionInMM.X + m.sizeInMM.Width
            Dim m_Top As Double = m.PositionInMM.Y
            Dim m_Bottom As Double = m.PositionInMM.Y + m.sizeInMM.Height


            For Each mA As PVModul In p_ListeModule

                If m Is mA Then Continue For

                ' A module counts as a left or right neighbour when its facing edge lies strictly
                ' beyond the other's edge but no further than the widened horizontal gap, and its
                ' top and bottom edges match within 1 mm. Upper neighbours need the same with left
                ' and right edges and the vertical gap. Each match is stored on both modules,
                ' Contains keeps the lists free of duplicates, and the double loop compares every
                ' ordered pair.
                Dim mA_Left As Double = mA.PositionInMM.X
                Dim mA_Right As Double = mA.PositionInMM.X + mA.sizeInMM.Width
                Dim mA_Top As Double = mA.PositionInMM.Y
                Dim mA_Bottom As Double = mA.PositionInMM.Y + mA.sizeInMM.Height


                'search Left 
                If mA_Right + p_AbstandHorizontal_mm >= m_Left AndAlso mA_Right < m_Left AndAlso
                                                                  Math.Abs(mA_Top - m_Top) <= 1 AndAlso
                                                                  Math.Abs(mA_Bottom - m_Bottom) <= 1 Then
                    If Not m.LinkeNachbarn.Contains(mA) Then m.LinkeNachbarn.Add(mA)
                    If Not mA.RechteNachbarn.Contains(m) Then mA.RechteNachbarn.Add(m)
                End If
                'search right
                If mA_Left - p_AbstandHorizontal_mm <= m_Right AndAlso mA_Left > m_Right AndAlso
                                                                  Math.Abs(mA_Top - m_Top) <= 1 AndAlso
                                                                  Math.Abs(mA_Bottom - m_Bottom) <= 1 Then
                    If Not m.RechteNachbarn.Contains(mA) Then m.RechteNachbarn.Add(mA)
                    If Not mA.LinkeNachbarn.Contains(m) Then mA.LinkeNachbarn.Add(m)
                End If
                'search top
                If mA_Bottom + p_AbstandVertikal_mm >= m_Top AndAlso mA_Bottom < m_Top AndAlso
                                                                    Math.Abs(mA_Left - m_Left) <= 1 AndAlso
                                                                    Math.Abs(mA_Right - m_Right) <= 1 Then
                    If Not m.ObereNachbarn.Contains(mA) Then m.ObereNachbarn.Add(mA)
                    If Not mA.UntereNachbarn.Contains(m) Then mA.UntereNachbarn.Add(m)
                End If
                'search bottom
                If mA_Top - p_AbstandVertikal_mm <= m_Bottom AndAlso mA_Top >= m_Bottom AndAlso
                                                                     Math.Abs(mA_Left - m_Left) <= 1 AndAlso
                                                                     Math.Abs(mA_Right - m_Right) <= 1 Then
                    ' The lower-neighbour test accepts mA_Top equal to m_Bottom, so vertically
                    ' touching modules are linked, with the link written both ways, whereas
                    ' horizontally touching ones are not.
                    If Not m.UntereNachbarn.Contains(mA) Then m.UntereNachbarn.Add(mA)
                    If Not mA.ObereNachbarn.Contains(m) Then mA.ObereNachbarn.Add(m)
                End If

            Next
        Next

        'Find all modulFields

        Dim moduleL_Check As New List(Of PVModul)
        moduleL_Check.AddRange(p_ListeModule)
        Dim modulFelder As List(Of IModulFeld) = Nothing
        Dim flag As Boolean = False
        ' DirectCast throws on an incompatible type, so these checks only guard against Nothing;
        ' the preassembled flag stays False unless drawing data and frame system are present.
        If DirectCast(r_dach.DatenZeichnung, PVscout.Dachzeichnung.DatenDachzeichnung) IsNot Nothing Then
            If DirectCast(r_dach.DatenZeichnung, PVscout.Dachzeichnung.DatenDachzeichnung).Gestellsystem IsNot Nothing Then
                If DirectCast(DirectCast(r_dach.DatenZeichnung, PVscout.Dachzeichnung.DatenDachzeichnung).Gestellsystem, PVscout.Gestellsystem.Obrotor.BasisGestellObrotor) IsNot Nothing Then
                    flag = DirectCast(DirectCast(r_dach.DatenZeichnung, PVscout.Dachzeichnung.DatenDachzeichnung).Gestellsystem, PVscout.Gestellsystem.Obrotor.BasisGestellObrotor).ModultraegerVormontiert
                End If
            End If
        End If
        ' Each round takes the first unassigned module, gathers its connected field through
        ' erzeugeZusammenhaengendesFeld, wraps it in a new instance and removes those modules from
        ' the work list. The loop ends only if every returned field removes at least one module.
        ' With empty input no field is created and the function returns Nothing.
        While moduleL_Check.Count > 0
            Dim moduleZusammenFeld As List(Of PVModul) = New List(Of PVModul)

            moduleZusammenFeld = erzeugeZusammenhaengendesFeld(moduleL_Check(0), moduleZusammenFeld)

            If modulFelder Is Nothing Then modulFelder = New List(Of IModulFeld)
            modulFelder.Add(New Mach1SuedAufstaenderung(moduleZusammenFeld, r_dach.RoofElemente1, DirectCast(r_dach.DatenZeichnung, PVscout.Dachzeichnung.DatenDachzeichnung), ModPVscout.getObrotorArtikelOptionen(), flag))
            'Remove Findings in moduleListe
            For Each module0 In moduleZusammenFeld
                moduleL_Check.Remove(module0)
            Next
        End While
        Return modulFelder

    End Function

    ''' <summary>
    ''' Entry point for building fields. Modules are converted by the helper, split by the Hochkant
    ''' flag and grouped separately with the gaps of their orientation, so no field mixes portrait
    ''' and landscape modules. Portrait fields come first in the result; a Nothing from either group
    ''' is skipped, so the list may be empty but is never Nothing.
    ''' </summary>
    Public Overrides Function erzeugeZusammenGefassteModulFelder(p_ListeModule As ICollection(Of PVModul),
                                                                 p_HochkantAbstandHorizontal_mm As Double,
                                                                 p_HochkantAbstandVertikal_mm As Double,
                                                                 p_QuerAbstandHorizontal_mm As Double,
                                                                 p_QuerAbstandVertikal_mm As Double,
                                                                 ByRef r_Dach As UserRoofComplete,
                                                                 p_EinrueckungMontageschieneProzent As Double) As ICollection(Of IModulFeld)
        Dim modulListeQuerFormat As New List(Of PVModul)
        Dim modulListeHochkantFormat As New List(Of PVModul)
        For Each pvm As PVModul In PVscout.Gestellsystem.Obrotor.Helper.erzeugePVModulMach1(p_ListeModule)
            If pvm.Hochkant = True Then modulListeHochkantFormat.Add(pvm) Else modulListeQuerFormat.Add(pvm)
        Next
        Dim modulfelder As New List(Of IModulFeld)
        Dim modulFelderHochkantFormat As ICollection(Of IModulFeld) = erzeugeZusammenGefassteModulFelder(modulListeHochkantFormat, p_HochkantAbstandHorizontal_mm, p_HochkantAbstandVertikal_mm, r_Dach)
        If modulFelderHochkantFormat IsNot Nothing Then modulfelder.AddRange(modulFelderHochkantFormat)

        Dim modulFelderQuerFormat As ICollection(Of IModulFeld) = erzeugeZusammenGefassteModulFelder(modulListeQuerFormat, p_QuerAbstandHorizontal_mm, p_QuerAbstandVertikal_mm, r_Dach)
        If modulFelderQuerFormat IsNot Nothing Then modulfelder.AddRange(modulFelderQuerFormat)
        Return modulfelder
    End Function

    ''' <summary>
    ''' Casts every module to PVModulMach1 into a new list and throws an Exception at the first
    ''' module of another type.
    ''' </summary>
    Private Shared Function convert(pvmodule As List(Of PVModul)) As List(Of Obrotor.Dachzeichung.Controls.PVModulMach1)
        Dim ret As New List(Of Obrotor.Dachzeichung.Controls.PVModulMach1)
        For Each pvm In pvmodule
            If TypeOf pvm Is Obrotor.Dachzeichung.Controls.PVModulMach1 Then
                ret.Add(CType(pvm, Obrotor.Dachzeichung.Controls.PVModulMach1))
            Else
                Throw New Exception("Es können nur PVModulMach1-Module für diese Gestellsystem verwendet werden.")
            End If
        Next
        Return ret
    End Function

#End Region
End Class
End Namespace
