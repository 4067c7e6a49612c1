' Plans the mounting hardware for one group of PV modules on a single-layer rail system.
' setzeGestellsystem clears the rails and fastening points and rebuilds the rails from the module
' rows and columns. It then places fastening points where the rails cross the roof construction
' members and selects among them. Last, it runs the cantilever check and flags modules that need
' longer rails. schienenVerlaengern redoes this work for the modules along one edge, and
' setzeGestellsystemInRoofelemente appends the results to the shared roof data and adds clamp and
' fastener counts to the bill of materials. The shared erzeugeZusammenGefassteModulFelder links
' neighbouring modules by their gaps and splits them into connected fields, with portrait and
' landscape modules kept apart.
Imports Galnelio.Dachzeichnung.Controls
Imports Galnelio.Dachzeichnung.Data

Namespace PVscout.Gestellsystem
Public Class StatischesModulfeldMelvaTo_OneFitsAll
    Inherits StatischesModulfeld

    ''' <summary>
    ''' The public constructor builds an empty field; fields that hold modules come from the private
    ''' constructor further down.
    ''' </summary>
    Public Sub New()
        MyBase.New()
    End Sub


    ''' <summary>
    ''' Both backing lists are created on first read by the Schienen and BefestigungsPunkte
    ''' properties, so callers never see Nothing.
    ''' </summary>
    Private m_Schienen As List(Of Galnelio.Dachzeichnung.Controls.Rail)
    Private m_BefestigungsPunkte As List(Of Galnelio.Dachzeichnung.Controls.RafterPoint)

    ''' <summary>
    ''' Returns early when no rails exist. Otherwise it passes the clamp distance converted from
    ''' metres to centimetres, e.g. 0.02 m becomes 2.
    ''' </summary>
    Protected Overrides Sub fehlerhafteModuleAufVerlaengernPruefen()
        If Schienen.Count = 0 Then
            Exit Sub
        End If

        Dim vert As Boolean = Me.DachKonstruktionenAusrichtungVertikal

        GestellsystemFunktionen.fehlerhafteModuleAufVerlaengernPruefenEinlagig(PvModule, BefestigungsPunkte, Schienen, RoofElemente.GesamteDachkonstruktionAufDach, ModulausrichtungHochkant, DachKonstruktionenAusrichtungVertikal, DachKonstruktionen(0).ArtDerDachkonstruktion, Gestellsystem.SchienenbreiteEindimensional_m, RoofElemente, outofroof, vert, Gestellsystem.EndklemmAbstand_m * 100)
    End Sub


    ''' <summary>
    ''' A fixed value of 1, read through HakenProQm and passed to selectiereBefestigungspunkte as
    ''' the hooks-per-square-metre figure.
    ''' </summary>
    Protected Overrides Function getHakenProQmTheoretisch() As Double
        Return 1
    End Function

    Public Overrides Sub schienenVerlaengern(p_Modul As Galnelio.Dachzeichnung.Controls.PVModul, p_Richtung As Galnelio.Typ.Richtung)
        Dim oberesMod As Galnelio.Dachzeichnung.Controls.PVModul
        Dim vert As Boolean

        Dim listeRestModule As New List(Of Galnelio.Dachzeichnung.Controls.PVModul)
        Dim listeMaxModule As New List(Of Galnelio.Dachzeichnung.Controls.PVModul)

        ' Fills listeMaxModule and listeRestModule from the reference module and direction; only
        ' listeMaxModule is used below.
        RoofElemente.setListenMitModulenGleicherKanteVonRefModulAbhaengigRichtung(p_Modul, p_Richtung, listeMaxModule, listeRestModule)

        Dim neueModule As New List(Of Galnelio.Dachzeichnung.Controls.PVModul)
        For Each neueMod As Galnelio.Dachzeichnung.Controls.PVModul In listeMaxModule
            ' Looks up this field's own module instance by ID and keeps it only if
            ' istModulRelevantZumVerlaengern accepts it for the given direction.
            oberesMod = getModul(neueMod.ID)

            If istModulRelevantZumVerlaengern(oberesMod, p_Richtung) Then
                neueModule.Add(oberesMod)
            End If
        Next

        Dim modulfeld As Galnelio.Dachzeichnung.Controls.ModulField = Nothing
        ' modulfeld stays Nothing when no module qualified, or when the looked-up ID is not a
        ' valid index; the empty Catch swallows that exception and the correction still runs.
        If Not neueModule Is Nothing AndAlso neueModule.Count > 0 Then
            Dim modulfeldID As Integer = -1
            modulfeldID = RoofElemente.getModulFeldID(neueModule(0).ID)
            Try
                modulfeld = RoofElemente.ListeModulFelder(modulfeldID)
            Catch ex As Exception
            End Try
        End If

        vert = DachKonstruktionenAusrichtungVertikal
        ' DachKonstruktionen(0) is read on the next line, so with no roof construction the method
        ' stops here and no rail or fastening point is changed.
        If DachKonstruktionen.Count = 0 Then Exit Sub
        GestellsystemFunktionen.UeberkragungKoriegierenEinlagig(neueModule, p_Richtung, Schienen, RoofElemente.GesamteDachkonstruktionAufDach, ModulausrichtungHochkant, DachKonstruktionenAusrichtungVertikal, DachKonstruktionen(0).ArtDerDachkonstruktion, Gestellsystem.SchienenbreiteEindimensional_m, vert, Gestellsystem.EndklemmAbstand_m * 100, modulfeld)

        ' Modules whose overhang was just corrected lose their error flag; kragArmPruefen below
        ' may judge them again.
        For Each tmpMod As Galnelio.Dachzeichnung.Controls.PVModul In neueModule
            tmpMod.HasError = False
        Next

        ' Keeps members of the same kind as the first roof construction that lie inside the field
        ' bounds widened by AbstandDK_cm on each side, with a 1 cm tolerance. Example: Links_m = 2
        ' and AbstandDK_cm = 60 give a bound of 140 cm, and a rafter at left_cm 139.5 passes
        ' because 140.5 >= 140.
        Dim neueDk As New List(Of Galnelio.Dachzeichnung.Controls.Dachkonstruktion)

        For Each tmpDk As Galnelio.Dachzeichnung.Controls.Dachkonstruktion In RoofElemente.GesamteDachkonstruktionAufDach

            If tmpDk.ArtDerDachkonstruktion <> DachKonstruktionen(0).ArtDerDachkonstruktion Then
                Continue For
            End If
            If DachKonstruktionenAusrichtungVertikal Then
                ' Vertical members are tested against the field's left and right edges, and only
                ' vertical ones are taken.
                If tmpDk.left_cm + 1 >= Links_m * 100 - AbstandDK_cm AndAlso Rechts_m * 100 + AbstandDK_cm >= tmpDk.right_cm - 1 AndAlso tmpDk.IstVertikal Then
                    neueDk.Add(tmpDk)
                End If
            Else
                ' Horizontal members are tested against the top and bottom edges, and only
                ' horizontal ones are taken.
                If tmpDk.top_cm(True) + 1 >= Oben_m * 100 - AbstandDK_cm AndAlso Unten_m * 100 + AbstandDK_cm >= tmpDk.Bottom_cm(True) - 1 AndAlso tmpDk.istHorizontal Then
                    neueDk.Add(tmpDk)
                End If
            End If

        Next

        ' Points are rebuilt from scratch using the filtered list neueDk, not DachKonstruktionen
        ' as in setzeGestellsystem.
        BefestigungsPunkte.Clear()
        GestellsystemFunktionen.setzeBefestigungspunkteDkKreuzungsPunkt(BefestigungsPunkte, Schienen, neueDk, RoofElemente, DachKonstruktionenAusrichtungVertikal, DatenZeichnung.BreiteDachkonstruktion_cm)
        ' Uses the same selection arguments as setzeGestellsystem, so an extended field follows
        ' the same spacing rules as a newly built one.
        GestellsystemFunktionen.selectiereBefestigungspunkte(BefestigungsPunkte, Schienen, DachKonstruktionen, RoofElemente, AbstandDK_cm, HakenProQm, Gestellsystem.MaximalerBefestigungsMittelabstandErsteDimension_m(ModulausrichtungHochkant), GeneratorFlaeche_m2, getBreiteRandbereichVertikal_m, getHoeheRandbereichHorizontal_m, False, True, False)

        ' The cantilever check runs again because the rails and supports have changed.
        kragArmPruefen()

    End Sub


    Public Overrides Sub setzeGestellsystem()
        ' Clearing comes first, so a field where BerechnungMoeglich fails is left with no rails
        ' and no points.
        Schienen.Clear()
        BefestigungsPunkte.Clear()

        If Not BerechnungMoeglich(Gestellsystem.Modul) Then
            Exit Sub
        End If

        ' The local outofroof follows the roof construction orientation and goes to rail placement
        ' together with an offset of 0 and the rail indent percentage.
        Dim outofroof As Boolean = DachKonstruktionenAusrichtungVertikal
        GestellsystemFunktionen.setzeSchienenMontageSchiene(Schienen, ModulSpaltenVonLinks, ModulReihenVonOben, Gestellsystem.EndklemmAbstand_m, Gestellsystem.SchienenbreiteEindimensional_m, Skalierungsfaktor, RoofElemente, outofroof, 0D, EinrueckungMontageschieneProzent)

        ' Fastening points can only be placed at crossings with roof constructions. Without any,
        ' every module is flagged as faulty.
        If DachKonstruktionen.Count > 0 Then
            GestellsystemFunktionen.setzeBefestigungspunkteDkKreuzungsPunkt(BefestigungsPunkte, Schienen, DachKonstruktionen, RoofElemente, DachKonstruktionenAusrichtungVertikal, DatenZeichnung.BreiteDachkonstruktion_cm)
            GestellsystemFunktionen.selectiereBefestigungspunkte(BefestigungsPunkte, Schienen, DachKonstruktionen, RoofElemente, AbstandDK_cm, HakenProQm, Gestellsystem.MaximalerBefestigungsMittelabstandErsteDimension_m(ModulausrichtungHochkant), GeneratorFlaeche_m2, getBreiteRandbereichVertikal_m, getHoeheRandbereichHorizontal_m, False, True, False)

            kragArmPruefen()

            ' The extension check runs after kragArmPruefen and needs the rails just set; it
            ' returns immediately when there are none.
            fehlerhafteModuleAufVerlaengernPruefen()
        Else
            For Each tmpMod As Galnelio.Dachzeichnung.Controls.PVModul In PvModule
                tmpMod.HasError = True
            Next
        End If

    End Sub

    ''' <summary>
    ''' Appends rather than replaces, so calling this twice for one field duplicates the rails and
    ''' points and doubles the added counts.
    ''' </summary>
    Public Overrides Sub setzeGestellsystemInRoofelemente(ByRef r_roofElemente As Galnelio.Dachzeichnung.RoofElemente, ByRef r_bedarfsListe As Galnelio.Dachzeichnung.BedarfsListe.BedarfsListe)

        r_roofElemente.ListeSchienen.AddRange(Schienen)
        r_roofElemente.RafterPoints.AddRange(BefestigungsPunkte)

        r_bedarfsListe.AnzahlEndklemmen_St += anzahlEndklemmen
        r_bedarfsListe.AnzahlMittelklemmen_St += anzahlMittelklemmen
        r_bedarfsListe.AnzahlBefestigungsmittel_St += anzahlBefestigungsmittel
    End Sub

    ''' <summary>
    ''' Appends the given rails and points to this field's existing lists.
    ''' </summary>
    Public Overrides Sub setzeGestellsystemInModulfeld(p_schienen As Generic.List(Of Galnelio.Dachzeichnung.Controls.Rail), p_bfm As Generic.List(Of Galnelio.Dachzeichnung.Controls.RafterPoint))
        Schienen.AddRange(p_schienen)
        BefestigungsPunkte.AddRange(p_bfm)

    End Sub

    ''' <summary>
    ''' Overloads hides the base member of the same name, so code typed as the base class does not
    ''' reach this list.
    ''' </summary>
    Public Overloads Property Schienen As List(Of Galnelio.Dachzeichnung.Controls.Rail)
        Get
            If m_Schienen Is Nothing Then
                m_Schienen = New List(Of Galnelio.Dachzeichnung.Controls.Rail)
            End If
            Return m_Schienen
        End Get
        Set(value As List(Of Galnelio.Dachzeichnung.Controls.Rail))
            m_Schienen = value
        End Set
    End Property

    Public Overloads Property BefestigungsPunkte As List(Of Galnelio.Dachzeichnung.Controls.RafterPoint)
        Get
            If m_BefestigungsPunkte Is Nothing Then
                m_BefestigungsPunkte = New List(Of Galnelio.Dachzeichnung.Controls.RafterPoint)
            End If
            Return m_BefestigungsPunkte
        End Get
        Set(value As List(Of Galnelio.Dachzeichnung.Controls.RafterPoint))
            m_BefestigungsPunkte = value
        End Set
    End Property

    ''' <summary>
    ''' Supplies the rail width, clamp distance, cantilever length and maximum fastening spacing
    ''' used throughout this class.
    ''' </summary>
    Public ReadOnly Property Gestellsystem As EinlagigMelvaTo
        Get
            Return DatenZeichnung.Gestellsystem
        End Get
    End Property

    ''' <summary>
    ''' Selection order: shown seams with fastening on the roof covering give vertical BLECHDACH
    ''' members, a rafter roof gives vertical SPARRENDACH members, and anything else gives
    ''' horizontal members. DachKonstruktionenAusrichtungVertikal tests the same conditions, so the
    ''' two stay consistent.
    ''' </summary>
    Private ReadOnly Property DachKonstruktionen As List(Of Galnelio.Dachzeichnung.Controls.Dachkonstruktion)
        Get
            If DatenZeichnung.HochsickenAnzeigen AndAlso DatenZeichnung.BaseGestellsystem.istBefestiungAufDachEindeckung Then
                Return getVertikaleDk(Galnelio.Typ.Dachkonstruktion.BLECHDACH)
            ElseIf DatenZeichnung.DachKonstruktion = Galnelio.Typ.Dachkonstruktion.SPARRENDACH Then
                Return getVertikaleDk(Galnelio.Typ.Dachkonstruktion.SPARRENDACH)
            Else
                Return getHorizontaleDk()

            End If
        End Get
    End Property


    Private ReadOnly Property DachKonstruktionenAusrichtungVertikal As Boolean
        Get
            If (DatenZeichnung.HochsickenAnzeigen AndAlso DatenZeichnung.BaseGestellsystem.istBefestiungAufDachEindeckung) OrElse (DatenZeichnung.DachKonstruktion = Galnelio.Typ.Dachkonstruktion.SPARRENDACH) Then
                Return True
            Else

                Return False
            End If
        End Get
    End Property

    Private ReadOnly Property HakenProQm As Double
        Get
            Return getHakenProQmTheoretisch()

        End Get
    End Property

    ''' <summary>
    ''' Seam spacing applies only when members are vertical and seams are shown; every other case
    ''' uses the roof construction spacing.
    ''' </summary>
    Private ReadOnly Property AbstandDK_cm As Double
        Get
            If DachKonstruktionenAusrichtungVertikal Then
                If DatenZeichnung.HochsickenAnzeigen Then
                    Return DatenZeichnung.AbstandHochSicken_cm
                Else
                    Return DatenZeichnung.AbstandDachkonstruktion_cm
                End If
            Else
                Return DatenZeichnung.AbstandDachkonstruktion_cm
            End If
        End Get
    End Property

    Private ReadOnly Property BreiteDK_cm As Double
        Get
            If DachKonstruktionenAusrichtungVertikal Then
                If DatenZeichnung.HochsickenAnzeigen Then
                    Return DatenZeichnung.BreiteHochSicke_cm
                Else
                    Return DatenZeichnung.BreiteDachkonstruktion_cm
                End If
            Else
                Return DatenZeichnung.BreiteDachkonstruktion_cm
            End If
        End Get
    End Property


    ''' <summary>
    ''' Two end clamps per rail; for example, 6 rails need 12.
    ''' </summary>
    Public ReadOnly Property anzahlEndklemmen As Integer
        Get
            Return Schienen.Count * 2
        End Get
    End Property

    ''' <summary>
    ''' Portrait modules count rows and landscape modules count columns. Each line of n modules
    ''' needs 2·(n−1) middle clamps, so a row of 5 needs 8 and a single module needs 0.
    ''' </summary>
    Public ReadOnly Property anzahlMittelklemmen As Integer
        Get
            Dim anzahlKlemmen As Integer
            anzahlKlemmen = 0
            If ModulausrichtungHochkant Then
                For Each reihen As List(Of ModulReihe) In Me.ModulReihenVonOben.Values
                    For Each reihe As ModulReihe In reihen
                        anzahlKlemmen += (reihe.ModuleDerReihe.Count - 1) * 2
                    Next
                Next
            Else
                For Each spalten As List(Of ModulSpalte) In Me.ModulSpaltenVonLinks.Values
                    For Each spalte As ModulSpalte In spalten
                        anzahlKlemmen += (spalte.PVModule.Count - 1) * 2
                    Next
                Next
            End If
            Return anzahlKlemmen
        End Get
    End Property
    ''' <summary>
    ''' Only fastening points marked Selected by the selection step count as fasteners.
    ''' </summary>
    Public ReadOnly Property anzahlBefestigungsmittel As Integer
        Get
            Return BefestigungsPunkte.FindAll(Function(bfp) bfp.Selected).Count
        End Get
    End Property

    ''' <summary>
    ''' Builds a new list on each read, so changes to the result do not affect the modules.
    ''' </summary>
    Public ReadOnly Property FehlerhafteModule As List(Of Galnelio.Dachzeichnung.Controls.PVModul)
        Get
            Dim fhModule As New List(Of Galnelio.Dachzeichnung.Controls.PVModul)
            For Each tmpMod As Galnelio.Dachzeichnung.Controls.PVModul In PvModule
                If tmpMod.HasError Then
                    fhModule.Add(tmpMod)
                End If
            Next
            Return fhModule
        End Get
    End Property

    ''' <summary>
    ''' Used only by the shared grouping function to create a field for each connected set of
    ''' modules.
    ''' </summary>
    Private Sub New(p_Module As List(Of Galnelio.Dachzeichnung.Controls.PVModul), p_Roofelemente As Galnelio.Dachzeichnung.RoofElemente, p_DatenZeichnung As PVscout.Dachzeichnung.DatenDachzeichnung)
        MyBase.New(p_Module, p_Roofelemente, p_DatenZeichnung)

    End Sub


    ''' <summary>
    ''' randKantenInnen is False for a purlin roof when seams are hidden, or when seams are shown
    ''' but fastening is not on the roof covering; it is True in every other case.
    ''' </summary>
    Private Sub kragArmPruefen()

        Dim randKantenInnen As Boolean

        randKantenInnen = True
        If DatenZeichnung.HochsickenAnzeigen AndAlso DatenZeichnung.DachKonstruktion = Galnelio.Typ.Dachkonstruktion.PFETTENDACH AndAlso Not DatenZeichnung.BaseGestellsystem.istBefestiungAufDachEindeckung Then
            randKantenInnen = False
        ElseIf DatenZeichnung.DachKonstruktion = Galnelio.Typ.Dachkonstruktion.PFETTENDACH AndAlso Not DatenZeichnung.HochsickenAnzeigen Then
            randKantenInnen = False
        End If


        ' Metres become millimetres, e.g. a 0.3 m cantilever becomes 300.
        Dim randabstand As Decimal = Gestellsystem.KragarmEindimensional_m * 1000
        Dim modulabstand As Decimal = Gestellsystem.EndklemmAbstand_m * 1000

        Galnelio.Dachzeichnung.RoofElemente.UeberschrittenenKragarmPruefen(randabstand, modulabstand, PvModule, Schienen, BefestigungsPunkte, RoofElemente, randKantenInnen)

    End Sub

    ''' <summary>
    ''' The allowed gaps are widened by 1 % so that rounding does not break links; a 20 mm gap
    ''' becomes 20.2 mm.
    ''' </summary>
    Private Overloads Shared Function erzeugeZusammenGefassteModulFelder(p_ListeModule As ICollection(Of Galnelio.Dachzeichnung.Controls.PVModul), p_AbstandHorizontal_mm As Double, p_AbstandVertikal_mm As Double, ByRef r_dach As Galnelio.Dachzeichnung.UserRoofComplete) As ICollection(Of IModulFeld)
        Dim toleranz As Double = 0.01

        p_AbstandHorizontal_mm = p_AbstandHorizontal_mm * (1 + toleranz)
        p_AbstandVertikal_mm = p_AbstandVertikal_mm * (1 + toleranz)

        'Löschen alter Nachbarverbindungen
        For Each imod As Galnelio.Dachzeichnung.Controls.PVModul In p_ListeModule
            ' Links from an earlier grouping are dropped first; otherwise stale neighbours would
            ' join modules that are no longer adjacent.
            imod.LinkeNachbarn = New List(Of Galnelio.Dachzeichnung.Controls.PVModul)
            imod.RechteNachbarn = New List(Of Galnelio.Dachzeichnung.Controls.PVModul)
            imod.ObereNachbarn = New List(Of Galnelio.Dachzeichnung.Controls.PVModul)
            imod.UntereNachbarn = New List(Of Galnelio.Dachzeichnung.Controls.PVModul)

        Next

        'Neue nachbarverbindungen bestimmen
        For Each im1 As Galnelio.Dachzeichnung.Controls.PVModul In p_ListeModule
            ' Edges in millimetres, with Y growing downward: oben is Y and unten is Y plus the
            ' height.
            Dim im1links As Double = im1.PositionInMM.X
            Dim im1rechts As Double = im1.PositionInMM.X + im1.sizeInMM.Width
            Dim im1oben As Double = im1.PositionInMM.Y
            Dim im1unten As Double = im1.PositionInMM.Y + im1.sizeInMM.Height
            ' Every ordered pair is visited, so each pair is examined from both sides.
            For Each im2 As Galnelio.Dachzeichnung.Controls.PVModul In p_ListeModule
                ' A module is never its own neighbour.
                If im1 Is im2 Then
                    Continue For
                End If

                Dim im2links As Double = im2.PositionInMM.X
                Dim im2rechts As Double = im2.PositionInMM.X + im2.sizeInMM.Width
                Dim im2oben As Double = im2.PositionInMM.Y
                Dim im2unten As Double = im2.PositionInMM.Y + im2.sizeInMM.Height

                'prüfe, ob im2 linker Nachbar von im1 ist
                If im2rechts + p_AbstandHorizontal_mm >= im1links AndAlso im2rechts < im1links Then
                    'Nachbarn überprüfen
                    If im2oben >= im1oben AndAlso im2oben <= im1unten Then
                    ElseIf im2unten >= im1oben AndAlso im2unten <= im1unten Then
                    Else
                        ' Two modules are side neighbours only if im2's top or bottom edge lies
                        ' within im1's vertical span. Example: im1 left at 1000 and im2 right at
                        ' 990 with a 20.2 mm gap pass, since 1010.2 >= 1000 and 990 < 1000.
                        GoTo n1
                    End If

                    ' Links are stored on both modules, and Contains prevents duplicates when the
                    ' pair is reached again from the other side.
                    If Not im1.LinkeNachbarn.Contains(im2) Then
                        im1.LinkeNachbarn.Add(im2)
                    End If
                    If Not im2.RechteNachbarn.Contains(im1) Then
                        im2.RechteNachbarn.Add(im1)
                    End If
                End If
