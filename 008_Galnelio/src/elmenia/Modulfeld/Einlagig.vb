' Lays out a single-layer mounting system for one connected field of PV modules. It draws mounting
' rails along module rows or columns and places fastening points where the rails cross roof
' members. It then selects enough of those points to meet a per-square-metre target and a spacing
' limit, and runs cantilever and error checks. setzeGestellsystem runs these steps in a fixed
' order: rails, crossing points, DachhakenSelecktieren, kragArmPruefen, then the extension check;
' schienenVerlaengern repeats the point steps after a rail has been lengthened. Schienen and
' BefestigungsPunkte hold the state that the count properties and setzeGestellsystemInRoofelemente
' read back, while the shared factory splits modules by orientation and builds one field per
' connected group.
Imports Galnelio.Dachzeichnung
Imports Galnelio.Dachzeichnung.Controls
Imports Galnelio.Dachzeichnung.modDachzeichnung


Namespace elmenia.Modulfeld
    ''' <summary>
    ''' Each instance owns its own rail and point lists; drawing-wide settings come through
    ''' DatenZeichnung and are cast to the elmenia types on each read.
    ''' </summary>
    Public Class Einlagig
        Inherits PVscout.Gestellsystem.StatischesModulfeld

        ''' <summary>
        ''' Never returns Nothing: a Nothing assigned through the setter is replaced by a new empty
        ''' list on the next read, and setzeGestellsystem clears the list rather than replacing it.
        ''' </summary>
        Public Property Schienen As List(Of Rail)
            Get
                If m_Schienen Is Nothing Then
                    m_Schienen = New List(Of Rail)
                End If
                Return m_Schienen
            End Get
            Set(value As List(Of Rail))
                m_Schienen = value
            End Set
        End Property
        Private m_Schienen As List(Of Rail)
        ''' <summary>
        ''' Created on first read like Schienen. Each point's Selected flag marks whether it becomes
        ''' an actual fastener; unselected crossing points stay in the list but are not counted by
        ''' anzahlBefestigungsmittel.
        ''' </summary>
        Public Property BefestigungsPunkte As List(Of RafterPoint)
            Get
                If m_BefestigungsPunkte Is Nothing Then
                    m_BefestigungsPunkte = New List(Of RafterPoint)
                End If
                Return m_BefestigungsPunkte
            End Get
            Set(value As List(Of RafterPoint))
                m_BefestigungsPunkte = value
            End Set
        End Property
        Private m_BefestigungsPunkte As List(Of RafterPoint)

        ''' <summary>
        ''' An InvalidCastException results if the drawing holds a frame system of another type.
        ''' </summary>
        Public ReadOnly Property Gestellsystem As PVscout.Gestellsystem.elmenia.Einlagig
            Get
                Return DirectCast(DatenZeichnung.Gestellsystem, PVscout.Gestellsystem.elmenia.Einlagig)
            End Get
        End Property

        ''' <summary>
        ''' Runs the shared extension check only when rails exist. It reads
        ''' DachKonstruktionen.Item(0), so it needs at least one roof member; setzeGestellsystem
        ''' calls it only inside its Count &gt; 0 branch. The vertical-orientation flag is passed
        ''' twice, once directly and once through the local copy.
        ''' </summary>
        Protected Overrides Sub fehlerhafteModuleAufVerlaengernPruefen()
            'neue Methode mit !! HORIZONTAL BZW. VERTIKAL !!

            If Schienen.Count > 0 Then

                Dim DkAusrichtungVertikal As Boolean = DachKonstruktionenAusrichtungVertikal

                GestellsystemFunktionen.fehlerhafteModuleAufVerlaengernPruefenEinlagig(Me.PvModule, Me.BefestigungsPunkte, Schienen, RoofElemente.GesamteDachkonstruktionAufDach, ModulausrichtungHochkant, DachKonstruktionenAusrichtungVertikal, DachKonstruktionen.Item(0).ArtDerDachkonstruktion, Gestellsystem.SchienenbreiteEindimensional_m, RoofElemente, outofroof, DkAusrichtungVertikal, CDbl(Gestellsystem.EndklemmAbstand_m))

            End If
        End Sub

        ''' <summary>
        ''' Looks up the theoretical fasteners per square metre in the fastener table of the
        ''' drawing's material, keyed by roof slope, module height along the slope, wind pressure
        ''' and ground snow load, all passed as Decimal.
        ''' </summary>
        Protected Overrides Function getHakenProQmTheoretisch() As Double
            Dim Dachneigung_Grad As Double
            Dim Modulhoehe_m As Double
            Dim Windlast_kN As Double
            Dim Schneelast_kN As Double

            Dachneigung_Grad = UserRoofComplete.DachNeigung_grad
            ' Portrait modules use their length as height and landscape modules their width; e.g.
            ' a 1700 × 1000 mm module gives 1.7 m in portrait and 1.0 m in landscape.
            Modulhoehe_m = CDbl(UserRoofComplete.PVModul.Laenge_mm / 1000)
            If Not ModulausrichtungHochkant Then
                Modulhoehe_m = CDbl(UserRoofComplete.PVModul.Breite_mm / 1000)
            End If
            Windlast_kN = CDbl(Gestellsystem.Winddruck_kN_pro_m2)
            Schneelast_kN = CDbl(Gestellsystem.SchneelastAmBoden_kN_pro_m2)

            Return CDbl(Gestellsystem.Befestigungsmittel(DatenZeichnung.Materialart).getTabellenwert(CDec(Dachneigung_Grad), CDec(Modulhoehe_m), CDec(Windlast_kN), CDec(Schneelast_kN)))
        End Function

        ''' <summary>
        ''' Picks the roof members that rails are fastened to: the vertical seams of a sheet-metal
        ''' roof when seams are shown and fastening is on the covering, the vertical rafters on a
        ''' rafter roof, otherwise the horizontal members.
        ''' </summary>
        Private ReadOnly Property DachKonstruktionen As List(Of Dachkonstruktion)
            Get
                'prüfe Hochsicken
                If DatenZeichnung.HochsickenAnzeigen AndAlso DatenZeichnung.BaseGestellsystem.istBefestiungAufDachEindeckung() Then
                    Return getVertikaleDk(Galnelio.Typ.Dachkonstruktion.BLECHDACH)
                ElseIf DatenZeichnung.DachKonstruktion = Galnelio.Typ.Dachkonstruktion.SPARRENDACH Then
                    Return getVertikaleDk(Galnelio.Typ.Dachkonstruktion.SPARRENDACH)
                Else
                    Return getHorizontaleDk()
                End If
            End Get
        End Property
        ''' <summary>
        ''' Must stay in step with the branches of DachKonstruktionen, being True exactly in its two
        ''' vertical cases. setzeGestellsystem and schienenVerlaengern use it as the rail direction
        ''' flag, so vertical members give horizontal rails that cross them.
        ''' </summary>
        Private ReadOnly Property DachKonstruktionenAusrichtungVertikal As Boolean
            Get
                If DatenZeichnung.HochsickenAnzeigen AndAlso DatenZeichnung.BaseGestellsystem.istBefestiungAufDachEindeckung() Then
                    Return True
                End If
                If DatenZeichnung.DachKonstruktion = Galnelio.Typ.Dachkonstruktion.SPARRENDACH Then
                    Return True
                End If
                Return False
            End Get
        End Property
        ''' <summary>
        ''' Decimal.MaxValue is a sentinel for standing-seam and Kalzip coverings;
        ''' DachhakenSelecktieren turns it into Integer.MaxValue so that every crossing point is
        ''' selected there.
        ''' </summary>
        Private ReadOnly Property HakenProQm As Decimal
            Get
                If DatenZeichnung.Dacheindeckung = Galnelio.Typ.Dacheindeckung.BLECHFALZ _
                Or DatenZeichnung.Dacheindeckung = Galnelio.Typ.Dacheindeckung.KALZIPDACH Then
                    Return Decimal.MaxValue
                Else
                    Return CDec(Me.getHakenProQmTheoretisch)
                End If

            End Get
        End Property
        ''' <summary>
        ''' The seam spacing applies only to vertical constructions with seams shown and fastening on
        ''' the roof covering. Otherwise the construction spacing is used.
        ''' </summary>
        Private ReadOnly Property AbstandDK_cm As Double
            Get
                ' The result is in centimetres: DachhakenSelecktieren divides it by 100 to get
                ' metres, and schienenVerlaengern widens field bounds given as metres × 100 by it.
                If DachKonstruktionenAusrichtungVertikal = True Then
                    'Hochsicken
                    If DatenZeichnung.HochsickenAnzeigen AndAlso DatenZeichnung.BaseGestellsystem.istBefestiungAufDachEindeckung Then
                        Return CDbl(DatenZeichnung.AbstandHochSicken_cm)
                    Else
                        Return CDbl(DatenZeichnung.AbstandDachkonstruktion_cm)
                    End If
                Else
                    Return CDbl(DatenZeichnung.AbstandDachkonstruktion_cm)
                End If
            End Get
        End Property

        ''' <summary>
        ''' Same case split as AbstandDK_cm, returning the width of a seam or of a construction
        ''' member in centimetres.
        ''' </summary>
        Private ReadOnly Property BreiteDK_cm As Double
            Get
                If DachKonstruktionenAusrichtungVertikal = True Then
                    'Hochsicken
                    If DatenZeichnung.HochsickenAnzeigen AndAlso DatenZeichnung.BaseGestellsystem.istBefestiungAufDachEindeckung Then
                        Return CDbl(DatenZeichnung.BreiteHochSicke_cm)
                    Else
                        Return CDbl(DatenZeichnung.BreiteDachkonstruktion_cm)
                    End If
                Else
                    Return CDbl(DatenZeichnung.BreiteDachkonstruktion_cm)
                End If
            End Get
        End Property

        ''' <summary>
        ''' Two end clamps per rail piece, so a rail split at an expansion joint adds two more.
        ''' </summary>
        Public ReadOnly Property anzahlEndklemmen As Integer
            Get
                Return Schienen.Count * 2
            End Get
        End Property
        ''' <summary>
        ''' Counts middle clamps between adjacent modules, two per gap. Portrait modules are counted
        ''' per row and landscape modules per column. Example: a row of 5 portrait modules has 4
        ''' gaps and gives 8, while a row with a single module adds nothing.
        ''' </summary>
        Public ReadOnly Property anzahlMittelklemmen As Integer
            Get
                Dim KlemmenAnzahl As Integer

                KlemmenAnzahl = 0
                If Me.ModulausrichtungHochkant Then
                    For Each ReihenVonOben In ModulReihenVonOben.Values
                        For Each Reihe In ReihenVonOben
                            KlemmenAnzahl += (Reihe.ModuleDerReihe.Count - 1) * 2
                        Next
                    Next
                Else
                    For Each SpaltenVonLinks In ModulSpaltenVonLinks.Values
                        For Each Spalte In SpaltenVonLinks
                            KlemmenAnzahl += (Spalte.PVModule.Count - 1) * 2
                        Next
                    Next
                End If
                Return KlemmenAnzahl
            End Get
        End Property

        Public ReadOnly Property anzahlBefestigungsmittel As Integer
            Get
                Return Me.BefestigungsPunkte.FindAll(Function(bfp As RafterPoint) bfp.Selected = True).Count
            End Get
        End Property
        ''' <summary>
        ''' Counts modules without a lower neighbour, but only when module orientation and rail
        ''' direction match: portrait with horizontal rails, or landscape with vertical rails. The
        ''' other two combinations give 0.
        ''' </summary>
        Public ReadOnly Property anzahlModulhalter As Integer
            Get
                Dim iAnz As Integer
                iAnz = 0
                ' With no rails the rail direction defaults to horizontal.
                Dim INTOfBOHL As Boolean = True
                If Me.Schienen.Count > 0 Then
                    INTOfBOHL = Schienen.Item(0).istHorizontal
                End If

                If Me.ModulausrichtungHochkant Then
                    If INTOfBOHL = True Then
                        For Each Modul As PVModul In Me.PvModule
                            If Modul.hatUnterenNachbar = False Then
                                iAnz += 1
                            End If
                        Next
                    End If
                Else
                    If INTOfBOHL = False Then
                        For Each Modul As PVModul In Me.PvModule
                            If Modul.hatUnterenNachbar = False Then
                                iAnz += 1
                            End If
                        Next
                    End If
                End If
                Return iAnz
            End Get
        End Property

        ''' <summary>
        ''' Builds a fresh list on every read, so adding to or removing from it changes no module.
        ''' </summary>
        Public ReadOnly Property FehlerhafteModule As List(Of PVModul)
            Get
                Dim Liste As New List(Of PVModul)
                For Each pvmod In Me.PvModule
                    If pvmod.HasError Then
                        Liste.Add(pvmod)
                    End If
                Next
                Return Liste
            End Get
        End Property

        ''' <summary>
        ''' Fails with InvalidCastException if the drawing's base frame system is of another type.
        ''' </summary>
        Private ReadOnly Property BaseGestellsystem As PVscout.BaseGestellsystem.elmenia
            Get
                Return DirectCast(DatenZeichnung.BaseGestellsystem, PVscout.BaseGestellsystem.elmenia)
            End Get
        End Property
        Public Sub New()
            MyBase.New()
        End Sub

        ''' <summary>
        ''' Used by the shared factory to create one field per connected group of modules.
        ''' </summary>
        Private Sub New(ByVal p_Module As List(Of PVModul), ByVal p_Roofelemente As RoofElemente, ByVal p_DatenZeichnung As PVscout.Dachzeichnung.DatenDachzeichnung)
            MyBase.New(p_Module, p_Roofelemente, p_DatenZeichnung)
        End Sub


        ''' <summary>
        ''' First computes a target count from generator area and HakenProQm; if there are no more
        ''' points than that, all are selected. Otherwise it thins points with a zig-zag when the
        ''' allowed spacing exceeds twice the member spacing and the members cross the rails, and
        ''' selects all points in any other case. Then whole inner columns or rows of points are
        ''' added from both ends inward until the target is reached.
        ''' </summary>
        Private Sub DachhakenSelecktieren(ByVal p_Dks As List(Of Dachkonstruktion))
            ' Despite its suffix this value is treated as metres: it is multiplied by 100 before
            ' being compared with centimetre spacing.
            Dim Abstand_cm As Decimal = Gestellsystem.MaximalerBefestigungsMittelabstandErsteDimension_m(Me.ModulausrichtungHochkant)
            Dim AbstandDK As Decimal = CDec(AbstandDK_cm)
            Dim BreiteRandbereichVertikal As Decimal = CDec(getBreiteRandbereichVertikal_m())
            Dim HoeheRandbereichHorizontal As Decimal = CDec(getHoeheRandbereichHorizontal_m())

            Dim jeXChecker As Boolean = True

            Dim iAnzBfp As Integer = 0
            If Me.HakenProQm = Decimal.MaxValue Then
                iAnzBfp = Integer.MaxValue
            Else
                ' Example: 20 m² at 1.3 fasteners per m² gives Ceiling(26.0) = 26, and 20.5 m²
                ' gives Ceiling(26.65) = 27.
                iAnzBfp = CInt(Math.Ceiling(Me.GeneratorFlaeche_m2 * CDbl(Me.HakenProQm)))
            End If
            Dim iAnzBefestigungsMittel As Integer = Me.BefestigungsPunkte.Where(Function(bfp As RafterPoint) bfp.Selected = True).Count

            ' With the Integer.MaxValue sentinel this test always holds, so every point is
            ' selected.
            If Me.BefestigungsPunkte.Count <= iAnzBfp Then
                'schon sehr wenig Haken gesetzt
                For Each bfp As RafterPoint In Me.BefestigungsPunkte.Where(Function(bfp1 As RafterPoint) bfp1.Selected = False).ToList
                    bfp.Selected = True
                Next
            Else
                Dim DKs As List(Of Dachkonstruktion) = p_Dks
                '   BefestigungsMittelAbstand *100   AbstandDachKonstr *2
                If Abstand_cm * 100D > AbstandDK * 2 AndAlso DachKonstruktionen(0).IstVertikal <> Schienen.Item(0).IstVertikal Then
                    If jeXChecker = True Then
                        Me.selectiereBfpZickZackelmenia(Me.BefestigungsPunkte, Me.Schienen, Me.DachKonstruktionen, 1 + CInt(Abstand_cm / (AbstandDK * 2D / 100D)))
                    Else
                        GestellsystemFunktionen.selectiereBfpDkkomplettFrei(Me.BefestigungsPunkte, Me.Schienen, Me.DachKonstruktionen, Math.Max(1 + CInt(Abstand_cm / (AbstandDK * 2D / 100D)), 1), Me.RoofElemente, False, BreiteRandbereichVertikal, HoeheRandbereichHorizontal)
                    End If
                Else
                    For Each bfp As RafterPoint In Me.BefestigungsPunkte.Where(Function(bfp1 As RafterPoint) bfp1.Selected = False).ToList
                        'selektiere alle Haken (Standard)
                        bfp.Selected = True
                    Next
                End If

                ' Top-up for horizontal rails. Points are grouped by x position, because one
                ' member crossing all rails gives one column of points; sorting before grouping
                ' puts the leftmost column at index 0.
                If Me.Schienen.Count > 0 AndAlso Me.Schienen.Item(0).istHorizontal Then
                    Dim SchienenMittelBfp = Me.BefestigungsPunkte.OrderBy(Function(bfp As RafterPoint) bfp.Left_cm).
                                                    GroupBy(Function(bfp As RafterPoint) bfp.Left_cm, Function(Left_cm As Single, b As IEnumerable(Of RafterPoint)) New With {.Left_cm = Left_cm, .Group = b}).
                                                    OrderBy(Function(Key) Key.Left_cm).
                                                    ToDictionary(Function(Item) Item.Left_cm, Function(Item) (Item.Group.ToList))
                    ' Indices start one inside each end, so the first and last columns are never
                    ' added by this loop and keep the state set above, where the zig-zag always
                    ' selects the first and last point of each rail.
                    Dim iZaehleMittelhalter As Integer = 1
                    Dim iZaehleVonHinten As Integer = SchienenMittelBfp.Count - 2
                    'alle Schienenmittelhalter vorberechnen
                    Dim iAnzBfp1 As Integer = Me.BefestigungsPunkte.Where(Function(rp As RafterPoint) rp.Selected).Count
                    ' Alternates left and right while moving inward, and stops once enough points
                    ' are selected or the two indices meet. Trace with 6 columns (0–5): the loop
                    ' selects column 1, then 4, then 2; both indices are then 3 and the loop ends,
                    ' so column 3 keeps its earlier state.
                    While iAnzBfp1 < iAnzBfp
                        'bis jetzt haben wir 
                        'iAnzBfp1 Bfp selektiert, gedacht waren iAnzBfp

                        If iZaehleMittelhalter >= iZaehleVonHinten Then Exit While
                        For Each item In SchienenMittelBfp.Values(iZaehleMittelhalter)
                            item.Selected = True
                        Next

                        ' The count is recomputed over all points, because a column may contain
                        ' points that were already selected.
                        iAnzBfp1 = Me.BefestigungsPunkte.Where(Function(rp As RafterPoint) rp.Selected).Count
                        iZaehleMittelhalter += 1
                        ' Only a count above the target exits here. A count exactly on target
                        ' still adds the column from the other end before the While test ends the
                        ' loop.
                        If iAnzBfp1 > iAnzBfp OrElse iZaehleMittelhalter >= iZaehleVonHinten Then Exit While

                        For Each item In SchienenMittelBfp.Values(iZaehleVonHinten)
                            item.Selected = True
                        Next
                        iZaehleVonHinten -= 1
                        iAnzBfp1 = Me.BefestigungsPunkte.Where(Function(rp As RafterPoint) rp.Selected).Count
                    End While
                ElseIf Me.Schienen.Count > 0 AndAlso Me.Schienen.Item(0).IstVertikal Then
                    ' Same top-up for vertical rails, grouping points by y position so that each
                    ' group is one row of points across the rails.
                    Dim SchienenMittelBfp = Me.BefestigungsPunkte.OrderBy(Function(bfp As RafterPoint) bfp.Top_cm).
                                                GroupBy(Function(bfp As RafterPoint) bfp.Top_cm, Function(Top_cm As Single, b As IEnumerable(Of RafterPoint)) New With {.Top_cm = Top_cm, .Group = b}).
                                                OrderBy(Function(Key) Key.Top_cm).
                                                ToDictionary(Function(Item) Item.Top_cm, Function(Item) (Item.Group.ToList))
                    Dim iZaehleMittelhalter As Integer = 1
                    Dim iZaehleVonHinten As Integer = SchienenMittelBfp.Count - 2
                    'alle Schienenmittelhalter vorberechnen
                    Dim iAnzBfp1 As Integer = Me.BefestigungsPunkte.Where(Function(rp As RafterPoint) rp.Selected).Count
                    While iAnzBfp1 < iAnzBfp
                        'bis jetzt haben wir 
                        'iAnzBfp1 Bfp selektiert, gedacht waren iAnzBfp

                        If iZaehleMittelhalter >= iZaehleVonHinten Then Exit While
                        For Each item In SchienenMittelBfp.Values(iZaehleMittelhalter)
                            item.Selected = True
                        Next

                        iAnzBfp1 = Me.BefestigungsPunkte.Where(Function(rp As RafterPoint) rp.Selected).Count
                        iZaehleMittelhalter += 1
                        If iAnzBfp1 > iAnzBfp OrElse iZaehleMittelhalter >= iZaehleVonHinten Then Exit While

                        For Each item In SchienenMittelBfp.Values(iZaehleVonHinten)
                            item.Selected = True
                        Next
                        iZaehleVonHinten -= 1
                        iAnzBfp1 = Me.BefestigungsPunkte.Where(Function(rp As RafterPoint) rp.Selected).Count
                    End While
                End If
            End If

        End Sub

        ''' <summary>
        ''' Builds a staggered pattern. Rails are grouped into lines (horizontal rails by Top_cm,
        ''' vertical ones by Left_cm) sorted by position, and each rail takes the points whose
        ''' centre lies inside it. The first and last point of every rail are always selected. In
        ''' between, every p_jedeXDK-th point is selected, with even lines starting at index 1 and
        ''' odd lines at index 0, so neighbouring lines are offset. Selected is only ever set to
        ''' True, never cleared.
        ''' </summary>
        Public Sub selectiereBfpZickZackelmenia(ByRef BefestigungsPunkte As List(Of RafterPoint), ByVal Schienen As List(Of Rail), ByVal DachKonstruktionen As List(Of Dachkonstruktion), ByVal p_jedeXDK As Integer)
            Dim Schienen1 As List(Of Rail)
            Dim SchienenMittelBfp As New Dictionary(Of Single, List(Of Rail))
            Schienen1 = New List(Of Rail)
            ' With p_jedeXDK = 1 every point is selected. An empty rail list or a step below 1
            ' changes nothing.
            If Schienen.Count > 0 AndAlso p_jedeXDK = 1 Then
                For Each bfp As RafterPoint In BefestigungsPunkte
                    bfp.Selected = True
                Next
            ElseIf Schienen.Count > 0 AndAlso p_jedeXDK > 1 Then
                Dim SchienenMittelX As New List(Of Single)
                If Schienen(0).istHorizontal Then
                    SchienenMittelBfp = Schienen.OrderBy(Function(schiene As Rail) schiene.Left_cm).
                                               GroupBy(Function(schiene As Rail) schiene.Top_cm, Function(Top_cm As Single, b As IEnumerable(Of Rail)) New With {.Top_cm = Top_cm, .Group = b}).
                                               OrderBy(Function(Key) Key.Top_cm).
                                               ToDictionary(Function(Item) Item.Top_cm, Function(Item) (Item.Group.ToList))
                ElseIf Schienen(0).IstVertikal Then
                    SchienenMittelBfp = Schienen.OrderBy(Function(schiene As Rail) schiene.Top_cm).
                                               GroupBy(Function(schiene As Rail) schiene.Left_cm, Function(Left_cm As Single, b As IEnumerable(Of Rail)) New With {.Left_cm = Left_cm, .Group = b}).
                                               OrderBy(Function(Key) Key.Left_cm).
                                               ToDictionary(Function(Item) Item.Left_cm, Function(Item) (Item.Group.ToList))
                End If

                SchienenMittelX.AddRange(SchienenMittelBfp.Keys.OrderBy(Function(Key) Key).Take(1).Select(Function(Key) Key))
                SchienenMittelX.AddRange(SchienenMittelBfp.Keys.OrderByDescending(Function(Key) Key).Take(1).Select(Function(Key) Key))

                For Each Key In SchienenMittelX
                    Schienen1.AddRange(SchienenMittelBfp(Key))
                Next

                For i = 0 To SchienenMittelBfp.Keys.Count - 1
                    Dim Top_cm = SchienenMittelBfp.Keys(i)

                    For Each Schiene As Rail In SchienenMittelBfp(Top_cm)
                        ' A point belongs to the rail if its centre (position plus half PointSize)
                        ' falls within the rail's top/bottom and left/right bounds. j then follows
                        ' the order of BefestigungsPunkte, not the position along the rail.
                        Dim BefestigungspunkteMittelDerSchiene = BefestigungsPunkte.Where(Function(bfm As RafterPoint) modDachzeichnung.between(Schiene.Top_cm, Schiene.Bottom_cm, bfm.Top_cm + bfm.PointSize * 0.5) AndAlso modDachzeichnung.between(Schiene.Left_cm, Schiene.Right_cm, bfm.Left_cm + bfm.PointSize * 0.5)).ToList

                        For j As Integer = 0 To BefestigungspunkteMittelDerSchiene.Count - 1
                            Dim Bfp As RafterPoint = BefestigungspunkteMittelDerSchiene(j)

                            If j = 0 Or j = BefestigungspunkteMittelDerSchiene.Count - 1 Then
                                Bfp.Selected = True
                            ElseIf i Mod 2 = 0 Then
                                If (j) Mod p_jedeXDK = 1 Then
                                    Bfp.Selected = True
                                End If
                            Else
                                If (j) Mod p_jedeXDK = 0 Then
                                    Bfp.Selected = True
                                End If
                            End If
                        Next
                    Next
                Next
            End If

        End Sub

        ''' <summary>
        ''' Sets the direction flag for the shared cantilever check. It is False on a purlin roof
        ''' unless seams are shown and fastening is on the covering, and True on every other roof
        ''' type.
        ''' </summary>
        Private Sub kragArmPruefen()
            'neue Methode mit !! HORIZONTAL BZW. VERTIKAL !!
            Dim HorizontalOderVertikal As Boolean = True

            If DatenZeichnung.HochsickenAnzeigen AndAlso DatenZeichnung.DachKonstruktion = Galnelio.Typ.Dachkonstruktion.PFETTENDACH AndAlso Not DatenZeichnung.BaseGestellsystem.istBefestiungAufDachEindeckung() Then
                HorizontalOderVertikal = False
            ElseIf DatenZeichnung.DachKonstruktion = Galnelio.Typ.Dachkonstruktion.PFETTENDACH AndAlso Not DatenZeichnung.HochsickenAnzeigen Then
                HorizontalOderVertikal = False
            End If

            ' Both limits are passed in millimetres; the second argument carries the end-clamp
            ' distance, not a module height.
            Dim KragarmEindimensionalMM As Decimal = Gestellsystem.KragarmEindimensional_m * 1000
            Dim ModulhoeheEindimensionalMM As Decimal = Gestellsystem.EndklemmAbstand_m * 1000
            Galnelio.Dachzeichnung.RoofElemente.UeberschrittenenKragarmPruefen(KragarmEindimensionalMM, ModulhoeheEindimensionalMM, Me.PvModule, Schienen, BefestigungsPunkte, Me.RoofElemente, HorizontalOderVertikal)
        End Sub

        ''' <summary>
        ''' Counts anti-slip supports. In each row, modules with no lower neighbour are counted and
        ''' half of them, rounded up, are needed. Example: 5 such modules give Ceiling(2.5) = 3 and
        ''' a single one gives 1; rows with none add nothing.
        ''' </summary>
        Private Function getAnzAbrutschsicherung() As Integer
            Dim iAnz As Integer = 0

            For Each ReihenVonOben In ModulReihenVonOben.Values
                For Each reihe In ReihenVonOben
                    Dim AnzAbrutschsicherung As Integer = 0
                    For Each Modul In reihe.ModuleDerReihe
                        If Modul.hatUnterenNachbar Then Continue For
                        AnzAbrutschsicherung += 1
                    Next
                    If AnzAbrutschsicherung > 0 Then
                        iAnz += Math.Max(Math.Ceiling(AnzAbrutschsicherung / 2), 1)
                    End If
                Next
            Next
            Return iAnz
        End Function

        ''' <summary>
        ''' Links neighbours among all modules of one orientation and then splits them into
        ''' connected fields. Returns Nothing for an empty collection, because the result list is
        ''' only created inside the loop.
        ''' </summary>
        Private Overloads Shared Function erzeugeZusammenGefassteModulFelder(ByVal p_ListeModule As ICollection(Of Galnelio.Dachzeichnung.Controls.PVModul), ByVal p_AbstandHorizontal_mm As Double, ByVal p_AbstandVertikal_mm As Double, ByRef r_dach As Galnelio.Dachzeichnung.UserRoofComplete) As ICollection(Of IModulFeld)
            ' The gaps are widened by 1 % so that small rounding differences still count as
            ' adjacent; e.g. 20 mm becomes 20.2 mm.
            Dim Toleranz_Prozent As Double = 0.01
            p_AbstandHorizontal_mm *= (1 + Toleranz_Prozent)
            p_AbstandVertikal_mm *= (1 + Toleranz_Prozent)


            ' All four neighbour lists are reset first. The pairwise pass below adds links to both
            ' modules of a pair, so links from an earlier call would otherwise remain.
            For Each Modul In p_ListeModule
                Modul.LinkeNachbarn = New List(Of Galnelio.Dachzeichnung.Controls.PVModul)
                Modul.RechteNachbarn = New List(Of Galnelio.Dachzeichnung.Controls.PVModul)
                Modul.ObereNachbarn = New List(Of Galnelio.Dachzeichnung.Controls.PVModul)
                Modul.UntereNachbarn = New List(Of Galnelio.Dachzeichnung.Controls.PVModul)
            Next
            For Each Modul In p_ListeModule
                Dim x_Links As Double = Modul.PositionInMM.X
                Dim x_Rechts As Double = Modul.PositionInMM.X + Modul.sizeInMM.Width
                Dim y_Oben As Double = Modul.PositionInMM.Y
                Dim y_Unten As Double = Modul.PositionInMM.Y + Modul.sizeInMM.Height

                For Each _modul As Galnelio.Dachzeichnung.Controls.PVModul In p_ListeModule
                    If Modul Is _modul Then Continue For

                    Dim x_Links1 As Double = _modul.PositionInMM.X
                    Dim x_Rechts1 As Double = _modul.PositionInMM.X + _modul.sizeInMM.Width
                    Dim y_Oben1 As Double = _modul.PositionInMM.Y
                    Dim y_Unten1 As Double = _modul.PositionInMM.Y + _modul.sizeInMM.Height

                    'linker Nachbar
                    If x_Rechts1 + p_AbstandHorizontal_mm >= x_Links AndAlso x_Rechts1 < x_Links Then
                        If (y_Oben1 >= y_Oben AndAlso y_Oben1 <= y_Unten) OrElse (y_Unten1 >= y_Oben AndAlso y_Unten1 <= y_Unten) Then
                            ' Each pair is met twice in the double loop, and the Contains checks
                            ' keep the lists free of duplicates.
                            If Not Modul.LinkeNachbarn.Contains(_modul) Then
                                Modul.LinkeNachbarn.Add(_modul)
                            End If
                            If Not _modul.RechteNachbarn.Contains(Modul) Then
                                _modul.RechteNachbarn.Add(Modul)
                            End If
                        End If
                    End If
                    'rechter Nachbar
                    If x_Links1 - p_AbstandHorizontal_mm <= x_Rechts AndAlso x_Links1 > x_Rechts Then
                        If (y_Oben1 >= y_Oben AndAlso y_Oben1 <= y_Unten) OrElse (y_Unten1 >= y_Oben AndAlso y_Unten1 <= y_Unten) Then
                            If Not Modul.RechteNachbarn.Contains(_modul) Then
                                Modul.RechteNachbarn.Add(_modul)
                            End If
                            If Not _modul.LinkeNachbarn.Contains(Modul) Then
                                _modul.LinkeNachbarn.Add(Modul)
                            End If
                        End If
                    End If

                    'oberer Nachbar
                    If y_Unten1 + p_AbstandVertikal_mm >= y_Oben AndAlso y_Unten1 < y_Oben Then
                        If (x_Links1 >= x_Links AndAlso x_Links1 <= x_Rechts) OrElse (x_Rechts1 >= x_Links AndAlso x_Rechts1 <= x_Rechts) Then
                            If Not Modul.ObereNachbarn.Contains(_modul) Then
                                Modul.ObereNachbarn.Add(_modul)
                            End If
                            If Not _modul.UntereNachbarn.Contains(Modul) Then
                                _modul.UntereNachbarn.Add(Modul)
                            End If
                        End If
                    End If

                    'unterer Nachbar
                    If y_Oben1 - p_AbstandVertikal_mm <= y_Unten AndAlso y_Oben1 >= y_Unten Then
                        If (x_Links1 >= x_Links AndAlso x_Links1 <= x_Rechts) OrElse (x_Rechts1 >= x_Links AndAlso x_Rechts1 <= x_Rechts) Then
                            If Not Modul.UntereNachbarn.Contains(_modul) Then
                                Modul.UntereNachbarn.Add(_modul)
                            End If
                            If Not _modul.ObereNachbarn.Contains(Modul) Then
                                _modul.ObereNachbarn.Add(Modul)
                            End If
                        End If
                    End If
                Next
            Next

            Dim liste_Bearbeitet As New List(Of PVModul)
            liste_Bearbeitet.AddRange(p_ListeModule)
            Dim returnListeModulFelder As List(Of IModulFeld) = Nothing
            'erzeuge Module die zusammenhängend sind
            While liste_Bearbeitet.Count > 0
                Dim liste_Module_zusammenhängend As New List(Of PVModul)
                liste_Module_zusammenhängend = PVscout.Gestellsystem.StatischesModulfeld.erzeugeZusammenhaengendesFeld(liste_Bearbeitet(0), liste_Module_zusammenhängend)

                If returnListeModulFelder Is Nothing Then returnListeModulFelder = New List(Of IModulFeld)

                returnListeModulFelder.Add(New Einlagig(liste_Module_zusammenhängend, r_dach.RoofElemente1, DirectCast(r_dach.DatenZeichnung, PVscout.Dachzeichnung.DatenDachzeichnung)))
                ' Removing the group's modules makes the next pass start from a module of another
                ' group.
                For Each _module In liste_Module_zusammenhängend
                    liste_Bearbeitet.Remove(_module)
                Next
            End While
            Return returnListeModulFelder
        End Function

        ''' <summary>
        ''' Portrait and landscape modules are grouped separately with their own gaps, so a field
        ''' never mixes orientations; portrait fields come first in the result.
        ''' </summary>
        Public Overrides Function erzeugeZusammenGefassteModulFelder(ByVal p_ListeModule As ICollection(Of PVModul), ByVal p_HochkantAbstandHorizontal_mm As Double, ByVal p_HochkantAbstandVertikal_mm As Double, ByVal p_QuerAbstandHorizontal_mm As Double, ByVal p_QuerAbstandVertikal_mm As Double, ByRef r_Dach As UserRoofComplete, ByVal p_EinrueckungMontageschieneProzent As Double) As ICollection(Of IModulFeld)

            Dim liste_ModuleQuer As New List(Of PVModul)
            Dim liste_ModuleHochkant As New List(Of PVModul)

            For Each Modul In p_ListeModule
                If Modul.Hochkant Then
                    liste_ModuleHochkant.Add(Modul)
                Else
                    liste_ModuleQuer.Add(Modul)
                End If
            Next

            Dim returnListeModulFelder As New List(Of IModulFeld)

            Dim ModulFelder_Quer As ICollection(Of IModulFeld)
            Dim ModulFelder_Hochkant As ICollection(Of IModulFeld)
            ModulFelder_Hochkant = erzeugeZusammenGefassteModulFelder(liste_ModuleHochkant, p_HochkantAbstandHorizontal_mm, p_HochkantAbstandVertikal_mm, r_Dach)
            If ModulFelder_Hochkant IsNot Nothing Then
                returnListeModulFelder.AddRange(ModulFelder_Hochkant)
            End If
            ModulFelder_Quer = erzeugeZusammenGefassteModulFelder(liste_ModuleQuer, p_QuerAbstandHorizontal_mm, p_QuerAbstandVertikal_mm, r_Dach)
            If ModulFelder_Quer IsNot Nothing Then
                returnListeModulFelder.AddRange(ModulFelder_Quer)
            End If
            Return returnListeModulFelder
        End Function

        ''' <summary>
        ''' Re-fits the rails after the field is extended in a direction. It finds the modules on
        ''' the moved edge, corrects the rail overhang for them, and clears their errors. It then
        ''' rebuilds the fastening points against the members near the field and re-runs selection
        ''' and the cantilever check.
        ''' </summary>
        Public Overrides Sub schienenVerlaengern(ByVal p_Modul As Galnelio.Dachzeichnung.Controls.PVModul, ByVal p_Richtung As Galnelio.Typ.Richtung)
            Dim aktuellesModulfeld As ModulField
            Dim elementZeile_alt As New List(Of Galnelio.Dachzeichnung.Controls.PVModul)
            Dim elementeZeile_neu As New List(Of Galnelio.Dachzeichnung.Controls.PVModul)

            ' Fills elementeZeile_neu and elementZeile_alt with the modules sharing the reference
            ' module's edge in the given direction.
            Me.RoofElemente.setListenMitModulenGleicherKanteVonRefModulAbhaengigRichtung(p_Modul, p_Richtung, elementeZeile_neu, elementZeile_alt)

            Dim listeAuszurichtendeModule As New List(Of Galnelio.Dachzeichnung.Controls.PVModul)
            For Each elementNeu In elementeZeile_neu
                ' Elements are mapped by ID to this field's own module objects before the
                ' relevance test.
                Dim modulDesFeldes As PVModul = DirectCast(Me.getModul(elementNeu.ID), PVModul)
                If Me.istModulRelevantZumVerlaengern(modulDesFeldes, p_Richtung) Then
                    listeAuszurichtendeModule.Add(modulDesFeldes)
                End If
            Next

            Dim schienenAusrichtungQuer As Boolean = Me.DachKonstruktionenAusrichtungVertikal

            aktuellesModulfeld = Nothing
            If listeAuszurichtendeModule IsNot Nothing AndAlso listeAuszurichtendeModule.Count > 0 Then
                Dim ix As Integer = -1
                ix = Me.RoofElemente.getModulFeldID(listeAuszurichtendeModule(0).ID)
                ' Any exception from this lookup is caught, leaving aktuellesModulfeld as Nothing
                ' for the overhang call.
                Try
                    aktuellesModulfeld = Me.RoofElemente.ListeModulFelder(ix)
                Catch ex As Exception
                End Try
            End If

            ' The steps below read DachKonstruktionen(0), so the method stops here when there are
            ' no members.
            If DachKonstruktionen.Count = 0 Then Exit Sub
            ' The end-clamp distance is converted from metres to centimetres for this call.
            GestellsystemFunktionen.UeberkragungKoriegierenEinlagig(listeAuszurichtendeModule, p_Richtung, Me.Schienen, Me.RoofElemente.GesamteDachkonstruktionAufDach, Me.ModulausrichtungHochkant, Me.DachKonstruktionenAusrichtungVertikal, DachKonstruktionen(0).ArtDerDachkonstruktion, Gestellsystem.SchienenbreiteEindimensional_m, schienenAusrichtungQuer, CDbl(Gestellsystem.EndklemmAbstand_m * 100), aktuellesModulfeld)

            For Each ausgerichtetesModul In listeAuszurichtendeModule
                ausgerichtetesModul.HasError = False
            Next

            Dim DkAusrichtungQuer As New List(Of Dachkonstruktion)
            For Each dk In Me.RoofElemente.GesamteDachkonstruktionAufDach
                If dk.ArtDerDachkonstruktion <> DachKonstruktionen(0).ArtDerDachkonstruktion Then Continue For

                If Me.DachKonstruktionenAusrichtungVertikal Then
                    ' Keeps vertical members whose horizontal extent lies within the field widened
                    ' by one member spacing on each side, with 1 cm slack. Example: a field from
                    ' 2.0 m to 6.0 m with 80 cm spacing accepts members whose left edge is at
                    ' least 119 cm and whose right edge is at most 681 cm.
                    If CDbl(dk.left_cm + 1D) >= Me.Links_m * 100 - Me.AbstandDK_cm AndAlso
                       Me.Rechts_m * 100 + Me.AbstandDK_cm >= CDbl(dk.right_cm - 1D) AndAlso
                       dk.IstVertikal Then
                        DkAusrichtungQuer.Add(dk)
                    End If
                Else
                    ' Same filter for horizontal members, using the field's top and bottom bounds.
                    If CDbl(dk.top_cm(True) + 1D) >= Me.Oben_m * 100 - Me.AbstandDK_cm AndAlso
                       Me.Unten_m * 100 + Me.AbstandDK_cm >= CDbl(dk.Bottom_cm(True) - 1D) AndAlso
                       dk.istHorizontal Then
                        DkAusrichtungQuer.Add(dk)
                    End If
                End If
            Next

            ' Points are rebuilt from scratch, so any earlier selection on this field is lost.
            Me.BefestigungsPunkte.Clear()

            GestellsystemFunktionen.setzeBefestigungspunkteDkKreuzungsPunkt(Me.BefestigungsPunkte, Me.Schienen, DkAusrichtungQuer, Me.RoofElemente, Me.DachKonstruktionenAusrichtungVertikal, CDbl(DatenZeichnung.BreiteDachkonstruktion_cm))

            DachhakenSelecktieren(DkAusrichtungQuer)

            kragArmPruefen()
        End Sub
        ''' <summary>
        ''' Builds the mounting rails, computing in millimetres and storing in centimetres. With
        ''' schienenrichtung_quer, each module row gets two horizontal rails inset from its top and
        ''' bottom by the given percentage of its height; otherwise each column gets two vertical
        ''' rails inset from its left and right. Segments at the same position are collected and
        ''' turned into sections by Strecke.bildeStrecken, and sections longer than the
        ''' expansion-joint limit are split into pieces.
        ''' </summary>
        Public Sub setzeSchienenMontageSchiene(ByRef Schienen As List(Of Rail), ByVal ModulSpaltenVonLinks As SortedDictionary(Of Double, List(Of ModulSpalte)), ByVal ModulReihenVonOben As SortedDictionary(Of Double, List(Of ModulReihe)), ByVal EndklemmAbstand_m As Decimal, ByVal Schienenbreite_m As Decimal, ByVal skalierungsFaktor As Single, ByVal RoofElemente As RoofElemente, ByVal schienenrichtung_quer As Boolean, ByVal p_toleranz_m As Decimal, ByVal p_SchienenEinrueckungProzent As Double)
            If schienenrichtung_quer Then
                Dim ReihenKeys As New List(Of Double)
                ReihenKeys.AddRange(ModulReihenVonOben.Keys)

                Dim abstandTopBottom As New Dictionary(Of Double, List(Of Strecke))
                For x As Integer = 0 To ReihenKeys.Count - 1
                    For Each Reihe In ModulReihenVonOben(ReihenKeys.Item(x))
                        ' Rail length is the row length plus one end-clamp distance at each end
                        ' plus the tolerance, centred on the row. Example: a 5000 mm row with a
                        ' 0.05 m end-clamp distance and a 0.01 m tolerance gives 5110 mm, reaching
                        ' 55 mm past each end.
                        Dim Modullaenge As Double = Reihe.Laenge_mm + Convert.ToDouble((2 * EndklemmAbstand_m + p_toleranz_m) * 1000)
                        ' Example: a 1650 mm high row at y = 1000 with a 25 % inset places its
                        ' rails at 1412.5 and 2237.5 mm.
                        Dim Top As Double = ReihenKeys.Item(x) + Reihe.Hoehe_mm * p_SchienenEinrueckungProzent / 100
                        Dim Bottom As Double = ReihenKeys.Item(x) + Reihe.Hoehe_mm - Reihe.Hoehe_mm * p_SchienenEinrueckungProzent / 100
                        Dim Left As Double = (Reihe.X_Links_mm + Reihe.X_Rechts_mm) / 2 - (Modullaenge / 2)
                        Dim Right As Double = Left + Modullaenge

                        ' Positions are Double dictionary keys, so two rows share a rail line only
                        ' when their computed positions are exactly equal.
                        If Not abstandTopBottom.ContainsKey(Top) Then
                            abstandTopBottom.Add(Top, New List(Of Strecke))
                        End If
                        abstandTopBottom.Item(Top).Add(New Strecke(Left, Right))

                        If Not abstandTopBottom.ContainsKey(Bottom) Then
                            abstandTopBottom.Add(Bottom, New List(Of Strecke))
                        End If
                        abstandTopBottom.Item(Bottom).Add(New Strecke(Left, Right))

                    Next
                Next

                For Each abst In abstandTopBottom
                    Dim strecken = Strecke.bildeStrecken(abst.Value)

                    For Each abschnitt In strecken
                        ' Splitting applies only when X joints are active and the section is
                        ' longer than the allowed piece length.
                        If Me.Gestellsystem.Dehnungsfuge.istXAktiv AndAlso abschnitt.Laenge > Me.Gestellsystem.Dehnungsfuge.XAbstandBeginnNach_mm Then

                            ' Dividing by 10 turns millimetres into the centimetres used by Rail,
                            ' and the rail width goes from metres to centimetres with × 100.
                            Dim point = New PointF(CSng(abschnitt.Start / 10), CSng(abst.Key / 10))

                            Dim schienenGroesse As New SizeF(CSng(abschnitt.Laenge / 10), Convert.ToSingle(Schienenbreite_m * 100))
                            ' Number of full pieces with allowed length A and joint width B is
                            ' Ceiling(L / (A + B)) − 1. Example: L = 13000, A = 6000, B = 20 gives
                            ' Ceiling(2.16) − 1 = 2 full pieces starting at 0 and 6020, plus a
                            ' last piece at 12040 that is 960 mm long.
                            Dim AnzahlRail As Integer = CInt(System.Math.Ceiling(abschnitt.Laenge / (Me.Gestellsystem.Dehnungsfuge.XAbstandBeginnNach_mm + Me.Gestellsystem.Dehnungsfuge.xBreite_mm))) - 1
                            Dim GesamtSchienenlaenge As Double = abschnitt.Laenge
                            For z = 0 To AnzahlRail - 1
                                point = New PointF(CSng((abschnitt.Start + CDbl((Me.Gestellsystem.Dehnungsfuge.XAbstandBeginnNach_mm + Me.Gestellsystem.Dehnungsfuge.xBreite_mm) * z)) / 10), CSng(abst.Key / 10))
                                schienenGroesse = New SizeF(CSng(Me.Gestellsystem.Dehnungsfuge.XAbstandBeginnNach_mm / 10), Convert.ToSingle(Schienenbreite_m * 100))
                                Dim schiene = New Rail(point, skalierungsFaktor, RoofElemente, schienenGroesse, New List(Of Integer), Galnelio.Dachzeichnung.enumArtDerSchiene.Montageschiene)
                                schiene.Selected = True
                                Schienen.Add(schiene)

                                GesamtSchienenlaenge -= (Me.Gestellsystem.Dehnungsfuge.XAbstandBeginnNach_mm + Me.Gestellsystem.Dehnungsfuge.xBreite_mm)
                            Next

                            ' The last piece starts after AnzahlRail periods and takes whatever
                            ' length remains.
                            point = New PointF(CSng((abschnitt.Start + CDbl((Me.Gestellsystem.Dehnungsfuge.XAbstandBeginnNach_mm + Me.Gestellsystem.Dehnungsfuge.xBreite_mm) * AnzahlRail)) / 10), CSng(abst.Key / 10))
                            schienenGroesse = New SizeF(CSng(GesamtSchienenlaenge / 10), Convert.ToSingle(Schienenbreite_m * 100))
                            Dim schieneLetzte = New Rail(point, skalierungsFaktor, RoofElemente, schienenGroesse, New List(Of Integer), Galnelio.Dachzeichnung.enumArtDerSchiene.Montageschiene)
                            schieneLetzte.Selected = True
                            Schienen.Add(schieneLetzte)
                        Else
                            ' Short sections, or sections with joints inactive, get one rail over
                            ' their whole length.
                            Dim point = New PointF(CSng(abschnitt.Start / 10), CSng(abst.Key / 10))

                            Dim schienenGroesse As New SizeF(CSng(abschnitt.Laenge / 10), Convert.ToSingle(Schienenbreite_m * 100))
                            Dim schiene = New Rail(point, skalierungsFaktor, RoofElemente, schienenGroesse, New List(Of Integer), Galnelio.Dachzeichnung.enumArtDerSchiene.Montageschiene)
                            schiene.Selected = True
                            Schienen.Add(schiene)
                        End If
                    Next
                Next

            Else
                ' Mirrors the row branch with the axes swapped and uses the Y joint settings.
                Dim SpaltenKeys As New List(Of Double)
                SpaltenKeys.AddRange(ModulSpaltenVonLinks.Keys)

                Dim abstandLeftRight As New Dictionary(Of Double, List(Of Strecke))
                For x As Integer = 0 To SpaltenKeys.Count - 1
                    For Each Spalte In ModulSpaltenVonLinks(SpaltenKeys.Item(x))
                        ' Unlike the horizontal branch, no tolerance is added here. At an inset
                        ' of 20 % a 1000 mm column gets rails at key+200 and key+800.
                        Dim Modullaenge As Double = Spalte.Laenge_mm + Convert.ToDouble(2 * EndklemmAbstand_m * 1000)
                        Dim Left As Double = SpaltenKeys.Item(x) + Spalte.ElementBreite_mm * p_SchienenEinrueckungProzent / 100
                        Dim Right As Double = SpaltenKeys.Item(x) + Spalte.ElementBreite_mm - (Spalte.ElementBreite_mm * p_SchienenEinrueckungProzent / 100)
                        ' The rail is centred on the column's vertical extent.
                        Dim Top As Double = (Spalte.Y_Oben_mm + Spalte.Y_Unten_mm) / 2 - Modullaenge / 2
                        Dim Bottom As Double = Top + Modullaenge

                        If Not abstandLeftRight.ContainsKey(Left) Then
                            abstandLeftRight.Add(Left, New List(Of Strecke))
                        End If
                        abstandLeftRight.Item(Left).Add(New Strecke(Top, Bottom))

                        If Not abstandLeftRight.ContainsKey(Right) Then
                            abstandLeftRight.Add(Right, New List(Of Strecke))
                        End If
                        abstandLeftRight.Item(Right).Add(New Strecke(Top, Bottom))
                    Next
                Next

                For Each abst In abstandLeftRight
                    Dim strecken = Strecke.bildeStrecken(abst.Value)

                    For Each abschnitt In strecken
                        ' Same split rule as the row branch, using YAbstandBeginnNach_mm and
                        ' yBreite_mm.
                        If Me.Gestellsystem.Dehnungsfuge.istYAktiv AndAlso abschnitt.Laenge > Me.Gestellsystem.Dehnungsfuge.YAbstandBeginnNach_mm Then

                            Dim point = New PointF(CSng(abst.Key / 10), CSng(abschnitt.Start / 10))

                            Dim schienenGroesse As New SizeF(Convert.ToSingle(Schienenbreite_m * 100), CSng(abschnitt.Laenge / 10))
                            Dim AnzahlRail As Integer = CInt(System.Math.Ceiling(abschnitt.Laenge / (Me.Gestellsystem.Dehnungsfuge.YAbstandBeginnNach_mm + Me.Gestellsystem.Dehnungsfuge.yBreite_mm))) - 1
                            Dim GesamtSchienenlaenge As Double = abschnitt.Laenge
                            For z = 0 To AnzahlRail - 1
                                point = New PointF(CSng(abst.Key / 10), CSng((abschnitt.Start + CDbl((Me.Gestellsystem.Dehnungsfuge.YAbstandBeginnNach_mm + Me.Gestellsystem.Dehnungsfuge.yBreite_mm) * z)) / 10))
                                schienenGroesse = New SizeF(Convert.ToSingle(Schienenbreite_m * 100), CSng(Me.Gestellsystem.Dehnungsfuge.YAbstandBeginnNach_mm / 10))
                                Dim schiene = New Rail(point, skalierungsFaktor, RoofElemente, schienenGroesse, New List(Of Integer), Galnelio.Dachzeichnung.enumArtDerSchiene.Montageschiene)
                                schiene.Selected = True
                                Schienen.Add(schiene)

                                GesamtSchienenlaenge -= (Me.Gestellsystem.Dehnungsfuge.YAbstandBeginnNach_mm + Me.Gestellsystem.Dehnungsfuge.yBreite_mm)
                            Next

                            point = New PointF(CSng(abst.Key / 10), CSng((abschnitt.Start + CDbl((Me.Gestellsystem.Dehnungsfuge.YAbstandBeginnNach_mm + Me.Gestellsystem.Dehnungsfuge.yBreite_mm) * AnzahlRail)) / 10))
                            schienenGroesse = New SizeF(Convert.ToSingle(Schienenbreite_m * 100), CSng(GesamtSchienenlaenge / 10))
                            Dim schieneLetzte = New Rail(point, skalierungsFaktor, RoofElemente, schienenGroesse, New List(Of Integer), Galnelio.Dachzeichnung.enumArtDerSchiene.Montageschiene)
                            schieneLetzte.Selected = True
                            Schienen.Add(schieneLetzte)
                        Else
                            Dim point = New PointF(CSng(abst.Key / 10), CSng(abschnitt.Start / 10))

                            Dim schienenGroesse As New SizeF(Convert.ToSingle(Schienenbreite_m * 100), CSng(abschnitt.Laenge / 10))
                            Dim schiene = New Rail(point, skalierungsFaktor, RoofElemente, schienenGroesse, New List(Of Integer), Galnelio.Dachzeichnung.enumArtDerSchiene.Montageschiene)
                            schiene.Selected = True
                            Schienen.Add(schiene)
                        End If
                    Next
                Next
            End If
        End Sub

        ''' <summary>
        ''' Hands this field's rails and points to the roof and adds its clamp and fastener counts
        ''' to the requirements list. Anti-slip supports are booked as mounting supports only when
        ''' the module frame type is not RAHMEN.
        ''' </summary>
        Public Overrides Sub setzeGestellsystemInRoofelemente(ByRef r_roofElemente As RoofElemente, ByRef r_bedarfsListe As Galnelio.Dachzeichnung.BedarfsListe.BedarfsListe)
            r_roofElemente.ListeSchienen.AddRange(Me.Schienen)
            r_roofElemente.RafterPoints.AddRange(Me.BefestigungsPunkte)
            r_bedarfsListe.AnzahlEndklemmen_St += Me.anzahlEndklemmen
            r_bedarfsListe.AnzahlMittelklemmen_St += Me.anzahlMittelklemmen
            r_bedarfsListe.AnzahlBefestigungsmittel_St += Me.anzahlBefestigungsmittel
            If Gestellsystem.Modul.ModulRahmen <> Galnelio.Typ.PVModulrahmen.RAHMEN Then
                r_bedarfsListe.AnzahlAufstaenderungsStuetzen_St += getAnzAbrutschsicherung()
            Else
                r_bedarfsListe.AnzahlAufstaenderungsStuetzen_St += 0
            End If

        End Sub

        ''' <summary>
        ''' Rebuilds the field's mounting. It clears rails and points, stops if the module allows no
        ''' calculation, and lays the rails. If there are roof members, it then sets crossing
        ''' points, selects fasteners, checks cantilevers and checks modules for extension, in that
        ''' order; with no members, every module is flagged as faulty.
        ''' </summary>
        Public Overrides Sub setzeGestellsystem()
            Dim schienenAusrichtungQuer As Boolean = Me.DachKonstruktionenAusrichtungVertikal

            ' Supplies default expansion-joint settings when none exist, because
            ' setzeSchienenMontageSchiene reads them on every call.
            If Gestellsystem IsNot Nothing AndAlso Gestellsystem.Dehnungsfuge Is Nothing Then
                Gestellsystem.Dehnungsfuge = New Galnelio.Dachzeichnung.Data.Dehnungsfuge(True, False, 50D, 50D, 12000D, 12000D)
            End If

            ' Clearing happens before the feasibility check, so a field that cannot be calculated
            ' ends up with no rails or points.
            Me.Schienen.Clear()
            Me.BefestigungsPunkte.Clear()

            If Not Me.BerechnungMoeglich(Gestellsystem.Modul) Then
                Exit Sub
            End If

            setzeSchienenMontageSchiene(Me.Schienen, Me.ModulSpaltenVonLinks, Me.ModulReihenVonOben, Gestellsystem.EndklemmAbstand_m, Gestellsystem.SchienenbreiteEindimensional_m, Me.Skalierungsfaktor, Me.RoofElemente, schienenAusrichtungQuer, Gestellsystem.Toleranz_m, Me.EinrueckungMontageschieneProzent)

            If DachKonstruktionen.Count > 0 Then
                ' Crossing points must exist before DachhakenSelecktieren, and selection must come
                ' before kragArmPruefen, which receives the rails and points.
                GestellsystemFunktionen.setzeBefestigungspunkteDkKreuzungsPunkt(Me.BefestigungsPunkte, Me.Schienen, DachKonstruktionen, Me.RoofElemente, Me.DachKonstruktionenAusrichtungVertikal, CDbl(DatenZeichnung.BreiteDachkonstruktion_cm))

                DachhakenSelecktieren(DachKonstruktionen)

                kragArmPruefen()

                fehlerhafteModuleAufVerlaengernPruefen()
            Else
                For Each Modul As PVModul In Me.PvModule
                    Modul.HasError = True
                Next
            End If
        End Sub
        ''' <summary>
        ''' Appends without clearing, so passing the same lists twice duplicates their entries.
        ''' </summary>
        Public Overrides Sub setzeGestellsystemInModulfeld(ByVal p_schienen As System.Collections.Generic.List(Of Galnelio.Dachzeichnung.Controls.Rail), ByVal p_bfm As System.Collections.Generic.List(Of Galnelio.Dachzeichnung.Controls.RafterPoint))
            Me.Schienen.AddRange(p_schienen)
            Me.BefestigungsPunkte.AddRange(p_bfm)
        End Sub
    End Class
End Namespace
