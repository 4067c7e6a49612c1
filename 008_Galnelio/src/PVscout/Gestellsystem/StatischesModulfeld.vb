' Holds the PV modules of one field on a roof and derives from them everything the mounting-system
' subclasses need: the field's bounds in metres, its rows and columns, its generator area, the
' roof-construction elements it spans, the RafterPoint objects under a rail, and connected module
' groups. Subclasses implement the abstract members that place the mounting system. They rely on
' RoofElemente being set, which only the three-argument constructor does. Rows, columns and the
' bounds are not cached; each access recomputes them from PvModule, so they always reflect the
' current module list.
Imports System.Collections.Generic
Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports Galnelio.Dachzeichnung
Imports Galnelio.Dachzeichnung.Controls
Imports Galnelio.Typ

Imports Galnelio.Interface.Berechnung
Imports PVscout.Dachzeichnung

Namespace PVscout.Gestellsystem

    ''' <summary>
    ''' Implements two interfaces of the same name from different namespaces; most public members
    ''' are bound explicitly to the Berechnung interface through Implements clauses.
    ''' </summary>
    Public MustInherit Class StatischesModulfeld
        Implements IModulFeld, Galnelio.Interface.Gestellsystem.IModulfeld



#Region "Konstanten"

        ''' <summary>
        ''' Default rail indent in percent, applied by both constructors; callers can overwrite it
        ''' through EinrueckungMontageschieneProzent.
        ''' </summary>
        Protected Const STANDARDEINRUECKUNGMONTAGESCHIENEPROZENT As Double = 20

#End Region

#Region "Felder"

        ''' <summary>
        ''' Backing list for PvModule; it is created lazily, so it may be Nothing until the first
        ''' access.
        ''' </summary>
        Private m_PvModule As List(Of PVModul)
        Private m_Roofelemente As RoofElemente
        Private m_datenZeichnung As DatenDachzeichnung

        ''' <summary>
        ''' One list per direction for modules whose rails were lengthened that way; each is created
        ''' lazily by its property, like m_PvModule.
        ''' </summary>
        Private m_nachLinksVerlaengertePvms As List(Of PVModul)
        Private m_nachRechtsVerlaengertePvms As List(Of PVModul)
        Private m_nachUntenVerlaengertePvms As List(Of PVModul)
        Private m_nachObenVerlaengertePvms As List(Of PVModul)

#End Region