n1:

                'prüfe, ob im2 rechter Nachbar von im1 ist
                If im2links - p_AbstandHorizontal_mm <= im1rechts AndAlso im2links > im1rechts Then
                    'Nachbarn überprüfen
                    If im2oben >= im1oben AndAlso im2oben <= im1unten Then
                    ElseIf im2unten >= im1oben AndAlso im2unten <= im1unten Then
                    Else
                        ' A right neighbour also needs im2's top or bottom edge inside im1's
                        ' vertical span; otherwise the check moves on to the vertical tests.
                        GoTo n2
                    End If

                    If Not im1.RechteNachbarn.Contains(im2) Then
                        im1.RechteNachbarn.Add(im2)
                    End If
                    If Not im2.LinkeNachbarn.Contains(im1) Then
                        im2.LinkeNachbarn.Add(im1)
                    End If
                End If
n2:

                'prüfe, ob im2 oberer Nachbar von im1 ist
                If im2unten + p_AbstandVertikal_mm >= im1oben AndAlso im2unten < im1oben Then
                    'Nachbarn überprüfen
                    If im2links >= im1links AndAlso im2links <= im1rechts Then
                    ElseIf im2rechts >= im1links AndAlso im2rechts <= im1rechts Then
                    Else
                        ' An upper neighbour ends above im1 within the gap, and its left or right
                        ' edge must fall within im1's horizontal span.
                        GoTo n3
                    End If

                    If Not im1.ObereNachbarn.Contains(im2) Then
                        im1.ObereNachbarn.Add(im2)
                    End If
                    If Not im2.UntereNachbarn.Contains(im1) Then
                        im2.UntereNachbarn.Add(im1)
                    End If
                End If
