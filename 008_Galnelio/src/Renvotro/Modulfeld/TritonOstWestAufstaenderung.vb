' Models a module field for an east-west mounting frame. It keeps the field's rails, derives lists
' from its modules and generator units, and passes its rails and part counts on to the roof
' elements. Rails sit in a lazily created list. setzeGestellsystemInModulfeld appends to that
' list, so setzeGestellsystem has to clear it before a new run. Frame settings come from
' DatenZeichnung.Gestellsystem and feed the support count and a set of cached wind load
' calculators. Generator units are grouped into columns keyed by left edge and rows keyed by top
' edge, each in ascending key order.
Imports Galnelio.Dachzeichnung
Imports Galnelio.Dachzeichnung.Controls
Imports Galnelio.Typ
Imports Renvotro.Gestellsystem

Namespace Renvotro.Modulfeld
    Partial Public Class TritonOstWestAufstaenderung
        Inherits PVscout.Gestellsystem.StatischesModulfeld

        ''' <summary>
        ''' Backing field for Schienen; it stays Nothing until the getter first runs and creates an
        ''' empty list.
        ''' </summary>
        Private m_Schienen As List(Of Rail)

        Public Sub New()
            MyBase.New()
        End Sub

        Protected Sub New(ByVal p_Module As List(Of PVModul), ByVal p_Roofelemente As RoofElemente, ByVal p_DatenZeichnung As PVscout.Dachzeichnung.DatenDachzeichnung)
            MyBase.New(p_Module, p_Roofelemente, p_DatenZeichnung)
        End Sub

        ''' <summary>
        ''' The getter never returns Nothing. If the setter assigns Nothing, the next Get creates a
        ''' fresh empty list. Callers get the field's own list, so AddRange or Clear on the result
        ''' changes this field's rails.
        ''' </summary>
        Public Property Schienen() As List(Of Rail)
            Get
                If m_Schienen Is Nothing Then
                    m_Schienen = New List(Of Rail)
                End If
                Return m_Schienen
            End Get
            Set(ByVal value As List(Of Rail))
                m_Schienen = value
            End Set
        End Property

        ''' <summary>
        ''' Builds a new list on every call that holds only the rails whose ArtDerSchiene is
        ''' Untergrund, in Schienen order. Changing the returned list leaves Schienen untouched, and
        ''' the result is empty when no ground rails exist.
        ''' </summary>
        Public ReadOnly Property GrundSchienen() As List(Of Rail)
            Get
                Dim liste As New List(Of Rail)
                For Each schiene As Rail In Schienen
                    If schiene.ArtDerSchiene = enumArtDerSchiene.Untergrund Then
                        liste.Add(schiene)
                    End If
                Next
                Return liste
            End Get
        End Property

        ''' <summary>
        ''' Collects each module's generator unit once, in order of first appearance in PvModule.
        ''' Duplicates are detected with List.Contains, which uses the element's equality. Modules
        ''' on units A, A, B give the list [A, B].
        ''' </summary>
        Public ReadOnly Property PVGeneratorEinheiten() As List(Of IGeneratorEinheit)
            Get
                Dim liste As New List(Of IGeneratorEinheit)
                For Each modul As PVModul In PvModule
                    If Not liste.Contains(modul.PvGeneratorEinheit) Then
                        liste.Add(modul.PvGeneratorEinheit)
                    End If
                Next
                Return liste
            End Get
        End Property

        ''' <summary>
        ''' Das Gestellsystem dieser Aufstaenderung.
        ''' </summary>
        Public ReadOnly Property Gestellsystem() As Renvotro.Gestellsystem.TritonOstWestAufstaenderung
            Get
                ' DirectCast throws InvalidCastException when the drawing's frame system is of
                ' another type; a Nothing value passes through as Nothing.
                Return DirectCast(Me.DatenZeichnung.Gestellsystem, Renvotro.Gestellsystem.TritonOstWestAufstaenderung)
            End Get
        End Property

        ''' <summary>
        ''' Counts supports on ground rails only. The VB property name itself serves as the
        ''' accumulator, so it is reset to 0 each time the getter runs.
        ''' </summary>
        Private ReadOnly Property AnzahlStuetzen() As Integer
            Get
                Dim AnzahlStuetzenPrSchiene As Integer
                AnzahlStuetzen = 0
                Dim AbstandMitte As Single = CSng(Gestellsystem.StockbreiteF_mm(False))
                For Each schiene As Rail In GrundSchienen
                    ' A rail of length L holds n supports of width b with gap a between them when
                    ' n*b + (n-1)*a <= L, so n = Floor((L + a) / (b + a)). The rail length is
                    ' converted to millimetres, the gap comes from StockbreiteF_mm(False) and the width
                    ' from the orientation overload. Example: L = 500, a = 10, b = 90 gives
                    ' Floor(510 / 100) = 5, and 5*90 + 4*10 = 490 fits. A rail shorter than one
                    ' width adds 0.
                    AnzahlStuetzenPrSchiene = CInt(Math.Floor((schiene.Laenge_m * 1000 + AbstandMitte) / (Gestellsystem.StockbreiteF_mm(Generatoreinheit.Ausrichtung, False) + AbstandMitte)))
                    AnzahlStuetzen += AnzahlStuetzenPrSchiene
                Next
                Return AnzahlStuetzen
            End Get
        End Property

        ''' <summary>
        ''' Each generator unit with no upper neighbour starts a column, and a
        ''' GeneratorEinheitSpalte is built from it. Columns are grouped by X_Links_mm.
        ''' SortedDictionary iterates keys in ascending order, so the columns come out from smallest
        ''' left edge upward. Columns whose Double left edges are exactly equal share one list.
        ''' </summary>
        Protected ReadOnly Property ZusammenhaengendePvGeneratorEinheitenVonLinks As SortedDictionary(Of Double, List(Of GeneratorEinheitSpalte))
            Get
                Dim liste As New SortedDictionary(Of Double, List(Of GeneratorEinheitSpalte))
                Dim ganzeObereNachbarn As New List(Of GeneratorEinheitControl)
                ' For Each converts every IGeneratorEinheit to GeneratorEinheitControl, so every
                ' unit must be of that type or the loop throws InvalidCastException.
                For Each ganzeObererNachbar As GeneratorEinheitControl In PVGeneratorEinheiten
                    If Not ganzeObererNachbar.hatOberenNachbar Then
                        ganzeObereNachbarn.Add(ganzeObererNachbar)
                    End If
                Next
                For Each ganzerOberenNachbar As GeneratorEinheitControl In ganzeObereNachbarn
                    Dim gesamteSpalte As New GeneratorEinheitSpalte(ganzerOberenNachbar)
                    If Not liste.ContainsKey(gesamteSpalte.X_Links_mm) Then
                        liste.Add(gesamteSpalte.X_Links_mm, New List(Of GeneratorEinheitSpalte))
                    End If
                    liste.Item(gesamteSpalte.X_Links_mm).Add(gesamteSpalte)
                Next
                Return liste
            End Get
        End Property

        ''' <summary>
        ''' Mirrors the column grouping. Units with no left neighbour start a GeneratorEinheitReihe,
        ''' and rows are grouped by Y_Oben_mm in ascending key order. The loop below has the same
        ''' requirement that every unit be a GeneratorEinheitControl.
        ''' </summary>
        Protected ReadOnly Property ZusammenhaengendePvGeneratorEinheitenReihenVonOben As SortedDictionary(Of Double, List(Of GeneratorEinheitReihe))
            Get
                Dim liste As New SortedDictionary(Of Double, List(Of GeneratorEinheitReihe))
                Dim ganzeLinkeNachbarn As New List(Of IGeneratorEinheit)
                For Each ganzeLinkerNachbar As GeneratorEinheitControl In PVGeneratorEinheiten
                    If Not ganzeLinkerNachbar.hatLinkenNachbar Then
                        ganzeLinkeNachbarn.Add(ganzeLinkerNachbar)
                    End If
                Next
                For Each ganzerLinkerNachbar As GeneratorEinheitControl In ganzeLinkeNachbarn
                    Dim gesamteReihe As New GeneratorEinheitReihe(ganzerLinkerNachbar)
                    If Not liste.ContainsKey(gesamteReihe.Y_Oben_mm) Then
                        liste.Add(gesamteReihe.Y_Oben_mm, New List(Of GeneratorEinheitReihe))
                    End If
                    liste.Item(gesamteReihe.Y_Oben_mm).Add(gesamteReihe)
                Next
                Return liste
            End Get
        End Property

        ''' <summary>
        ''' Returns the global g_projekt, so every instance sees the same project object.
        ''' </summary>
        Private ReadOnly Property Projekt() As Projekt
            Get
                Return g_projekt
            End Get
        End Property