#Region "Methoden"

        ''' <summary>
        ''' Abstract members each mounting system must supply; the base class only supplies geometry
        ''' and lookup helpers for them.
        ''' </summary>
        Public MustOverride Sub setzeGestellsystem() Implements Galnelio.Interface.Berechnung.IModulFeld.setzeGestellsystem
        Public MustOverride Sub setzeGestellsystemInRoofelemente(ByRef r_roofElemente As RoofElemente, _
                                                                 ByRef r_bedarfsListe As Galnelio.Dachzeichnung.BedarfsListe.BedarfsListe) Implements Galnelio.Interface.Berechnung.IModulFeld.setzeGestellsystemInRoofelemente
        Public MustOverride Sub schienenVerlaengern(ByVal p_Modul As PVModul, ByVal p_Richtung As Richtung) Implements Galnelio.Interface.Berechnung.IModulFeld.schienenVerlaengern
        Protected MustOverride Function getHakenProQmTheoretisch() As Double
        Public MustOverride Sub setzeGestellsystemInModulfeld(ByVal p_schienen As List(Of Rail), ByVal p_bfm As List(Of RafterPoint)) Implements Galnelio.Interface.Berechnung.IModulFeld.setzeGestellsystemInModulfeld
        Public MustOverride Function erzeugeZusammenGefassteModulFelder(ByVal p_ListeModule As ICollection(Of PVModul), _
                                                                        ByVal p_HochkantAbstandHorizontal_mm As Double, _
                                                                        ByVal p_HochkantAbstandVertikal_mm As Double, _
                                                                        ByVal p_QuerAbstandHorizontal_mm As Double, _
                                                                        ByVal p_QuerAbstandVertikal_mm As Double, _
                                                                        ByRef r_Dach As UserRoofComplete, _
                                                                        ByVal p_EinrueckungMontageschieneProzent As Double) As ICollection(Of IModulFeld) Implements Galnelio.Interface.Berechnung.IModulFeld.erzeugeZusammenGefassteModulFelder


        ''' <summary>
        ''' Hands interface callers a new list holding the same module objects, so adding or
        ''' removing entries there leaves the field's own list unchanged.
        ''' </summary>
        Private ReadOnly Property PVModuleReadOnly() As ICollection(Of PVModul) Implements Galnelio.Interface.Berechnung.IModulFeld.PvModule
            Get
                Return New List(Of PVModul)(PvModule)
            End Get
        End Property

        ''' <summary>
        ''' Lazily creates the list, so readers never get Nothing; assigning Nothing is allowed and
        ''' simply causes a fresh empty list on the next read.
        ''' </summary>
        Public Overridable Property PvModule() As List(Of PVModul)
            Get
                If m_PvModule Is Nothing Then m_PvModule = New List(Of PVModul)
                Return m_PvModule
            End Get
            Set(ByVal value As List(Of PVModul))
                m_PvModule = value
            End Set
        End Property
        Public Property RoofElemente() As RoofElemente
            Get
                Return m_Roofelemente
            End Get
            Set(ByVal value As RoofElemente)
                m_Roofelemente = value
            End Set
        End Property
        ''' <summary>
        ''' Goes through RoofElemente, so it throws NullReferenceException on a field built with the
        ''' parameterless constructor until RoofElemente is assigned.
        ''' </summary>
        Protected ReadOnly Property UserRoofComplete() As UserRoofComplete
            Get
                Return Me.RoofElemente.parentRoof
            End Get
        End Property
        ''' <summary>
        ''' Recomputed on every read; callers that test many rails should fetch it once and pass it
        ''' to liegtSchieneOutOfRoof.
        ''' </summary>
        Protected ReadOnly Property outofroof() As Region
            Get
                Return Me.RoofElemente.GetRegionOutOfRoofRealOhneRand()
            End Get
        End Property

        Public Property DatenZeichnung() As PVscout.Dachzeichnung.DatenDachzeichnung
            Get
                Return m_datenZeichnung
            End Get
            Set(ByVal value As PVscout.Dachzeichnung.DatenDachzeichnung)
                m_datenZeichnung = value
            End Set
        End Property

        ''' <summary>
        ''' Takes the orientation of the first module as that of the whole field; an empty field
        ''' counts as upright (True).
        ''' </summary>
        Public ReadOnly Property ModulausrichtungHochkant() As Boolean
            Get
                Dim hochkant As Boolean = True
                If Me.PvModule.Count > 0 Then
                    hochkant = Me.PvModule(0).Hochkant
                End If
                Return hochkant
            End Get
        End Property

        ''' <summary>
        ''' Each read builds a new dictionary through the overridable getModulReihenVonOben, so
        ''' repeated reads in a loop repeat the work.
        ''' </summary>
        Public ReadOnly Property ModulReihenVonOben() As System.Collections.Generic.SortedDictionary(Of Double, List(Of Galnelio.Dachzeichnung.Controls.ModulReihe)) Implements Galnelio.Interface.Berechnung.IModulFeld.ModulReihenVonOben
            Get
                Return getModulReihenVonOben()
            End Get
        End Property

        Public ReadOnly Property ModulSpaltenVonLinks() As System.Collections.Generic.SortedDictionary(Of Double, List(Of Galnelio.Dachzeichnung.Controls.ModulSpalte)) Implements Galnelio.Interface.Berechnung.IModulFeld.ModulSpaltenVonLinks
            Get
                Return getModulSpaltenVonLinks()
            End Get
        End Property


        Public ReadOnly Property AnzahlModule() As Integer Implements Galnelio.Interface.Berechnung.IModulFeld.AnzahlModule
            Get
                Return PvModule.Count
            End Get
        End Property
        ''' <summary>
        ''' Minimum left edge converted from cm to m; with no modules the Double.MaxValue start
        ''' value is returned unchanged.
        ''' </summary>
        Public ReadOnly Property Links_m() As Double Implements Galnelio.Interface.Berechnung.IModulFeld.Links_m
            Get
                Dim wertLinks_m As Double = Double.MaxValue
                For Each pvm As PVModul In PvModule
                    wertLinks_m = Math.Min(wertLinks_m, pvm.Left_cm / 100)
                Next
                Return wertLinks_m
            End Get
        End Property
        ''' <summary>
        ''' Maximum right edge in metres; an empty field yields Double.MinValue, so width is
        ''' meaningless without modules.
        ''' </summary>
        Public ReadOnly Property Rechts_m() As Double Implements Galnelio.Interface.Berechnung.IModulFeld.Rechts_m
            Get
                Dim wertRechts_m As Double = Double.MinValue
                For Each pvm As PVModul In PvModule
                    wertRechts_m = Math.Max(wertRechts_m, pvm.Right_cm / 100)
                Next
                Return wertRechts_m
            End Get
        End Property
        ''' <summary>
        ''' Smallest top value in metres, i.e. the top of the field, since y grows downwards here
        ''' (Unten_m is the maximum bottom).
        ''' </summary>
        Public ReadOnly Property Oben_m() As Double Implements Galnelio.Interface.Berechnung.IModulFeld.Oben_m
            Get
                Dim wertOben_m As Double = Double.MaxValue
                For Each pvm As PVModul In PvModule
                    wertOben_m = Math.Min(wertOben_m, pvm.Top_cm / 100)
                Next
                Return wertOben_m
            End Get
        End Property
        Public ReadOnly Property Unten_m() As Double Implements Galnelio.Interface.Berechnung.IModulFeld.Unten_m
            Get
                Dim wertUnten_m As Double = Double.MinValue
                For Each pvm As PVModul In PvModule
                    wertUnten_m = Math.Max(wertUnten_m, pvm.Bottom_cm / 100)
                Next
                Return wertUnten_m
            End Get
        End Property
        Public ReadOnly Property MaximaleBreite_m() As Double Implements Galnelio.Interface.Berechnung.IModulFeld.MaximaleBreite_m
            Get
                Return Me.Rechts_m - Me.Links_m
            End Get
        End Property
        Public ReadOnly Property MaximaleHoehe_m() As Double Implements Galnelio.Interface.Berechnung.IModulFeld.MaximaleHoehe_m
            Get
                'Note: nicht physikalisch korrekt, wird aber im rack gebraucht zur Berücksichtigung des Spalts zwischen den Modulen bzgl. MaximaleHoehe
                Return Me.Unten_m - Me.Oben_m - (Me.ModulReihenVonOben.Count - 1) * 0.001
            End Get
        End Property
        Public ReadOnly Property GeneratorFlaeche_m2() As Double Implements Galnelio.Interface.Berechnung.IModulFeld.GeneratorFlaeche_m2
            Get
                Return Me.getGeneratorFlaeche_m2()
            End Get
        End Property
        ''' <summary>
        ''' Ratio of the element scale to the parent roof scale; both come from RoofElemente, so it
        ''' must be set.
        ''' </summary>
        Public ReadOnly Property Skalierungsfaktor() As Single
            Get
                Return RoofElemente.ScaleFactor / RoofElemente.parentRoof.ScaleFactor
            End Get
        End Property

        Public Property nachLinksVerlaengertePvms() As System.Collections.Generic.List(Of Galnelio.Dachzeichnung.Controls.PVModul) Implements Galnelio.Interface.Berechnung.IModulFeld.nachLinksVerlaengertePvms
            Get
                If m_nachLinksVerlaengertePvms Is Nothing Then
                    m_nachLinksVerlaengertePvms = New System.Collections.Generic.List(Of Galnelio.Dachzeichnung.Controls.PVModul)
                End If
                Return m_nachLinksVerlaengertePvms
            End Get
            Set(ByVal value As System.Collections.Generic.List(Of Galnelio.Dachzeichnung.Controls.PVModul))
                m_nachLinksVerlaengertePvms = value
            End Set
        End Property

        Public Property nachRechtsVerlaengertePvms() As System.Collections.Generic.List(Of Galnelio.Dachzeichnung.Controls.PVModul) Implements Galnelio.Interface.Berechnung.IModulFeld.nachRechtsVerlaengertePvms
            Get
                If m_nachRechtsVerlaengertePvms Is Nothing Then
                    m_nachRechtsVerlaengertePvms = New System.Collections.Generic.List(Of Galnelio.Dachzeichnung.Controls.PVModul)
                End If
                Return m_nachRechtsVerlaengertePvms
            End Get
            Set(ByVal value As System.Collections.Generic.List(Of Galnelio.Dachzeichnung.Controls.PVModul))
                m_nachRechtsVerlaengertePvms = value
            End Set
        End Property

        Public Property nachUntenVerlaengertePvms() As System.Collections.Generic.List(Of Galnelio.Dachzeichnung.Controls.PVModul) Implements Galnelio.Interface.Berechnung.IModulFeld.nachUntenVerlaengertePvms
            Get
                If m_nachUntenVerlaengertePvms Is Nothing Then
                    m_nachUntenVerlaengertePvms = New System.Collections.Generic.List(Of Galnelio.Dachzeichnung.Controls.PVModul)
                End If
                Return m_nachUntenVerlaengertePvms
            End Get
            Set(ByVal value As System.Collections.Generic.List(Of Galnelio.Dachzeichnung.Controls.PVModul))
                m_nachUntenVerlaengertePvms = value
            End Set
        End Property

        Public Property nachObenVerlaengertePvms() As System.Collections.Generic.List(Of Galnelio.Dachzeichnung.Controls.PVModul) Implements Galnelio.Interface.Berechnung.IModulFeld.nachObenVerlaengertePvms
            Get
                If m_nachObenVerlaengertePvms Is Nothing Then
                    m_nachObenVerlaengertePvms = New System.Collections.Generic.List(Of Galnelio.Dachzeichnung.Controls.PVModul)
                End If
                Return m_nachObenVerlaengertePvms
            End Get
            Set(ByVal value As System.Collections.Generic.List(Of Galnelio.Dachzeichnung.Controls.PVModul))
                m_nachObenVerlaengertePvms = value
            End Set
        End Property

        Private m_EinrueckungMontageschieneProzent As Double
        ''' <summary>
        ''' Percentage read by subclasses when placing rails; it starts at the 20 percent default
        ''' and is not range-checked here.
        ''' </summary>
        Public Property EinrueckungMontageschieneProzent() As Double Implements Galnelio.Interface.Berechnung.IModulFeld.EinrueckungMontageschieneProzent
            Get
                Return m_EinrueckungMontageschieneProzent
            End Get
            Set(ByVal value As Double)
                m_EinrueckungMontageschieneProzent = value
            End Set
        End Property

        ''' <summary>
        ''' Ein Modulfeld ohne Module, Dach und Daten; die Gestellsysteme geben es als ihr IModulfeld zurück.
        ''' </summary>
        Public Sub New()
            ' Only the indent is initialised; modules, roof elements and drawing data stay empty
            ' or Nothing until assigned.
            Me.EinrueckungMontageschieneProzent = STANDARDEINRUECKUNGMONTAGESCHIENEPROZENT
        End Sub

        ''' <summary>
        ''' Prüft nach dem Verlängern, welche Module nicht auf Schienen liegen. Das Feld selbst kennt
        ''' keine Schienen; die Gestellsysteme mit Schienen prüfen sie hier.
        ''' </summary>
        Protected Overridable Sub fehlerhafteModuleAufVerlaengernPruefen()
        End Sub

        ''' <summary>
        ''' Copies the module references into the field's own list, so later changes to the passed
        ''' list do not affect the field; the list itself must not be Nothing for AddRange.
        ''' </summary>
        Public Sub New(ByVal p_Module As List(Of PVModul), ByVal p_Roofelemente As RoofElemente, ByVal p_DatenZeichnung As DatenDachzeichnung)
            Me.PvModule.AddRange(p_Module)
            Me.RoofElemente = p_Roofelemente
            Me.DatenZeichnung = p_DatenZeichnung
            Me.EinrueckungMontageschieneProzent = STANDARDEINRUECKUNGMONTAGESCHIENEPROZENT
        End Sub

        ''' <summary>
        ''' Decides from the module's permitted extension directions whether it takes part in
        ''' lengthening in the given direction; a Nothing module or any unlisted VerlaengernMoeglich
        ''' value gives False. Example: NACH_RECHTS_UND_UNTEN with Richtung.OBEN gives False.
        ''' </summary>
        Protected Function istModulRelevantZumVerlaengern(ByVal p_pvm As PVModul, ByVal p_VerlaengergungsRichtung As Richtung) As Boolean

            Dim istModulRelevant As Boolean = False
            If p_pvm Is Nothing Then Return istModulRelevant

            Select Case p_pvm.VerlaengernMoeglich
                Case VerlaengerungsMoeglichkeiten.IN_ALLE_RICHTUNGEN
                    istModulRelevant = True
                Case VerlaengerungsMoeglichkeiten.NACH_RECHTS_UND_UNTEN
                    If p_VerlaengergungsRichtung = Richtung.RECHTS OrElse p_VerlaengergungsRichtung = Richtung.UNTEN Then
                        istModulRelevant = True
                    End If
                Case VerlaengerungsMoeglichkeiten.NACH_LINKS_UND_OBEN
                    If p_VerlaengergungsRichtung = Richtung.LINKS OrElse p_VerlaengergungsRichtung = Richtung.OBEN Then
                        istModulRelevant = True
                    End If
            End Select

            Return istModulRelevant
        End Function

        ''' <summary>
        ''' Linear search by ID; returns the first match or Nothing when no module of this field has
        ''' that ID.
        ''' </summary>
        Friend Function getModul(ByVal p_id As Integer) As PVModul
            For Each pvm As PVModul In Me.PvModule
                If pvm.ID = p_id Then
                    Return pvm
                End If
            Next
            Return Nothing
        End Function

        ''' <summary>
        ''' Vertical elements of the given kind whose horizontal extent overlaps the field;
        ''' positions are converted from cm to m to compare with Links_m and Rechts_m. The
        ''' inequalities are strict, so an element ending exactly at the field's left edge is
        ''' excluded.
        ''' </summary>
        Friend Function getVertikaleDk(ByVal p_ArtDK As Galnelio.Typ.Dachkonstruktion) As List(Of Galnelio.Dachzeichnung.Controls.Dachkonstruktion)
            Return Me.RoofElemente.GesamteDachkonstruktionAufDach.FindAll(Function(x) CDbl(x.right_cm / 100) > Me.Links_m AndAlso CDbl(x.left_cm / 100) < Me.Rechts_m AndAlso x.IstVertikal() AndAlso x.ArtDerDachkonstruktion = p_ArtDK)
        End Function

        ''' <summary>
        ''' Horizontal elements whose vertical extent overlaps the field; here the field bounds are
        ''' scaled to cm instead, and touching edges again do not count.
        ''' </summary>
        Friend Function getHorizontaleDk() As List(Of Galnelio.Dachzeichnung.Controls.Dachkonstruktion)
            Return Me.RoofElemente.GesamteDachkonstruktionAufDach.FindAll(Function(x) CDbl(x.Bottom_cm(True)) > Me.Oben_m * 100 AndAlso CDbl(x.top_cm(True)) < Me.Unten_m * 100 AndAlso x.istHorizontal())
        End Function

        ''' <summary>
        ''' Exact floating-point match on left_cm; taking element (0) throws
        ''' ArgumentOutOfRangeException when nothing matches, so callers must pass a position taken
        ''' from an existing element.
        ''' </summary>
        Friend Function getVertikaleDk(ByVal p1 As Double) As Galnelio.Dachzeichnung.Controls.Dachkonstruktion
            Return Me.RoofElemente.GesamteDachkonstruktionAufDach.FindAll(Function(x) CDbl(x.left_cm) = p1)(0)
        End Function

        ''' <summary>
        ''' Same as the overload above but on top_cm(True); the position must match exactly an
        ''' existing element's value.
        ''' </summary>
        Friend Function getHorizontaleDk(ByVal p1 As Double) As Galnelio.Dachzeichnung.Controls.Dachkonstruktion
            Return Me.RoofElemente.GesamteDachkonstruktionAufDach.FindAll(Function(x) CDbl(x.top_cm(True)) = p1)(0)
        End Function

        ''' <summary>
        ''' Finds the element of the given kind nearest to a position on one side of it, using
        ''' left_cm for vertical references and top_cm(True) for horizontal ones. Example: position
        ''' 250 with elements at 100, 200, 300, 400 gives 200 when searching smaller and 300
        ''' otherwise. An element exactly at the position is never chosen, and Nothing comes back
        ''' when none lies on that side.
        ''' </summary>
        Protected Function getDachkonstruktionLautPos( _
                ByVal p_pos_cm As Single, _
                ByVal p_naechstKleinerer As Boolean, _
                ByVal p_AusrichtungRefDkVertikal As Boolean, _
                ByVal p_DkTypRefDk As Galnelio.Typ.Dachkonstruktion) As Galnelio.Dachzeichnung.Controls.Dachkonstruktion

            Dim result As Galnelio.Dachzeichnung.Controls.Dachkonstruktion = Nothing

            If p_AusrichtungRefDkVertikal Then

                ' Keeps the smallest positive distance; the strict "<" means that of two equally
                ' near elements the one listed first wins.
                If p_naechstKleinerer Then
                    Dim pos_diff As Single = Single.MaxValue
                    For Each dk As Galnelio.Dachzeichnung.Controls.Dachkonstruktion In Me.RoofElemente.GesamteDachkonstruktionAufDach
                        If dk.ArtDerDachkonstruktion <> p_DkTypRefDk Then Continue For
                        If Not (dk.left_cm < p_pos_cm) Then Continue For
                        If Not (p_pos_cm - dk.left_cm < pos_diff) Then Continue For
                        pos_diff = p_pos_cm - dk.left_cm
                        result = dk
                    Next
                Else
                    ' Distances on this side are negative, so the largest one (closest to zero)
                    ' marks the nearest larger element: -50 beats -150.
                    Dim posDiffmin As Single = Single.MinValue
                    For Each dk As Galnelio.Dachzeichnung.Controls.Dachkonstruktion In Me.RoofElemente.GesamteDachkonstruktionAufDach
                        If dk.ArtDerDachkonstruktion <> p_DkTypRefDk Then Continue For
                        If Not (dk.left_cm > p_pos_cm) Then Continue For
                        If Not (p_pos_cm - dk.left_cm > posDiffmin) Then Continue For
                        posDiffmin = p_pos_cm - dk.left_cm
                        result = dk
                    Next
                End If

            Else

                If p_naechstKleinerer Then
                    Dim pos_diff As Single = Single.MaxValue
                    For Each dk As Galnelio.Dachzeichnung.Controls.Dachkonstruktion In Me.RoofElemente.GesamteDachkonstruktionAufDach
                        If dk.ArtDerDachkonstruktion <> p_DkTypRefDk Then Continue For
                        If Not (dk.top_cm(True) < p_pos_cm) Then Continue For
                        If Not (p_pos_cm - dk.top_cm(True) < pos_diff) Then Continue For
                        pos_diff = p_pos_cm - dk.top_cm(True)
                        result = dk
                    Next
                Else
                    Dim posDiffmin As Single = Single.MinValue
                    For Each dk As Galnelio.Dachzeichnung.Controls.Dachkonstruktion In Me.RoofElemente.GesamteDachkonstruktionAufDach
                        If dk.ArtDerDachkonstruktion <> p_DkTypRefDk Then Continue For
                        If Not (dk.top_cm(True) > p_pos_cm) Then Continue For
                        If Not (p_pos_cm - dk.top_cm(True) > posDiffmin) Then Continue For
                        posDiffmin = p_pos_cm - dk.top_cm(True)
                        result = dk
                    Next
                End If

            End If

            Return result
        End Function

        ''' <summary>
        ''' Collects, in ascending top order, every row whose UntereKanten is set.
        ''' </summary>
        Private Function getListeUntereReihen_mm() As List(Of ModulReihe)
            Dim maxreihenList As New List(Of ModulReihe)
            For Each criteria As Double In ModulReihenVonOben.Keys
                For Each untereReihe As ModulReihe In ModulReihenVonOben(criteria)
                    If Not untereReihe.UntereKanten Is Nothing Then maxreihenList.Add(untereReihe)
                Next
            Next
            Return maxreihenList
        End Function

        ''' <summary>
        ''' A column starts at each module without an upper neighbour exactly in line; columns are
        ''' grouped by their left edge in mm, and several columns with the same left edge share one
        ''' list.
        ''' </summary>
        Protected Overridable Function getModulSpaltenVonLinks() As SortedDictionary(Of Double, List(Of ModulSpalte))
            Dim modulSpalten As New SortedDictionary(Of Double, List(Of ModulSpalte))
            Dim obereModule As New List(Of PVModul)
            For Each pvm As PVModul In Me.PvModule
                If Not pvm.LiegtObererNachbarExaktInDerFlucht Then obereModule.Add(pvm)
            Next
            For Each pvm As PVModul In obereModule
                Dim modulspalte As New ModulSpalte(pvm)
                If Not modulSpalten.ContainsKey(modulspalte.X_Links_mm) Then modulSpalten.Add(modulspalte.X_Links_mm, New List(Of ModulSpalte))
                modulSpalten(modulspalte.X_Links_mm).Add(modulspalte)
            Next
            Return modulSpalten
        End Function

        ''' <summary>
        ''' Mirror of the column logic: a row starts at each module without a left neighbour exactly
        ''' in line and is keyed by its top in mm, so the dictionary iterates rows from top to
        ''' bottom.
        ''' </summary>
        Protected Overridable Function getModulReihenVonOben() As SortedDictionary(Of Double, List(Of ModulReihe))
            Dim modulReihen As New SortedDictionary(Of Double, List(Of ModulReihe))
            Dim linkeModule As New List(Of PVModul)
            For Each pvm As PVModul In Me.PvModule
                If Not pvm.LiegtLinkerNachbarExaktInDerFlucht Then linkeModule.Add(pvm)
            Next
            For Each pvm As PVModul In linkeModule
                Dim modulreihe As New ModulReihe(pvm)
                If Not modulReihen.ContainsKey(modulreihe.Y_Oben_mm) Then modulReihen.Add(modulreihe.Y_Oben_mm, New List(Of ModulReihe))
                modulReihen(modulreihe.Y_Oben_mm).Add(modulreihe)
            Next
            Return modulReihen
        End Function

        ''' <summary>
        ''' Adds each row's area plus the strip between it and the next row position, so gaps inside
        ''' the field count as generator area. Example: row at 0 mm, 1700 mm high, 5000 mm long,
        ''' next row at 1720 mm gives a 0.02 m gap and adds 0.1 m². The last row position has no
        ''' successor and gets no gap; the sum is rounded to three decimals.
        ''' </summary>
        Private Function getGeneratorFlaeche_m2() As Double
            Dim generatorflaeche_m2 As Double = 0
            Dim listTopPositionen As New List(Of Double)
            listTopPositionen.AddRange(Me.ModulReihenVonOben.Keys)
            For indexReihe As Integer = 0 To listTopPositionen.Count - 1
                Dim reihePos_mm As Double = 0
                Dim naechsteReihePos_mm As Double = 0
                Dim reihenAbstand_m As Double = 0
                reihePos_mm = listTopPositionen(indexReihe)
                If indexReihe <> listTopPositionen.Count - 1 Then
                    naechsteReihePos_mm = listTopPositionen(indexReihe + 1)
                    reihenAbstand_m = (naechsteReihePos_mm - reihePos_mm) / 1000
                End If
                ' All rows sharing this top key use the same distance to the next key, even if
                ' they lie in different parts of the field.
                For Each aktuelleReihe As ModulReihe In Me.ModulReihenVonOben(reihePos_mm)
                    Dim spalt_m As Double = reihenAbstand_m - aktuelleReihe.Hoehe_mm / 1000
                    ' Without this, the last row would subtract its own height, since
                    ' reihenAbstand_m stays 0 there.
                    If reihenAbstand_m = 0 Then
                        spalt_m = 0
                    End If
                    generatorflaeche_m2 += aktuelleReihe.Flache_qm
                    generatorflaeche_m2 += spalt_m * (aktuelleReihe.Laenge_mm / 1000)
                Next
            Next
            Return Math.Round(generatorflaeche_m2, 3)
        End Function

        ''' <summary>
        ''' Built fresh on each call from the roof element's inner width and height in mm plus the
        ''' parent roof's height and pitch.
        ''' </summary>
        Private Function geteinteilung() As Galnelio.Statik.ZoneEinteilung
            Dim breiteInnen As Double = Me.RoofElemente.Roofright_mm - Me.RoofElemente.RoofLeft_mm
            Dim hoeheInnen As Double = Me.RoofElemente.RoofBottom_mm - Me.RoofElemente.RoofTop_mm
            Dim zoneneinteilung As New Galnelio.Statik.ZoneEinteilung(breiteInnen, hoeheInnen, Me.UserRoofComplete.Hoehe_mm, Me.UserRoofComplete.DachNeigung_grad)
            Return zoneneinteilung
        End Function

        ''' <summary>
        ''' Converts the zone layout's inner width from mm to m.
        ''' </summary>
        Protected Function getBreiteRandbereichVertikal_m() As Double
            Return Me.geteinteilung().BreiteInnen_mm / 1000
        End Function

        Protected Function getHoeheRandbereichHorizontal_m() As Double
            Return Me.geteinteilung().HoeheInnen_mm / 1000
        End Function

        ''' <summary>
        ''' Wraps the rail rectangle in a path and region so the roof element can intersect it with
        ''' the given region; both are disposed by Using, also on the early Return True.
        ''' </summary>
        Protected Function liegtSchieneOutOfRoof(ByVal p_rectFSchiene As RectangleF, ByVal p_outofroof As Region) As Boolean
            Using gpRect As New GraphicsPath(FillMode.Winding)
                gpRect.AddRectangle(p_rectFSchiene)
                Using regionSchiene As New Region(gpRect)
                    If Me.RoofElemente.IsRegionOnRegion(regionSchiene, p_outofroof) Then Return True
                End Using
            End Using
            Return False
        End Function

        ''' <summary>
        ''' Returns False only when all three hold together: the manufacturer text contains the
        ''' localized special-article marker, the module is frameless and it is thicker than 30 mm.
        ''' </summary>
        Friend Function BerechnungMoeglich(ByVal p_PvModul As Galnelio.Artikel.PVModul) As Boolean
            If p_PvModul.Hersteller.Contains(Localize.Sonderartikel_RU) _
                AndAlso p_PvModul.ModulRahmen = Galnelio.Typ.PVModulrahmen.RAHMENLOS _
                AndAlso p_PvModul.Dicke_mm > 30D Then
                Return False
            End If
            Return True
        End Function

        ''' <summary>
        ''' Selects the points lying along a rail: for a horizontal rail their top must be within 10
        ''' cm of the rail's top and their horizontal span must overlap it; vertical rails use left
        ''' and vertical span instead. Example: rail top 50, left 100, right 400; a point at top 58
        ''' from 390 to 395 is taken, one starting at 400 is not, as overlap is strict.
        ''' </summary>
        Protected Function getBfpUnterSchiene(ByVal s As Rail, ByVal bfms As List(Of RafterPoint)) As List(Of RafterPoint)
            Dim resultbfm As New List(Of RafterPoint)
            If (s.istHorizontal()) Then
                resultbfm = bfms.FindAll(Function(bfm As RafterPoint) Math.Abs(bfm.Top_cm - s.Top_cm) < 10 AndAlso bfm.Right_cm > s.Left_cm AndAlso bfm.Left_cm < s.Right_cm)
            Else
                resultbfm = bfms.FindAll(Function(bfm As RafterPoint) Math.Abs(bfm.Left_cm - s.Left_cm) < 10 AndAlso bfm.Bottom_cm > s.Top_cm AndAlso bfm.Top_cm < s.Bottom_cm)
            End If
            Return resultbfm
        End Function

        ''' <summary>
        ''' Depth-first flood fill over the left, right, upper and lower neighbour lists, adding
        ''' every module reachable from the start. The Contains check before each recursive call
        ''' stops endless recursion when neighbours refer back to each other. The same list instance
        ''' is extended and returned, so callers can pass an empty list and keep using it; Contains
        ''' is linear, so cost grows roughly with the square of the field size.
        ''' </summary>
        Protected Shared Function erzeugeZusammenhaengendesFeld(ByVal p_PVMdul As PVModul, ByVal p_ZusamemnHaengendeModule As List(Of PVModul)) As List(Of PVModul)
            If Not p_ZusamemnHaengendeModule.Contains(p_PVMdul) Then
                p_ZusamemnHaengendeModule.Add(p_PVMdul)
            End If
            If Not p_PVMdul.LinkeNachbarn Is Nothing AndAlso p_PVMdul.LinkeNachbarn.Count > 0 Then
                For Each linksneben As PVModul In p_PVMdul.LinkeNachbarn
                    If Not p_ZusamemnHaengendeModule.Contains(linksneben) Then
                        p_ZusamemnHaengendeModule.Add(linksneben)
                        p_ZusamemnHaengendeModule = StatischesModulfeld.erzeugeZusammenhaengendesFeld(linksneben, p_ZusamemnHaengendeModule)
                    End If
                Next
            End If
            If Not p_PVMdul.RechteNachbarn Is Nothing AndAlso p_PVMdul.RechteNachbarn.Count > 0 Then
                For Each rechtesNebenmodul As PVModul In p_PVMdul.RechteNachbarn
                    If Not p_ZusamemnHaengendeModule.Contains(rechtesNebenmodul) Then
                        p_ZusamemnHaengendeModule.Add(rechtesNebenmodul)
                        p_ZusamemnHaengendeModule = StatischesModulfeld.erzeugeZusammenhaengendesFeld(rechtesNebenmodul, p_ZusamemnHaengendeModule)
                    End If
                Next
            End If
            If Not p_PVMdul.ObereNachbarn Is Nothing AndAlso p_PVMdul.ObereNachbarn.Count > 0 Then
                For Each obererNachbar As PVModul In p_PVMdul.ObereNachbarn
                    If Not p_ZusamemnHaengendeModule.Contains(obererNachbar) Then
                        p_ZusamemnHaengendeModule.Add(obererNachbar)
                        p_ZusamemnHaengendeModule = StatischesModulfeld.erzeugeZusammenhaengendesFeld(obererNachbar, p_ZusamemnHaengendeModule)
                    End If
                Next
            End If
            If Not p_PVMdul.UntereNachbarn Is Nothing AndAlso p_PVMdul.UntereNachbarn.Count > 0 Then
                For Each untererNachbar As PVModul In p_PVMdul.UntereNachbarn
                    If Not p_ZusamemnHaengendeModule.Contains(untererNachbar) Then
                        p_ZusamemnHaengendeModule.Add(untererNachbar)
                        p_ZusamemnHaengendeModule = StatischesModulfeld.erzeugeZusammenhaengendesFeld(untererNachbar, p_ZusamemnHaengendeModule)
                    End If
                Next
            End If
            Return p_ZusamemnHaengendeModule
        End Function

        ''' <summary>
        ''' Returns the modules whose rectangle overlaps the given one in cm; the comparisons are
        ''' inclusive, so a module that only touches an edge (left 100 against a right edge of 100)
        ''' is included.
        ''' </summary>
        Protected Shared Function findeModuleZuPosition(ByVal p_PositionsViereck_cm As RectangleF, ByVal p_Module As List(Of PVModul)) As List(Of PVModul)
            Return p_Module.FindAll(Function(m As PVModul) p_PositionsViereck_cm.Top <= m.Bottom_cm AndAlso p_PositionsViereck_cm.Bottom >= m.Top_cm AndAlso p_PositionsViereck_cm.Left <= m.Right_cm AndAlso p_PositionsViereck_cm.Right >= m.Left_cm)
        End Function