n3:
                'prüfe, ob im2 unterer Nachbar von im1 ist
                If im2oben - p_AbstandVertikal_mm <= im1unten AndAlso im2oben >= im1unten Then
                    'Nachbarn überprüfen
                    If im2links >= im1links AndAlso im2links <= im1rechts Then
                    ElseIf im2rechts >= im1links AndAlso im2rechts <= im1rechts Then
                    Else
                        ' This is the last test, so leaving it skips only the linking of the lower
                        ' neighbour.
                        Continue For
                    End If

                    If Not im1.UntereNachbarn.Contains(im2) Then
                        im1.UntereNachbarn.Add(im2)
                    End If
                    If Not im2.ObereNachbarn.Contains(im1) Then
                        im2.ObereNachbarn.Add(im1)
                    End If
                End If
            Next
        Next

        'Alle neuen Modulfelder ermitteln

        Dim modulListe As New List(Of Galnelio.Dachzeichnung.Controls.PVModul)
        ' Works on a copy so that removing grouped modules leaves the caller's collection
        ' untouched.
        modulListe.AddRange(p_ListeModule)
        Dim listeNeuerFelder As List(Of IModulFeld) = Nothing
        ' Each pass starts from the first remaining module, builds its connected group and removes
        ' it. An empty input skips the loop, and the function returns Nothing.
        While modulListe.Count > 0
            Dim feldListe As List(Of Galnelio.Dachzeichnung.Controls.PVModul) = New List(Of Galnelio.Dachzeichnung.Controls.PVModul)
            feldListe = erzeugeZusammenhaengendesFeld(modulListe(0), feldListe)
            If listeNeuerFelder Is Nothing Then
                listeNeuerFelder = New List(Of IModulFeld)
            End If
            ' Each group becomes a new field of this class, tied to the roof's elements and
            ' drawing data.
            listeNeuerFelder.Add(New StatischesModulfeldMelvaTo_OneFitsAll(feldListe, r_dach.RoofElemente1, r_dach.DatenZeichnung))

            For Each imod As Galnelio.Dachzeichnung.Controls.PVModul In feldListe
                modulListe.Remove(imod)
            Next
        End While
        Return listeNeuerFelder

    End Function

    ''' <summary>
    ''' Portrait and landscape modules are grouped separately, each with its own gaps, so a
    ''' resulting field never mixes orientations.
    ''' </summary>
    Public Overrides Function erzeugeZusammenGefassteModulFelder(p_ListeModule As ICollection(Of Galnelio.Dachzeichnung.Controls.PVModul), p_HochkantAbstandHorizontal_mm As Double, p_HochkantAbstandVertikal_mm As Double, p_QuerAbstandHorizontal_mm As Double, p_QuerAbstandVertikal_mm As Double, ByRef r_Dach As Galnelio.Dachzeichnung.UserRoofComplete, p_EinrueckungMontageschieneProzent As Double) As ICollection(Of IModulFeld)


        Dim quer_ListeModule As New List(Of Galnelio.Dachzeichnung.Controls.PVModul)
        Dim hoc_ListeModule As New List(Of Galnelio.Dachzeichnung.Controls.PVModul)
        Dim listeNeuerFelder As List(Of IModulFeld)

        'Neue Felder der Picture Boxen erzeugen
        'generieren der Neuen Modulfelder.
        'erstellung aller Felder der Moule Hochkant

        ' alle Module in hochkant und quer sortieren
        For Each imod As Galnelio.Dachzeichnung.Controls.PVModul In p_ListeModule

            If imod.Hochkant Then
                hoc_ListeModule.Add(imod)
            Else
                quer_ListeModule.Add(imod)
            End If
        Next

        'zu generierende Modulfelder initialisieren
        listeNeuerFelder = New List(Of IModulFeld)

        Dim listeNeueGestellfelderHoc As ICollection(Of IModulFeld)
        listeNeueGestellfelderHoc = erzeugeZusammenGefassteModulFelder(hoc_ListeModule, p_HochkantAbstandHorizontal_mm, p_HochkantAbstandVertikal_mm, r_Dach)

        ' The shared grouping function returns Nothing for an empty list, so each result is
        ' checked before it is added.
        If Not listeNeueGestellfelderHoc Is Nothing Then
            listeNeuerFelder.AddRange(listeNeueGestellfelderHoc)
        End If


        'erstellung aller Felder der Moule Quer
        Dim listeNeueGestellfelderQuer As ICollection(Of IModulFeld)
        listeNeueGestellfelderQuer = erzeugeZusammenGefassteModulFelder(quer_ListeModule, p_QuerAbstandHorizontal_mm, p_QuerAbstandVertikal_mm, r_Dach)

        If Not listeNeueGestellfelderQuer Is Nothing Then
            listeNeuerFelder.AddRange(listeNeueGestellfelderQuer)
        End If
        Return listeNeuerFelder
    End Function


End Class

End Namespace
