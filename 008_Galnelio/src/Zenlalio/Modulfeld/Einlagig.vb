' Represents one single-layer module field: it holds the field's rails and fixing points, works
' out how the roof members run, and turns the layout into clamp, fixing and guard counts. Roof
' member orientation is taken from the drawing data: vertical for rafter roofs and for shown seams
' with fastening on the roof covering, horizontal otherwise. That orientation drives the spacing,
' the member list and the cantilever check. Hook selection caps the fixing points at a per-m²
' limit and fills up from the inner groups outwards. The shared factory first links neighbouring
' modules and then splits them into connected Einlagig fields, with portrait and landscape modules
' handled separately.
Imports PVscout.Gestellsystem
Imports Galnelio.Dachzeichnung
Imports Galnelio.Dachzeichnung.Controls
Imports Galnelio.Typ

Namespace Zenlalio.Modulfeld
Public Class Einlagig
    Inherits StatischesModulfeld


    Private m_Schienen As List(Of Rail)

    ''' <summary>
    ''' Created on first read, so callers always get a list; setting Nothing makes the next read
    ''' start a new, empty one.
    ''' </summary>
    Public Property Schienen As List(Of Rail)
        Get
            If (Me.m_Schienen Is Nothing) Then
                Me.m_Schienen = New List(Of Controls.Rail)
            End If
            Return Me.m_Schienen
        End Get
        Set(ByVal value As List(Of Rail))
            Me.m_Schienen = value
        End Set
    End Property

    Private m_BefestigungsPunkte As List(Of RafterPoint)

    ''' <summary>
    ''' Same lazy creation as Schienen.
    ''' </summary>
    Public Property BefestigungsPunkte As List(Of RafterPoint)
        Get
            If (Me.m_BefestigungsPunkte Is Nothing) Then
                Me.m_BefestigungsPunkte = New List(Of Controls.RafterPoint)
            End If
            Return Me.m_BefestigungsPunkte
        End Get
        Set(ByVal value As List(Of RafterPoint))
            Me.m_BefestigungsPunkte = value
        End Set
    End Property

    Public ReadOnly Property Gestellsystem As PVscout.Gestellsystem.Zenlalio.Einlagig
        Get
            Return Me.DatenZeichnung.Gestellsystem
        End Get
    End Property

    ''' <summary>
    ''' Chooses which roof members carry the rails: sheet-metal vertical members when seams are
    ''' shown and fastening is on the roof covering, rafters on a rafter roof, and horizontal
    ''' members in every other case.
    ''' </summary>
    Private ReadOnly Property DachKonstruktionen As List(Of Controls.Dachkonstruktion)
        Get
            If DatenZeichnung.HochsickenAnzeigen AndAlso (Me.DatenZeichnung.BaseGestellsystem.istBefestiungAufDachEindeckung()) Then
                Return Me.getVertikaleDk(Galnelio.Typ.Dachkonstruktion.BLECHDACH)
            ElseIf Me.DatenZeichnung.DachKonstruktion = Galnelio.Typ.Dachkonstruktion.SPARRENDACH Then
                Return Me.getVertikaleDk(Galnelio.Typ.Dachkonstruktion.SPARRENDACH)
            Else
                Return Me.getHorizontaleDk
            End If
        End Get
    End Property

    ''' <summary>
    ''' Must stay in step with DachKonstruktionen: it returns True exactly in the two cases where
    ''' that property returns vertical members.
    ''' </summary>
    Private ReadOnly Property DachKonstruktionenAusrichtungVertikal As Boolean
        Get
            If Me.DatenZeichnung.HochsickenAnzeigen AndAlso Me.DatenZeichnung.BaseGestellsystem.istBefestiungAufDachEindeckung() Then Return True
            If Me.DatenZeichnung.DachKonstruktion = Galnelio.Typ.Dachkonstruktion.SPARRENDACH Then Return True

            Return False
        End Get

    End Property
    Private ReadOnly Property HakenProQm As Decimal
        Get
            ' For standing-seam and Kalzip covering there is no per-m² limit; Decimal.MaxValue is
            ' read by DachhakenSelecktieren as "select every point".
            If Me.DatenZeichnung.Dacheindeckung = Galnelio.Typ.Dacheindeckung.BLECHFALZ Or Me.DatenZeichnung.Dacheindeckung = Galnelio.Typ.Dacheindeckung.KALZIPDACH Then
                'Haken Pro Qm disabled
                Return Decimal.MaxValue
            Else
                Return CDec(Me.getHakenProQmTheoretisch())
            End If

        End Get
    End Property
    ''' <summary>
    ''' Seam spacing is used only for vertical members with seams shown and fastening on the roof
    ''' covering. In every other case the member spacing is used.
    ''' </summary>
    Private ReadOnly Property AbstandDK_cm As Double
        Get
            If Me.DachKonstruktionenAusrichtungVertikal Then
                If Me.DatenZeichnung.HochsickenAnzeigen AndAlso Me.DatenZeichnung.BaseGestellsystem.istBefestiungAufDachEindeckung Then
                    Return Me.DatenZeichnung.AbstandHochSicken_cm
                Else
                    Return Me.DatenZeichnung.AbstandDachkonstruktion_cm
                End If
            Else
                Return Me.DatenZeichnung.AbstandDachkonstruktion_cm
            End If
        End Get
    End Property

    ''' <summary>
    ''' Chooses the width with the same rules that AbstandDK_cm uses for the spacing.
    ''' </summary>
    Private ReadOnly Property BreiteDK_cm As Double
        Get
            If Me.DachKonstruktionenAusrichtungVertikal Then
                If Me.DatenZeichnung.HochsickenAnzeigen AndAlso Me.DatenZeichnung.BaseGestellsystem.istBefestiungAufDachEindeckung Then
                    Return Me.DatenZeichnung.BreiteHochSicke_cm
                Else
                    Return Me.DatenZeichnung.BreiteDachkonstruktion_cm
                End If
            Else
                Return Me.DatenZeichnung.BreiteDachkonstruktion_cm
            End If
        End Get
    End Property

    Public ReadOnly Property anzahlEndklemmen As Integer
        Get
            ' One end clamp at each end of each rail, e.g. 6 rails give 12.
            Return Me.Schienen.Count * 2
        End Get
    End Property

    ''' <summary>
    ''' Two mid clamps for each joint between neighbouring modules, counted along rows in portrait
    ''' and along columns in landscape. Example: a row of 5 modules has 4 joints, so it needs 8.
    ''' </summary>
    Public ReadOnly Property anzahlMittelklemmen As Integer
        Get
            Dim Anzahl_MK As Integer = 0

            If Me.ModulausrichtungHochkant = True Then

                For Each Reihen As List(Of ModulReihe) In Me.ModulReihenVonOben.Values
                    For Each Reihe As ModulReihe In Reihen
                        Anzahl_MK = Anzahl_MK + (Reihe.ModuleDerReihe.Count - 1) * 2
                    Next
                Next

            Else

                For Each Spalten As List(Of ModulSpalte) In Me.ModulSpaltenVonLinks.Values
                    For Each Spalte As ModulSpalte In Spalten
                        Anzahl_MK = Anzahl_MK + (Spalte.PVModule.Count - 1) * 2
                    Next
                Next
            End If

            Return Anzahl_MK

        End Get
    End Property

    Public ReadOnly Property anzahlBefestigungsmittel As Integer
        Get
            ' Only selected fixing points count as fixings.
            Return Me.BefestigungsPunkte.FindAll(Function(bfp) bfp.Selected).Count
        End Get
    End Property

    ''' <summary>
    ''' The rail orientation is taken from the first rail and treated as horizontal when there are
    ''' no rails. Modules without a lower neighbour are counted only for portrait modules on
    ''' horizontal rails or landscape modules on vertical rails; any other mix gives 0.
    ''' </summary>
    Public ReadOnly Property anzahlModulhalter As Integer
        Get
            Dim Anzahl_MH As Integer = 0

            Dim MerkeIstHorizontal As Boolean = True

            If Me.Schienen.Count > 0 Then
                MerkeIstHorizontal = Me.Schienen(0).istHorizontal
            End If

            If Me.ModulausrichtungHochkant AndAlso MerkeIstHorizontal Then
                For Each mod_ As PVModul In Me.PvModule
                    'Das letzte Modul muss ebenfalls in einer Reihe abgehalten werden
                    If mod_.hatUnterenNachbar Then
                        Continue For
                    End If
                    Anzahl_MH += 1
                Next
            ElseIf Not Me.ModulausrichtungHochkant AndAlso Not MerkeIstHorizontal Then
                For Each mod_ As PVModul In Me.PvModule
                    'Das letzte Modul muss ebenfalls in einer Reihe abgehalten werden
                    If mod_.hatUnterenNachbar Then
                        Continue For
                    End If
                    Anzahl_MH += 1
                Next
            End If

            Return Anzahl_MH

        End Get
    End Property

    ''' <summary>
    ''' A new list of the flagged modules is built on each read.
    ''' </summary>
    Public ReadOnly Property FehlerhafteModule As List(Of Controls.PVModul)
        Get
            Dim aFehlerhafteModule As List(Of PVModul) = New List(Of PVModul)
            For Each curMod As PVModul In PvModule
                If curMod.HasError Then
                    aFehlerhafteModule.Add(curMod)
                End If
            Next

            Return aFehlerhafteModule
        End Get
    End Property

    Private ReadOnly Property BaseGestellsystem As PVscout.BaseGestellsystem.Zenlalio
        Get
            Return Me.DatenZeichnung.BaseGestellsystem
        End Get
    End Property


    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' Used by the shared factory below to create one field for each connected group of modules.
    ''' </summary>
    Private Sub New(ByVal p_Module As List(Of Controls.PVModul), ByVal p_Roofelemente As Galnelio.Dachzeichnung.RoofElemente, ByVal p_DatenZeichnung As PVscout.Dachzeichnung.DatenDachzeichnung)
        MyBase.New(p_Module, p_Roofelemente, p_DatenZeichnung)
    End Sub


    ''' <summary>
    ''' Selects which fixing points are used, at most ceil(GeneratorFlaeche_m2 × HakenProQm). If
    ''' every point fits under that limit, all are selected. Otherwise a pattern is applied first,
    ''' and then whole inner groups are added alternately from front and back until the limit is
    ''' reached.
    ''' </summary>
    Private Sub DachhakenSelecktieren(ByVal p_Dks As List(Of Controls.Dachkonstruktion))

        Dim OptWinkelEndklemme As Decimal = Me.Gestellsystem.MaximalerBefestigungsMittelabstandErsteDimension_m(ModulausrichtungHochkant)
        Dim AbstandDK As Decimal = Me.AbstandDK_cm

        Dim RandMinBreite_m As Decimal = Me.getBreiteRandbereichVertikal_m()
        Dim RahmenHoehe_m As Decimal = Me.getHoeheRandbereichHorizontal_m()

        Dim is_vertikal As Boolean = True

        'Wenn die Anzahl der Haken pro qm bekannt ist
        Dim maxBefestigungsPunkte As Integer = 0

        If Me.HakenProQm = Decimal.MaxValue Then
            maxBefestigungsPunkte = Integer.MaxValue
        Else
            ' Example: 20.3 m² at 1.5 hooks/m² gives ceil(30.45) = 31.
            maxBefestigungsPunkte = CInt(Math.Ceiling(Me.GeneratorFlaeche_m2 * Me.HakenProQm))
        End If

        Dim selektierteHaken As Integer = BefestigungsPunkte.Where(Function(bfp) bfp.Selected = True).Count

        ' Points are only ever set to selected here; earlier selections are kept.
        If (Me.BefestigungsPunkte.Count <= maxBefestigungsPunkte) Then
            'Wenn wenige Bp vorhanden sind alle selektieren...

            For Each bp As RafterPoint In (Me.BefestigungsPunkte.Where(Function(bfp) bfp.Selected = False).ToList)
                bp.Selected = True
            Next

        Else

            Dim DachKonstruktionen As List(Of Controls.Dachkonstruktion) = p_Dks

            ' Die Fall unterscheiden , ob Sedkrechte Metall oder waagerechte
            If (OptWinkelEndklemme * 100 > AbstandDK * 2) AndAlso (Me.DachKonstruktionen(0).IstVertikal <> Me.Schienen(0).IstVertikal) Then
                If (is_vertikal) Then
                    Me.selectiereBfpZickZackZenlalio(Me.BefestigungsPunkte, Me.Schienen, Me.DachKonstruktionen, 1 + System.Convert.ToInt32(OptWinkelEndklemme / (AbstandDK * 2 / 100))) 'QUERSCHLÄFER #3000
                Else
                    GestellsystemFunktionen.selectiereBfpDkkomplettFrei(Me.BefestigungsPunkte, Me.Schienen, Me.DachKonstruktionen, Math.Max((1 + System.Convert.ToInt32(OptWinkelEndklemme / (AbstandDK * 2 / 100))), 1), RoofElemente, False, RandMinBreite_m, RahmenHoehe_m)
                End If
            Else
                'Tragfähige DK enorm
                For Each bp As RafterPoint In (Me.BefestigungsPunkte.Where(Function(bfp) bfp.Selected = False).ToList)
                    ' Members strong enough, or not crossing the rails: every point is used.
                    bp.Selected = True
                Next
            End If

            ' Fill-up pass. Points are grouped by their exact position along the rail, and the
            ' groups are sorted. Outer groups 0 and Count−1 are never added here. Each step adds a
            ' whole group, so the total can end up above the limit. When the step above already
            ' selected every point, the count is already over the limit and the loop never runs.
            If Me.Schienen.Count > 0 Then
                If Me.Schienen(0).istHorizontal Then
                    Dim dictGroupsBfm = (From bfp As Controls.RafterPoint In (From x In Me.BefestigungsPunkte Order By x.Left_cm) _
                                           Group By Left_cm = bfp.Left_cm _
                                       Into Group Order By Left_cm).ToDictionary(Function(x) x.Left_cm, Function(y) y.Group.ToList)

                    Dim anfang = 1
                    Dim ende = dictGroupsBfm.Count - 2

                    Dim counter As Integer = Me.BefestigungsPunkte.Where(Function(rp) rp.Selected = True).Count

                    While counter < maxBefestigungsPunkte

                        ' With 2 or fewer groups, anfang starts past ende, so nothing is
                        ' added.
                        If anfang > ende Then Exit While

                        For Each punkt In dictGroupsBfm.Values.ElementAtOrDefault(anfang)
                            punkt.Selected = True
                        Next

                        counter = Me.BefestigungsPunkte.Where(Function(rp) rp.Selected = True).Count

                        anfang += 1

                        ' The back group is skipped once the limit is passed or the indices cross.
                        ' With 6 groups, the order is 1, 4, 2, 3, and then the loop stops.
                        If counter > maxBefestigungsPunkte OrElse anfang > ende Then Exit While

                        For Each punkt In dictGroupsBfm.Values.ElementAtOrDefault(ende)
                            punkt.Selected = True
                        Next

                        ende -= 1

                        counter = Me.BefestigungsPunkte.Where(Function(rp) rp.Selected = True).Count
                    End While

                ElseIf Me.Schienen(0).IstVertikal Then
                    ' Same fill-up for vertical rails, grouping points by Top_cm.
                    Dim dictGroupsBfm = (From bfp As Controls.RafterPoint In (From x In Me.BefestigungsPunkte Order By x.Top_cm) _
                                           Group By Top_cm = bfp.Top_cm _
                                       Into Group Order By Top_cm).ToDictionary(Function(x) x.Top_cm, Function(y) y.Group.ToList)

                    Dim anfang = 1
                    Dim ende = dictGroupsBfm.Count - 2

                    Dim counter As Integer = Me.BefestigungsPunkte.Where(Function(rp) rp.Selected = True).Count

                    While counter < maxBefestigungsPunkte

                        If anfang > ende Then Exit While

                        For Each punkt In dictGroupsBfm.Values.ElementAtOrDefault(anfang)
                            punkt.Selected = True
                        Next

                        counter = Me.BefestigungsPunkte.Where(Function(rp) rp.Selected = True).Count

                        anfang += 1

                        If counter > maxBefestigungsPunkte OrElse anfang > ende Then Exit While

                        For Each punkt In dictGroupsBfm.Values.ElementAtOrDefault(ende)
                            punkt.Selected = True
                        Next

                        ende -= 1

                        counter = Me.BefestigungsPunkte.Where(Function(rp) rp.Selected = True).Count
                    End While
                End If

            End If


        End If

    End Sub

    ''' <summary>
    ''' Marks points in a staggered pattern across rail lines. Rails are grouped by the exact
    ''' coordinate across their run, and for each rail the points whose centres lie inside its
    ''' bounds are visited in list order. The first and last point of each rail are always selected.
    ''' Even-numbered lines select indices with index mod p_jedeXDK = 1, odd-numbered lines those
    ''' with mod = 0, so neighbouring lines are offset. Example with p = 2 and 6 points: even lines
    ''' get 0, 1, 3, 5 and odd lines get 0, 2, 4, 5. Points are only set, never cleared.
    ''' </summary>
    Public Sub selectiereBfpZickZackZenlalio(ByRef BefestigungsPunkte As List(Of Controls.RafterPoint), ByVal Schienen As List(Of Controls.Rail), ByVal DachKonstruktionen As List(Of Controls.Dachkonstruktion), ByVal p_jedeXDK As Integer)

        Dim DictionaryGroupedRails As New Dictionary(Of Single, List(Of Controls.Rail))

        Dim RelevanteSchienen As New List(Of Controls.Rail)

        ' A step of 1 means every member, so all points are selected without grouping.
        If Schienen.Count > 0 AndAlso p_jedeXDK = 1 Then
            For Each bfp As Controls.RafterPoint In BefestigungsPunkte
                bfp.Selected = True
            Next
        ElseIf Schienen.Count > 0 AndAlso p_jedeXDK > 1 Then
            'Relevante DK
            Dim RelevanteDKX As List(Of Single) = New List(Of Single)
            If Schienen(0).istHorizontal Then
                ' Horizontal rails are grouped by their top edge and vertical rails by their left
                ' edge; keys are sorted ascending, which fixes the even/odd numbering of the
                ' lines.
                DictionaryGroupedRails = (From bfp As Controls.Rail In (From x In Schienen Order By x.Left_cm) _
                                          Group By Top_cm = bfp.Top_cm _
                                          Into Group Order By Top_cm).ToDictionary(Function(x) x.Top_cm, Function(y) y.Group.ToList)
            ElseIf Schienen(0).IstVertikal Then
                DictionaryGroupedRails = (From bfp As Controls.Rail In (From x In Schienen Order By x.Top_cm) _
                                          Group By Left_cm = bfp.Left_cm _
                                          Into Group Order By Left_cm).ToDictionary(Function(x) x.Left_cm, Function(y) y.Group.ToList)
            End If

            RelevanteDKX.AddRange((From key In (From key In DictionaryGroupedRails.Keys Order By key Ascending) Take 1 Select key))
            RelevanteDKX.AddRange((From key In (From key In DictionaryGroupedRails.Keys Order By key Descending) Take 1 Select key))

            For Each DkX As Single In RelevanteDKX
                RelevanteSchienen.AddRange(DictionaryGroupedRails(DkX))
            Next

            For counterX As Integer = 0 To (DictionaryGroupedRails.Keys.Count - 1) Step +1
                Dim KeyX As Single = DictionaryGroupedRails.Keys(counterX)

                For Each dk As Controls.Rail In DictionaryGroupedRails(KeyX)
                    ' A point belongs to the rail when its centre (corner plus half of PointSize)
                    ' lies within the rail on both axes.
                    Dim BfpsPro_X As List(Of Controls.RafterPoint) = (From bfm As Controls.RafterPoint In BefestigungsPunkte Where modDachzeichnung.between(dk.Top_cm, dk.Bottom_cm, bfm.Top_cm + bfm.PointSize * 0.5) AndAlso
                                                                          modDachzeichnung.between(dk.Left_cm, dk.Right_cm, bfm.Left_cm + bfm.PointSize * 0.5)).ToList

                    For counterY As Integer = 0 To (BfpsPro_X.Count - 1) Step +1
                        Dim punkt As Controls.RafterPoint = BfpsPro_X(counterY)
                        If (counterY = 0 Or counterY = (BfpsPro_X.Count - 1)) Then
                            punkt.Selected = True
                        ElseIf ((counterX Mod 2) = 0) Then
                            If (((counterY Mod p_jedeXDK) = 1)) Then
                                punkt.Selected = True
                            End If
                        ElseIf ((counterY Mod p_jedeXDK) = 0) Then
                            punkt.Selected = True
                        End If
                    Next
                Next
            Next

        End If
    End Sub

    ''' <summary>
    ''' Checks whether the overhang past the last fixing exceeds the allowed cantilever, and writes
    ''' the updated module list back to PvModule.
    ''' </summary>
    Private Sub kragArmPruefen()

        Dim ModuleAufKragArmPruefen As List(Of PVModul)
        Dim SchieneUnten As Boolean = True

        ' The rail counts as not being underneath on purlin roofs when seams are hidden, or when
        ' seams are shown but fastening is not on the roof covering; every other case keeps it
        ' True.
        If Me.DatenZeichnung.HochsickenAnzeigen AndAlso Me.DatenZeichnung.DachKonstruktion = Galnelio.Typ.Dachkonstruktion.PFETTENDACH AndAlso Not Me.DatenZeichnung.BaseGestellsystem.istBefestiungAufDachEindeckung() Then
            SchieneUnten = False
        ElseIf Me.DatenZeichnung.DachKonstruktion = Galnelio.Typ.Dachkonstruktion.PFETTENDACH AndAlso Not Me.DatenZeichnung.HochsickenAnzeigen Then
            SchieneUnten = False
        End If

        'Prüfen ob überkragendes Modul eine Endklemme oder eine Mittelklemme bekommt
        Dim o As Decimal = Me.Gestellsystem.KragarmEindimensional_m * 1000
        Dim endklemmAbstand_mm As Decimal = Me.Gestellsystem.EndklemmAbstand_m * 1000

        ModuleAufKragArmPruefen = PvModule

        ' Cantilever and end-clamp distance are passed in millimetres.
        Galnelio.Dachzeichnung.RoofElemente.UeberschrittenenKragarmPruefen(o, endklemmAbstand_mm, ModuleAufKragArmPruefen, Schienen, BefestigungsPunkte, Me.RoofElemente, SchieneUnten)

        Me.PvModule = ModuleAufKragArmPruefen

    End Sub

    ''' <summary>
    ''' Counts anti-slip guards: in each row, one for every two modules without a lower neighbour,
    ''' rounded up. Example: 5 such modules give ceil(2.5) = 3, and 1 gives 1; a row with none adds
    ''' nothing.
    ''' </summary>
    Private Function getAnzAbrutschsicherung() As Integer
        Dim AnzAbrutsch As Integer = 0

        For Each reihen As List(Of Controls.ModulReihe) In Me.ModulReihenVonOben.Values
            For Each reihe As Controls.ModulReihe In reihen

                'Abrutschsicherung an jeden 2. Modul ausser an letzten wenn jedes 2. genau auf letztes trifft!
                Dim AnzModuleAbrutschsich As Integer = 0

                For Each mod_ As PVModul In reihe.ModuleDerReihe
                    'Das letzte Modul muss ebenfalls in einer Reihe abgehalten werden
                    If mod_.hatUnterenNachbar Then
                        Continue For
                    End If
                    AnzModuleAbrutschsich += 1
                Next

                If AnzModuleAbrutschsich > 0 Then
                    AnzAbrutsch = CInt(AnzAbrutsch + Math.Max(Math.Ceiling(AnzModuleAbrutschsich / 2), 1))
                End If
            Next

        Next

        Return AnzAbrutsch
    End Function

    ''' <summary>
    ''' Splits one set of modules, all of the same orientation, into connected fields. First each
    ''' module's four neighbour lists are rebuilt from geometry, then connected groups are taken off
    ''' until no module is left. Returns Nothing for an empty input, which the caller checks for.
    ''' </summary>
    Private Overloads Shared Function erzeugeZusammenGefassteModulFelder(ByVal p_ListeModule As ICollection(Of PVModul), ByVal p_AbstandHorizontal_mm As Double, ByVal p_AbstandVertikal_mm As Double, ByRef r_dach As Galnelio.Dachzeichnung.UserRoofComplete) As ICollection(Of IModulFeld)

        'Fehlertoleranz
        Dim FehlerToleranz As Double = 0.01

        ' The allowed gaps are widened by 1 % so that rounding does not break links, e.g. 20 mm
        ' becomes 20.2 mm.
        p_AbstandHorizontal_mm = p_AbstandHorizontal_mm * (1.0 + FehlerToleranz)
        p_AbstandVertikal_mm = p_AbstandVertikal_mm * (1.0 + FehlerToleranz)

        'Nachbarn finden

        'Sammle alle Nachbarn
        For Each Mod1 As PVModul In p_ListeModule
            ' All lists are reset before linking, since links are added from both sides and old
            ' links would otherwise remain.
            Mod1.LinkeNachbarn = New List(Of PVModul)()
            Mod1.RechteNachbarn = New List(Of PVModul)()
            Mod1.ObereNachbarn = New List(Of PVModul)()
            Mod1.UntereNachbarn = New List(Of PVModul)()
        Next

        For Each Mod1 As PVModul In p_ListeModule

            Dim Links1 As Double = Mod1.PositionInMM.X
            Dim rechts1 As Double = Mod1.PositionInMM.X + Mod1.sizeInMM.Width
            Dim oben1 As Double = Mod1.PositionInMM.Y
            Dim unten1 As Double = Mod1.PositionInMM.Y + Mod1.sizeInMM.Height

            For Each Mod2 As PVModul In p_ListeModule

                If Mod1 Is Mod2 Then Continue For
                Dim Links2 As Double = Mod2.PositionInMM.X
                Dim rechts2 As Double = Mod2.PositionInMM.X + Mod2.sizeInMM.Width
                Dim oben2 As Double = Mod2.PositionInMM.Y
                Dim unten2 As Double = Mod2.PositionInMM.Y + Mod2.sizeInMM.Height

                'Nachbarn links
                If rechts2 + p_AbstandHorizontal_mm >= Links1 AndAlso rechts2 < Links1 Then
                    ' Left neighbour: Mod2's right edge lies strictly left of Mod1's left edge,
                    ' within the gap, and Mod2's top or bottom edge lies within Mod1's vertical
                    ' span.
                    If (oben2 >= oben1 AndAlso oben2 <= unten1) OrElse (unten2 >= oben1 AndAlso unten2 <= unten1) Then

                        ' Each pair is visited in both orders, so the Contains checks keep the
                        ' lists free of duplicates while the links stay symmetric.
                        If Mod1.LinkeNachbarn.Contains(Mod2) = False Then
                            Mod1.LinkeNachbarn.Add(Mod2)
                        End If

                        If Mod2.RechteNachbarn.Contains(Mod1) = False Then
                            Mod2.RechteNachbarn.Add(Mod1)
                        End If
                    End If
                End If
                'Nachbarn rechts
                If Links2 - p_AbstandHorizontal_mm <= rechts1 AndAlso Links2 > rechts1 Then
                    ' Mirror of the left test, for Mod2 lying strictly to the right.
                    If (oben2 >= oben1 AndAlso oben2 <= unten1) OrElse (unten2 >= oben1 AndAlso unten2 <= unten1) Then

                        If Mod1.RechteNachbarn.Contains(Mod2) = False Then
                            Mod1.RechteNachbarn.Add(Mod2)
                        End If

                        If Mod2.LinkeNachbarn.Contains(Mod1) = False Then
                            Mod2.LinkeNachbarn.Add(Mod1)
                        End If
                    End If
                End If
                'Nachbarn oben
                If unten2 + p_AbstandVertikal_mm >= oben1 AndAlso unten2 < oben1 Then
                    ' Above: Mod2's bottom edge lies strictly above Mod1's top edge, within the
                    ' gap, and their horizontal spans overlap at an edge.
                    If (Links2 >= Links1 AndAlso Links2 <= rechts1) OrElse (rechts2 >= Links1 AndAlso rechts2 <= rechts1) Then

                        If Mod1.ObereNachbarn.Contains(Mod2) = False Then
                            Mod1.ObereNachbarn.Add(Mod2)
                        End If

                        If Mod2.UntereNachbarn.Contains(Mod1) = False Then
                            Mod2.UntereNachbarn.Add(Mod1)
                        End If
                    End If
                End If

                'Nachbarn unten
                If oben2 - p_AbstandVertikal_mm <= unten1 AndAlso oben2 >= unten1 Then
                    ' Below allows oben2 = unten1, so modules that touch vertically are linked
                    ' through this test.
                    If (Links2 >= Links1 AndAlso Links2 <= rechts1) OrElse (rechts2 >= Links1 AndAlso rechts2 <= rechts1) Then

                        If Mod1.UntereNachbarn.Contains(Mod2) = False Then
                            Mod1.UntereNachbarn.Add(Mod2)
                        End If

                        If Mod2.ObereNachbarn.Contains(Mod1) = False Then
                            Mod2.ObereNachbarn.Add(Mod1)
                        End If
                    End If
                End If
            Next
        Next

        'Module zu Modulfeldern zusammensetzen
        Dim RestlicheModule As New List(Of PVModul)
        RestlicheModule.AddRange(p_ListeModule)

        Dim relevanteModuleFuerFelder As List(Of PVModul)

        Dim ausgabe As List(Of IModulFeld) = Nothing

        'Bis alle zuordbaren Module zugeordnet wurden
        While RestlicheModule.Count > 0

            ' Grows a connected field from the first remaining module along the neighbour links
            ' set above.
            relevanteModuleFuerFelder = New List(Of PVModul)

            'Bilde ausgehen von einem Modul zusammenhaengende Felder
            relevanteModuleFuerFelder = StatischesModulfeld.erzeugeZusammenhaengendesFeld(RestlicheModule(0), relevanteModuleFuerFelder)

            If ausgabe Is Nothing Then
                ausgabe = New List(Of IModulFeld)
            End If

            ' Every field gets the roof's elements and drawing data.
            ausgabe.Add(New Einlagig(relevanteModuleFuerFelder, r_dach.RoofElemente1, r_dach.DatenZeichnung))

            'entferne verarbeitete Module aus Restliste
            For Each verarbeiteteModule As PVModul In relevanteModuleFuerFelder
                ' Removing the grouped modules is what moves the loop forward.
                RestlicheModule.Remove(verarbeiteteModule)
            Next
        End While

        Return ausgabe

    End Function

    ''' <summary>
    ''' Entry point for grouping: portrait and landscape modules are grouped separately with their
    ''' own gap sizes, so a field never mixes orientations. Portrait fields come first in the
    ''' result.
    ''' </summary>
    Public Overloads Overrides Function erzeugeZusammenGefassteModulFelder(ByVal p_ListeModule As System.Collections.Generic.ICollection(Of Controls.PVModul), ByVal p_HochkantAbstandHorizontal_mm As Double, ByVal p_HochkantAbstandVertikal_mm As Double, ByVal p_QuerAbstandHorizontal_mm As Double, ByVal p_QuerAbstandVertikal_mm As Double, ByRef r_Dach As Galnelio.Dachzeichnung.UserRoofComplete, ByVal p_EinrueckungMontageschieneProzent As Double) As System.Collections.Generic.ICollection(Of IModulFeld)

        Dim HochkantModule As New List(Of PVModul)
        Dim QuerModule As New List(Of PVModul)

        For Each VanillaModul As PVModul In p_ListeModule
            If VanillaModul.Hochkant = True Then
                HochkantModule.Add(VanillaModul)
            Else
                QuerModule.Add(VanillaModul)
            End If
        Next

        Dim ModulFelder As New List(Of IModulFeld)

        Dim gruppiertModulFelderQuer As ICollection(Of IModulFeld)
        Dim gruppiertModulFelderHochkant As ICollection(Of IModulFeld)

        'Module in Modulfelder anhand der Parameter gruppieren
        gruppiertModulFelderHochkant = erzeugeZusammenGefassteModulFelder(HochkantModule, p_HochkantAbstandHorizontal_mm, p_HochkantAbstandVertikal_mm, r_Dach)

        ' An orientation with no modules gives Nothing and adds no fields.
        If gruppiertModulFelderHochkant IsNot Nothing Then
            ModulFelder.AddRange(gruppiertModulFelderHochkant)
        End If

        'Module in Modulfelder anhand der Parameter gruppieren
        gruppiertModulFelderQuer = erzeugeZusammenGefassteModulFelder(QuerModule, p_QuerAbstandHorizontal_mm, p_QuerAbstandVertikal_mm, r_Dach)

        If gruppiertModulFelderQuer IsNot Nothing Then
            ModulFelder.AddRange(gruppiertModulFelderQuer)
        End If


        Return ModulFelder


    End Function

End Class

End Namespace