#Region "Windlastberechnungen"

        ''' <summary>
        ''' Each wind load calculator in this region is created on first access and then cached for
        ''' the life of this object. Frame settings changed after that first access are not seen by
        ''' the cached instance. All of them get the frame project, Nothing, the wind zone as
        ''' Integer, the building height, ModulFlaecheL / 1000 + VorderkanteL (e.g. 1200 and 0.3
        ''' give 1.5), the wind area and the permanent load.
        ''' </summary>
        Private m_DIN_EN1991_1_4_DE As Gestellsystem.WindlastBerechnungen.DIN_EN1991_1_4_DE = Nothing
        Private ReadOnly Property DIN_EN1991_1_4_DE() As Gestellsystem.WindlastBerechnungen.DIN_EN1991_1_4_DE
            Get
                If m_DIN_EN1991_1_4_DE Is Nothing Then
                    m_DIN_EN1991_1_4_DE = New Gestellsystem.WindlastBerechnungen.DIN_EN1991_1_4_DE(Gestellsystem.GestellProjekt, Nothing, CType(Gestellsystem.Windzone, Integer), Gestellsystem.Gebäudehöhe, CDbl(Gestellsystem.ModulFlaecheL / 1000) + Gestellsystem.VorderkanteL, Gestellsystem.Windgebiet, Gestellsystem.WindlastFaktor, Gestellsystem.StaendigeLast)
                End If
                Return m_DIN_EN1991_1_4_DE
            End Get
        End Property

        Private m_OENORM_EN_1991_1_4_A As Gestellsystem.WindlastBerechnungen.OENORM_EN_1991_1_4_A = Nothing
        Private ReadOnly Property OENORM_EN_1991_1_4_A() As Gestellsystem.WindlastBerechnungen.OENORM_EN_1991_1_4_A
            Get
                If m_OENORM_EN_1991_1_4_A Is Nothing Then
                    ' Unlike the DIN variant, this one also receives Gebäudeart converted to
                    ' String, placed before StaendigeLast.
                    m_OENORM_EN_1991_1_4_A = New Gestellsystem.WindlastBerechnungen.OENORM_EN_1991_1_4_A(Gestellsystem.GestellProjekt, Nothing, CType(Gestellsystem.Windzone, Integer), Gestellsystem.Gebäudehöhe, CDbl(Gestellsystem.ModulFlaecheL / 1000) + Gestellsystem.VorderkanteL, Gestellsystem.Windgebiet, Gestellsystem.WindlastFaktor, CType(Gestellsystem.Gebäudeart, String), Gestellsystem.StaendigeLast)
                End If
                Return m_OENORM_EN_1991_1_4_A
            End Get
        End Property

        Private m_SIA_261_CH As Gestellsystem.WindlastBerechnungen.SIA_261_CH = Nothing
        Private ReadOnly Property SIA_261_CH() As Gestellsystem.WindlastBerechnungen.SIA_261_CH
            Get
                If m_SIA_261_CH Is Nothing Then
                    ' This variant is constructed without WindlastFaktor.
                    m_SIA_261_CH = New Gestellsystem.WindlastBerechnungen.SIA_261_CH(Gestellsystem.GestellProjekt, Nothing, CType(Gestellsystem.Windzone, Integer), Gestellsystem.Gebäudehöhe, CDbl(Gestellsystem.ModulFlaecheL / 1000) + Gestellsystem.VorderkanteL, Gestellsystem.Windgebiet, Gestellsystem.StaendigeLast)
                End If
                Return m_SIA_261_CH
            End Get
        End Property

        Private m_PN_EN_1991_1_4_PL As Gestellsystem.WindlastBerechnungen.PN_EN_1991_1_4_PL = Nothing
        Private ReadOnly Property PN_EN_1991_1_4_PL() As Gestellsystem.WindlastBerechnungen.PN_EN_1991_1_4_PL
            Get
                If m_PN_EN_1991_1_4_PL Is Nothing Then
                    m_PN_EN_1991_1_4_PL = New Gestellsystem.WindlastBerechnungen.PN_EN_1991_1_4_PL(Gestellsystem.GestellProjekt, Nothing, CType(Gestellsystem.Windzone, Integer), Gestellsystem.Gebäudehöhe, CDbl(Gestellsystem.ModulFlaecheL / 1000) + Gestellsystem.VorderkanteL, Gestellsystem.Windgebiet, Gestellsystem.WindlastFaktor, Gestellsystem.StaendigeLast)
                End If
                Return m_PN_EN_1991_1_4_PL
            End Get
        End Property

        Private m_DS_EN_1991_1_4_DK As Gestellsystem.WindlastBerechnungen.DS_EN_1991_1_4_DK = Nothing
        Private ReadOnly Property DS_EN_1991_1_4_DK() As Gestellsystem.WindlastBerechnungen.DS_EN_1991_1_4_DK
            Get
                If m_DS_EN_1991_1_4_DK Is Nothing Then
                    ' This variant additionally receives HinderniseP ahead of StaendigeLast.
                    m_DS_EN_1991_1_4_DK = New Gestellsystem.WindlastBerechnungen.DS_EN_1991_1_4_DK(Gestellsystem.GestellProjekt, Nothing, CType(Gestellsystem.Windzone, Integer), Gestellsystem.Gebäudehöhe, CDbl(Gestellsystem.ModulFlaecheL / 1000) + Gestellsystem.VorderkanteL, Gestellsystem.Windgebiet, Gestellsystem.WindlastFaktor, Gestellsystem.HinderniseP, Gestellsystem.StaendigeLast)
                End If
                Return m_DS_EN_1991_1_4_DK
            End Get
        End Property

        Private m_BS_EN_1991_1_4_GB As Gestellsystem.WindlastBerechnungen.BS_EN_1991_1_4_GB = Nothing
        Private ReadOnly Property BS_EN_1991_1_4_GB() As Gestellsystem.WindlastBerechnungen.BS_EN_1991_1_4_GB
            Get
                If m_BS_EN_1991_1_4_GB Is Nothing Then
                    ' This variant additionally receives TerrainP, DachneigungHauptdachW,
                    ' DachformP, TrauflageF and LastrichtungP between WindlastFaktor and
                    ' StaendigeLast.
                    m_BS_EN_1991_1_4_GB = New Gestellsystem.WindlastBerechnungen.BS_EN_1991_1_4_GB(Gestellsystem.GestellProjekt, Nothing, CType(Gestellsystem.Windzone, Integer), Gestellsystem.Gebäudehöhe, CDbl(Gestellsystem.ModulFlaecheL / 1000) + Gestellsystem.VorderkanteL, Gestellsystem.Windgebiet, Gestellsystem.WindlastFaktor, Gestellsystem.TerrainP, Gestellsystem.DachneigungHauptdachW, Gestellsystem.DachformP, Gestellsystem.TrauflageF, Gestellsystem.LastrichtungP, Gestellsystem.StaendigeLast)
                End If
                Return m_BS_EN_1991_1_4_GB
            End Get
        End Property
#End Region

        Private MatrixDerModule As Dictionary(Of KeyMatrix, List(Of PVModul))
        Private SchluesselSpalteL As List(Of Integer) = New List(Of Integer)(New Integer() {1, 4, 8, 20, 40, 160})

#Region "öffentliche Funktionen und Subs"

        Protected Overrides Sub fehlerhafteModuleAufVerlaengernPruefen()

        End Sub

        Protected Overrides Function getHakenProQmTheoretisch() As Double

        End Function

        Public Overrides Sub schienenVerlaengern(ByVal p_Modul As Controls.PVModul, ByVal p_Richtung As Galnelio.Typ.Richtung)

        End Sub

        ''' <summary>
        ''' setzt das logische Gestellsystem der Aufstaenderung zusammen.
        ''' </summary>
        Public Overrides Sub setzeGestellsystem()
            ' Clearing comes first because setzeGestellsystemInModulfeld appends with AddRange.
            ' Without it, rails from an earlier run would remain next to the new ones. The three
            ' calculation steps then run in this fixed order.
            Schienen.Clear()
            SollMittelPfettenAbstandAusrechnen()
            schienenBefestigungAusrechnen()
            windFaktorBestimmen()
        End Sub

        Public Overrides Sub setzeGestellsystemInModulfeld(ByVal p_schienen As System.Collections.Generic.List(Of Galnelio.Dachzeichnung.Controls.Rail), ByVal p_bfm As System.Collections.Generic.List(Of Galnelio.Dachzeichnung.Controls.RafterPoint))
            ' Appends rather than replaces, relying on setzeGestellsystem having cleared the list.
            ' A Nothing p_schienen makes AddRange throw ArgumentNullException.
            Schienen.AddRange(p_schienen)
        End Sub


        Public Overrides Sub setzeGestellsystemInRoofelemente(ByRef r_roofElemente As Galnelio.Dachzeichnung.RoofElemente, ByRef r_bedarfsListe As Galnelio.Dachzeichnung.BedarfsListe.BedarfsListe)
            ' The roof elements and the bedarfs list are modified in place through the passed
            ' references. This field's rails are appended to whatever ListeSchienen already holds.
            r_roofElemente.ListeSchienen.AddRange(Schienen)
            ' The demand list is raised twice from the module count and once from the frame
            ' system. With 10 modules, the two count calls pass 10 and then 20.
            r_bedarfsListe.erhöheUm(PvModule.Count)
            r_bedarfsListe.erhöheUm(PvModule.Count * 2)
            r_bedarfsListe.erhöheUm(Gestellsystem)
            ' Matches each of this field's modules to the roof's modules by ID and copies
            ' Modulbefestigung onto the matching roof module. Exit For stops the inner search at
            ' the first match, so a later roof module with the same ID is not updated. The work
            ' grows with the product of both list sizes.
            For Each modul As PVModul In PvModule
                For Each rModul As Controls.PVModul In r_roofElemente.ListePVModule
                    If modul.ID = rModul.ID Then
                        rModul.Modulbefestigung = modul.Modulbefestigung
                        rModul = modul
                        Exit For
                    End If
                Next
            Next
        End Sub

        ''' <summary>
        ''' Reduces the given modules to their distinct generator units and delegates to the
        ''' overload that takes units. Only the Quer spacings and the roof are passed on to it.
        ''' </summary>
        Public Overrides Function erzeugeZusammenGefassteModulFelder(ByVal p_ListeModule As System.Collections.Generic.ICollection(Of Galnelio.Dachzeichnung.Controls.PVModul), ByVal p_HochkantAbstandHorizontal_mm As Double, ByVal p_HochkantAbstandVertikal_mm As Double, ByVal p_QuerAbstandHorizontal_mm As Double, ByVal p_QuerAbstandVertikal_mm As Double, ByRef r_Dach As Galnelio.Dachzeichnung.UserRoofComplete, ByVal p_EinrueckungMontageschieneProzent As Double) As System.Collections.Generic.ICollection(Of IModulFeld)
            'Modulreihen nur wenn Module im Quer Modus sind.
            Dim liste As New List(Of PVModul)
            Dim ListeGeneratorEinheiten As List(Of GeneratorEinheitControl)
            For Each modul As PVModul In p_ListeModule
                If Not modul.Hochkant Then liste.Add(modul)
            Next
            ListeGeneratorEinheiten = New List(Of GeneratorEinheitControl)
            ' Units are gathered from every module in p_ListeModule, each once, in order of first
            ' appearance.
            For Each modul As PVModul In p_ListeModule
                If Not ListeGeneratorEinheiten.Contains(modul.PvGeneratorEinheit) Then ListeGeneratorEinheiten.Add(modul.PvGeneratorEinheit)
            Next
            ' If substitutes an empty list when the overload returns Nothing. The result is copied
            ' into a new List, so callers never receive Nothing.
            Dim ListeModulfelder As New List(Of IModulFeld)(If(erzeugeZusammenGefassteModulFelder(ListeGeneratorEinheiten, p_QuerAbstandHorizontal_mm, p_QuerAbstandVertikal_mm, r_Dach), New List(Of IModulFeld)))
            Return ListeModulfelder
        End Function
#End Region

    End Class
End Namespace