#End Region

#Region "Sortierer"

        ''' <summary>
        ''' Orders rails by left edge ascending; equal edges compare as 0, so List.Sort may leave
        ''' such rails in any order.
        ''' </summary>
        Friend Class SchienenSorterVonLinksNachRechts
            Implements IComparer(Of Rail)

            Public Function Compare(ByVal x As Rail, ByVal y As Rail) As Integer Implements IComparer(Of Rail).Compare
                If x.Left_cm = y.Left_cm Then Return 0
                If x.Left_cm < y.Left_cm Then Return -1
                Return 1
            End Function
        End Class

        ''' <summary>
        ''' Same ordering as the rail sorter, applied to roof-construction elements via left_cm.
        ''' </summary>
        Friend Class SparrenSorterVonLinksNachRechts
            Implements IComparer(Of Galnelio.Dachzeichnung.Controls.Dachkonstruktion)

            Public Function Compare(ByVal x As Galnelio.Dachzeichnung.Controls.Dachkonstruktion, ByVal y As Galnelio.Dachzeichnung.Controls.Dachkonstruktion) As Integer Implements IComparer(Of Galnelio.Dachzeichnung.Controls.Dachkonstruktion).Compare
                If x.left_cm = y.left_cm Then Return 0
                If x.left_cm < y.left_cm Then Return -1
                Return 1
            End Function
        End Class

        ''' <summary>
        ''' Orders rails by top edge, topmost first, as y grows downwards.
        ''' </summary>
        Friend Class SchienenSorterVonObenNachUnten
            Implements IComparer(Of Rail)

            Public Function Compare(ByVal x As Rail, ByVal y As Rail) As Integer Implements IComparer(Of Rail).Compare
                If x.Top_cm = y.Top_cm Then Return 0
                If x.Top_cm < y.Top_cm Then Return -1
                Return 1
            End Function
        End Class

        ''' <summary>
        ''' Orders points by top edge, topmost first; equal tops compare as 0.
        ''' </summary>
        Friend Class BFMSorterVonObenNachUnten
            Implements IComparer(Of RafterPoint)

            Public Function Compare(ByVal x As RafterPoint, ByVal y As RafterPoint) As Integer Implements IComparer(Of RafterPoint).Compare
                If x.Top_cm = y.Top_cm Then Return 0
                If x.Top_cm < y.Top_cm Then Return -1
                Return 1
            End Function
        End Class

        ''' <summary>
        ''' Orders rows by their left edge in mm, for rows that share one top position in
        ''' ModulReihenVonOben.
        ''' </summary>
        Friend Class ModulreihenVonLinksNachRechts
            Implements IComparer(Of ModulReihe)

            Public Function Compare(ByVal x As ModulReihe, ByVal y As ModulReihe) As Integer Implements IComparer(Of ModulReihe).Compare
                If x.X_Links_mm = y.X_Links_mm Then Return 0
                If x.X_Links_mm < y.X_Links_mm Then Return -1
                Return 1
            End Function
        End Class

#End Region

    End Class

End Namespace
