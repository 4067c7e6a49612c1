' Lays out a single-layer clamp mounting system for one connected field of PV modules: two rails
' per module row or column, fixing points where the rails cross the roof members, and clamp and
' fixing counts for the demand list. setzeGestellsystem drives the layout. It clears the rail and
' fixing-point lists, builds rails through setzeSchienen, and then lets the shared
' GestellsystemFunktionen helpers place and select fixing points before the cantilever and
' extension checks flag faulty modules. schienenVerlaengern later stretches rails at a field edge
' towards the next roof member and rebuilds the fixing points in the same lists. Rail building,
' fixing-point search, overhang correction and middle-clamp counting all branch on
' DachKonstruktionenAusrichtungVertikal. Fields are created by the shared
' erzeugeZusammenGefassteModulFelder, which links modules to their neighbours across gaps and
' groups the connected ones.
Imports PVscout
Imports PVscout.Gestellsystem
Imports PVscout.Gestellsystem.RALLATIX
Imports Galnelio.Dachzeichnung.Data
Imports Galnelio.Interface.Zeichnung
Imports Galnelio.Statik
Imports Galnelio.Helper
Imports PVscout.Gestellsystem.GestellsystemFunktionen
Imports Galnelio.Dachzeichnung
Imports Galnelio.Dachzeichnung.Controls
Imports PVscout.Dachzeichnung


Namespace RALLATIX.Modulfeld
Partial Public Class KlemmenEinlagig
    Inherits StatischesModulfeld

    ''' <summary>
    ''' Backing store for Schienen; the property getter creates it lazily, so callers never see
    ''' Nothing, and the setter replaces it wholesale.
    ''' </summary>
    Private m_Schienen As List(Of Galnelio.Dachzeichnung.Controls.Rail)
    ''' <summary>
    ''' Backing store for BefestigungsPunkte, created lazily by its property getter in the same way
    ''' as the rail list.
    ''' </summary>
    Private m_BefestigungsPunkte As List(Of Galnelio.Dachzeichnung.Controls.RafterPoint)

#Region "Properties"

    ''' <summary>
    ''' Rebuilds the rack from scratch; both lists are cleared first so that repeated calls don't
    ''' stack rails or points. Rails are built even when BerechnungMoeglich fails, but fixing points
    ''' and checks run only when a calculation is possible. With no roof members there is nothing to
    ''' fix the rails to, so every module is marked faulty instead.
    ''' </summary>
    Public Overrides Sub setzeGestellsystem()
        Schienen.Clear()
        BefestigungsPunkte.Clear()
        Me.setzeSchienen()

        If BerechnungMoeglich(Gestellsystem.Modul) Then
            If DachKonstruktionen.Count > 0 Then
                ' Places fixing points where rails cross the members of DachKonstruktionen; the
                ' vertical flag and the member width tell the helper which axis to intersect.
                ' These points must exist before the selection step below.
                GestellsystemFunktionen.setzeBefestigungspunkteDkKreuzungsPunkt(BefestigungsPunkte, Schienen, DachKonstruktionen, RoofElemente, DachKonstruktionenAusrichtungVertikal, DatenZeichnung.BreiteDachkonstruktion_cm)
                ' Chooses which crossing points are used, driven by member spacing, theoretical
                ' hooks per m², the maximum fixing spacing for the current module orientation,
                ' generator area and edge-zone sizes.
                GestellsystemFunktionen.selectiereBefestigungspunkte(BefestigungsPunkte, Schienen, DachKonstruktionen, RoofElemente, AbstandDK_cm, HakenProQm, Gestellsystem.MaximalerBefestigungsMittelabstandErsteDimension_m(ModulausrichtungHochkant), GeneratorFlaeche_m2, getBreiteRandbereichVertikal_m, getHoeheRandbereichHorizontal_m, False, True, False)

                ' The cantilever check runs after selection because it is handed the final rails
                ' and fixing points.
                Me.kragArmPruefen()
                Me.fehlerhafteModuleAufVerlaengernPruefen()
            Else
                For Each pvm As Galnelio.Dachzeichnung.Controls.PVModul In PvModule
                    pvm.HasError = True
                Next
            End If
        End If
    End Sub


    ''' <summary>
    ''' Copies this field's rails and fixing points into the shared roof element lists and adds its
    ''' clamp and fixing counts to the demand list's running totals; calling it twice for one field
    ''' counts everything twice.
    ''' </summary>
    Public Overrides Sub setzeGestellsystemInRoofelemente(ByRef r_roofElemente As RoofElemente, ByRef r_bedarfsListe As Galnelio.Dachzeichnung.BedarfsListe.BedarfsListe)
        r_roofElemente.ListeSchienen.AddRange(Schienen)
        r_roofElemente.RafterPoints.AddRange(BefestigungsPunkte)
        r_bedarfsListe.AnzahlEndklemmen_St += Me.anzahlEndklemmen
        r_bedarfsListe.AnzahlMittelklemmen_St += Me.anzahlMittelklemmen
        r_bedarfsListe.AnzahlBefestigungsmittel_St += Me.anzahlBefestigungsmittel
    End Sub

    ''' <summary>
    ''' Parameterless constructor that only delegates to the base class; fields holding modules are
    ''' made through the private constructor by the shared field builder.
    ''' </summary>
    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' Called by the shared field builder so that each field holds one connected group of modules
    ''' together with the roof elements and drawing data.
    ''' </summary>
    Private Sub New(ByVal p_Module As List(Of Galnelio.Dachzeichnung.Controls.PVModul), ByVal p_Roofelemente As RoofElemente, ByVal p_DatenZeichnung As DatenDachzeichnung)
        MyBase.New(p_Module, p_Roofelemente, p_DatenZeichnung)
    End Sub

    ''' <summary>
    ''' Lengthens rails at one edge of the field in p_Richtung. It collects the modules in that
    ''' direction, maps them by ID to this field's own module objects and keeps those relevant for
    ''' extending. It then stretches their rails to the next roof member, clears their error flag,
    ''' and rebuilds the fixing points and the cantilever check on the changed rails.
    ''' </summary>
    Public Overrides Sub schienenVerlaengern(ByVal p_Modul As Galnelio.Dachzeichnung.Controls.PVModul, ByVal p_Richtung As Galnelio.Typ.Richtung)
        Dim listModulKante As List(Of Galnelio.Dachzeichnung.Controls.PVModul)
        Dim listModulProRichtung As List(Of Galnelio.Dachzeichnung.Controls.PVModul)
        Dim listModulRichtung As List(Of Galnelio.Dachzeichnung.Controls.PVModul)

        listModulProRichtung = New List(Of Galnelio.Dachzeichnung.Controls.PVModul)
        listModulKante = New List(Of Galnelio.Dachzeichnung.Controls.PVModul)
        ' Fills the lists passed in; listModulProRichtung supplies the candidate modules for the
        ' loop below.
        RoofElemente.setListenMitModulenGleicherKanteVonRefModulAbhaengigRichtung(p_Modul, p_Richtung, listModulKante, listModulProRichtung)
        listModulRichtung = New List(Of Galnelio.Dachzeichnung.Controls.PVModul)

        For Each pvm As Galnelio.Dachzeichnung.Controls.PVModul In listModulProRichtung
            Dim pvmImFeld As Galnelio.Dachzeichnung.Controls.PVModul

            ' The lookup by ID swaps the roof's module object for the instance held by this field,
            ' so flags and rails are changed on the field's own modules.
            pvmImFeld = CType(Me.getModul(pvm.ID), Galnelio.Dachzeichnung.Controls.PVModul)
            If Me.istModulRelevantZumVerlaengern(pvmImFeld, p_Richtung) Then
                listModulRichtung.Add(pvmImFeld)
            End If
        Next

        ' Rails are stretched before error flags are cleared and before fixing points are rebuilt,
        ' so the new points are found along the lengthened rails.
        UeberkragungKoriegieren(listModulRichtung, p_Richtung)

        For Each pvm As Galnelio.Dachzeichnung.Controls.PVModul In listModulRichtung
            pvm.HasError = False
        Next

        ' Old points were placed along the rails before stretching, so they are dropped rather
        ' than mixed with the new ones.
        BefestigungsPunkte.Clear()
        ' Crossings are searched against RoofElemente.GesamteDachkonstruktionAufDach rather than
        ' DachKonstruktionen, while the selection step that follows still receives
        ' DachKonstruktionen.
        GestellsystemFunktionen.setzeBefestigungspunkteDkKreuzungsPunkt(BefestigungsPunkte, Schienen, RoofElemente.GesamteDachkonstruktionAufDach, RoofElemente, DachKonstruktionenAusrichtungVertikal, DatenZeichnung.BreiteDachkonstruktion_cm)
        GestellsystemFunktionen.selectiereBefestigungspunkte(BefestigungsPunkte, Schienen, DachKonstruktionen, RoofElemente, AbstandDK_cm, HakenProQm, Gestellsystem.MaximalerBefestigungsMittelabstandErsteDimension_m(ModulausrichtungHochkant), GeneratorFlaeche_m2, getBreiteRandbereichVertikal_m, getHoeheRandbereichHorizontal_m, False, True, False)

        Me.kragArmPruefen()
    End Sub

    ''' <summary>
    ''' Looks up theoretical hooks per m² in the hook's statics table from roof pitch, module height
    ''' in metres, wind pressure and ground snow load. The height is Laenge_mm when portrait and
    ''' Breite_mm when landscape, so a 1700 x 1000 mm module laid landscape gives 1.0.
    ''' </summary>
    Protected Overrides Function getHakenProQmTheoretisch() As Double
        Dim dachneigung As Double
        Dim modulhoehe As Double
        Dim windlast As Double
        Dim schneelast As Double

        dachneigung = UserRoofComplete.DachNeigung_grad
        modulhoehe = UserRoofComplete.PVModul.Laenge_mm / 1000
        If Not ModulausrichtungHochkant Then
            modulhoehe = UserRoofComplete.PVModul.Breite_mm / 1000
        End If
        windlast = Gestellsystem.Winddruck_kN_pro_m2
        schneelast = Gestellsystem.SchneelastAmBoden_kN_pro_m2

        ' The cast requires the system's Befestigungsmittel to be an Artikel.Haken; any other type
        ' makes CType throw InvalidCastException.
        Return CType(Gestellsystem.Befestigungsmittel, Artikel.Haken).StatikWerteTabelle.getTabellenwert(dachneigung, modulhoehe, windlast, schneelast)
    End Function

    ''' <summary>
    ''' Skips the check when no rails exist. Otherwise it hands modules, points, rails and all roof
    ''' members to the shared single-layer check, with the end clamp distance converted from metres
    ''' to centimetres (0.02 m becomes 2).
    ''' </summary>
    Protected Overrides Sub fehlerhafteModuleAufVerlaengernPruefen()
        If Schienen.Count = 0 Then
            Return
        End If

        GestellsystemFunktionen.fehlerhafteModuleAufVerlaengernPruefenEinlagig(PvModule, BefestigungsPunkte, Schienen, RoofElemente.GesamteDachkonstruktionAufDach, ModulausrichtungHochkant, DachKonstruktionenAusrichtungVertikal, DachKonstruktionen(0).ArtDerDachkonstruktion, Gestellsystem.SchienenbreiteEindimensional_m, RoofElemente, outofroof, DachKonstruktionenAusrichtungVertikal, Gestellsystem.EndklemmAbstand_m * 100)
    End Sub

    ''' <summary>
    ''' Appends rails and fixing points built elsewhere without clearing, so any existing entries
    ''' stay in the lists.
    ''' </summary>
    Public Overrides Sub setzeGestellsystemInModulfeld(ByVal p_schienen As List(Of Galnelio.Dachzeichnung.Controls.Rail), ByVal p_bfm As List(Of Galnelio.Dachzeichnung.Controls.RafterPoint))
        Schienen.AddRange(p_schienen)
        BefestigungsPunkte.AddRange(p_bfm)
    End Sub

    ''' <summary>
    ''' Never returns Nothing: a Nothing assigned through the setter is replaced by a new empty list
    ''' on the next read.
    ''' </summary>
    Public Property Schienen As List(Of Galnelio.Dachzeichnung.Controls.Rail)
        Get
            If m_Schienen Is Nothing Then
                m_Schienen = New List(Of Galnelio.Dachzeichnung.Controls.Rail)
            End If
            Return m_Schienen
        End Get
        Set(ByVal value As List(Of Galnelio.Dachzeichnung.Controls.Rail))
            m_Schienen = value
        End Set
    End Property

    ''' <summary>
    ''' Follows the same lazy rule as Schienen, so a Nothing set here becomes an empty list on the
    ''' next read.
    ''' </summary>
    Public Property BefestigungsPunkte As List(Of Galnelio.Dachzeichnung.Controls.RafterPoint)
        Get
            If m_BefestigungsPunkte Is Nothing Then
                m_BefestigungsPunkte = New List(Of Galnelio.Dachzeichnung.Controls.RafterPoint)
            End If
            Return m_BefestigungsPunkte
        End Get
        Set(ByVal value As List(Of Galnelio.Dachzeichnung.Controls.RafterPoint))
            m_BefestigungsPunkte = value
        End Set
    End Property

#End Region

#Region "RafterPoints"

    ''' <summary>
    ''' Narrows the drawing's generic system to EinlagigesKlemmsystem; CType throws
    ''' InvalidCastException if the drawing holds another system type.
    ''' </summary>
    Public ReadOnly Property Gestellsystem() As EinlagigesKlemmsystem
        Get
            Return CType(Me.DatenZeichnung.Gestellsystem, EinlagigesKlemmsystem)
        End Get
    End Property

#Region "Dachkonstruktionen"

    ''' <summary>
    ''' Picks the roof members the rails are fixed to: vertical BLECHDACH members when
    ''' HochsickenAnzeigen is set and fixing goes into the roof covering, vertical members on a
    ''' SPARRENDACH, and horizontal members otherwise.
    ''' </summary>
    Public ReadOnly Property DachKonstruktionen As List(Of Galnelio.Dachzeichnung.Controls.Dachkonstruktion)
        Get

            If DatenZeichnung.HochsickenAnzeigen AndAlso DatenZeichnung.BaseGestellsystem.istBefestiungAufDachEindeckung Then

                Return getVertikaleDk(Galnelio.Typ.Dachkonstruktion.BLECHDACH)

            Else
                If DatenZeichnung.DachKonstruktion = Galnelio.Typ.Dachkonstruktion.SPARRENDACH Then

                    Return getVertikaleDk(Galnelio.Typ.Dachkonstruktion.SPARRENDACH)

                Else
                    Return getHorizontaleDk()

                End If
            End If
        End Get
    End Property

    ''' <summary>
    ''' Must stay in step with DachKonstruktionen: it is True in exactly the two cases where that
    ''' property asks for vertical members, so the rail direction matches the members fetched.
    ''' </summary>
    Public ReadOnly Property DachKonstruktionenAusrichtungVertikal As Boolean
        Get
            If DatenZeichnung.HochsickenAnzeigen AndAlso DatenZeichnung.BaseGestellsystem.istBefestiungAufDachEindeckung Then Return True
            If DatenZeichnung.DachKonstruktion = Galnelio.Typ.Dachkonstruktion.SPARRENDACH Then Return True
            Return False
        End Get
    End Property

#End Region

#End Region

    ''' <summary>
    ''' Recomputed by the statics table lookup on every read; nothing is cached.
    ''' </summary>
    Public ReadOnly Property HakenProQm As Double
        Get
            Return Me.getHakenProQmTheoretisch()
        End Get
    End Property


    ''' <summary>
    ''' Builds two rails per module row when members are vertical, or per module column when they
    ''' are horizontal. The rails sit at 20 % and 80 % of the row height or column width, and each
    ''' is as long as the row or column plus one end clamp distance at both ends, centred on it.
    ''' Segments on one line are grouped by coordinate, merged into sections and stretched to cover
    ''' the outermost overlapping roof members, then turned into rails in centimetres.
    ''' </summary>
    Private Sub setzeSchienen()
        If Me.DachKonstruktionenAusrichtungVertikal Then
            Dim liste_y_itteriert As List(Of Double)
            liste_y_itteriert = New List(Of Double)
            liste_y_itteriert.AddRange(Me.ModulReihenVonOben.Keys)
            Dim dictionStrecke As Dictionary(Of Double, List(Of Strecke))
            dictionStrecke = New Dictionary(Of Double, List(Of Strecke))

            For yp As Integer = 0 To liste_y_itteriert.Count - 1
                For Each mr As ModulReihe In Me.ModulReihenVonOben(liste_y_itteriert(yp))
                    Dim laenge As Double
                    Dim yOben As Double
                    Dim yUnten As Double
                    Dim xStart As Double
                    Dim xEnde As Double

                    ' Worked example: a 5000 mm row with a 0.02 m end clamp distance gives 5000 +
                    ' 40 = 5040 mm. With X_Links 2000 and X_Rechts 7000 the centre is 4500, so the
                    ' segment runs from 1980 to 7020 mm.
                    laenge = mr.Laenge_mm + Gestellsystem.EndklemmAbstand_m * 2 * 1000
                    ' Rail lines sit 20 % in from the top and bottom of the row: a row at y = 1000
                    ' mm with a height of 1700 mm gives 1340 and 2360 mm.
                    yOben = liste_y_itteriert(yp) + mr.Hoehe_mm * 0.2
                    yUnten = liste_y_itteriert(yp) + mr.Hoehe_mm - mr.Hoehe_mm * 0.2
                    xStart = (mr.X_Links_mm + mr.X_Rechts_mm) / 2 - laenge / 2
                    xEnde = xStart + laenge

                    ' Segments are keyed by their exact Double line position, so rows share a rail
                    ' line only when their computed values are exactly equal.
                    If Not dictionStrecke.ContainsKey(yOben) Then dictionStrecke.Add(yOben, New List(Of Strecke))
                    dictionStrecke(yOben).Add(New Strecke(xStart, xEnde))

                    If Not dictionStrecke.ContainsKey(yUnten) Then dictionStrecke.Add(yUnten, New List(Of Strecke))
                    dictionStrecke(yUnten).Add(New Strecke(xStart, xEnde))
                Next
            Next

            For Each streckenListe As KeyValuePair(Of Double, List(Of Strecke)) In dictionStrecke
                Dim listeStrecken As List(Of Strecke)

                ' Strecke.bildeStrecken combines the segments on one line into sections, and each
                ' section becomes one rail.
                listeStrecken = Strecke.bildeStrecken(streckenListe.Value)

                For Each abschnitt As Strecke In listeStrecken
                    Dim dkErste As Galnelio.Dachzeichnung.Controls.Dachkonstruktion
                    Dim dkLetzte As Galnelio.Dachzeichnung.Controls.Dachkonstruktion
                    Dim liste_dk As List(Of Galnelio.Dachzeichnung.Controls.Dachkonstruktion)
                    Dim schienenlaenge As SizeF
                    Dim schiene As Galnelio.Dachzeichnung.Controls.Rail
                    Dim railstartpoint As PointF

                    ' Member positions are in centimetres and sections in millimetres, hence the
                    ' factor 10; a member counts when its x span overlaps the section.
                    liste_dk = Me.DachKonstruktionen.FindAll(Function(x) x.right_cm * 10 > abschnitt.Start AndAlso x.left_cm * 10 < abschnitt.Ende)

                    ' Only extends, never shortens: the start moves to the first overlapping
                    ' member's left edge and the end to the last one's right edge, with first and
                    ' last taken in DachKonstruktionen order. With no overlapping member the
                    ' section keeps its size.
                    If liste_dk.Count > 0 Then
                        dkErste = liste_dk.Item(0)
                        dkLetzte = liste_dk.Item(liste_dk.Count - 1)

                        If abschnitt.Start > dkErste.left_cm * 10 Then
                            abschnitt.Start = dkErste.left_cm * 10
                        End If
                        If abschnitt.Ende < dkLetzte.right_cm * 10 Then
                            abschnitt.Ende = dkLetzte.right_cm * 10
                        End If
                    End If

                    ' Converts back to centimetres: the rail starts at the section start on the
                    ' line position, its length is the section length and its thickness is the
                    ' rail width in metres times 100.
                    railstartpoint = New PointF(CSng(abschnitt.Start / 10), CSng(streckenListe.Key / 10))
                    schienenlaenge = New SizeF(CSng(abschnitt.Laenge / 10), CSng(Gestellsystem.SchienenbreiteEindimensional_m * 100))
                    schiene = New Galnelio.Dachzeichnung.Controls.Rail(railstartpoint, Skalierungsfaktor, RoofElemente, schienenlaenge, New List(Of Integer), enumArtDerSchiene.Querschiene)
                    schiene.Selected = True

                    Schienen.Add(schiene)
                Next
            Next
        Else
            ' Horizontal members use the same procedure mirrored, giving vertical rails per module
            ' column.
            Dim liste_x_itteriert As List(Of Double)
            liste_x_itteriert = New List(Of Double)
            liste_x_itteriert.AddRange(Me.ModulSpaltenVonLinks.Keys)
            Dim dictionStrecke As Dictionary(Of Double, List(Of Strecke))
            dictionStrecke = New Dictionary(Of Double, List(Of Strecke))

            For xp As Integer = 0 To liste_x_itteriert.Count - 1
                For Each ms As ModulSpalte In Me.ModulSpaltenVonLinks(liste_x_itteriert(xp))
                    Dim laenge As Double
                    Dim xLinks As Double
                    Dim xRechts As Double
                    Dim yStart As Double
                    Dim yEnde As Double

                    laenge = ms.Laenge_mm + Gestellsystem.EndklemmAbstand_m * 2 * 1000
                    ' Rail lines sit 20 % in from each side of the column: a column at x = 3000 mm
                    ' with an element width of 1000 mm gives 3200 and 3800 mm.
                    xLinks = liste_x_itteriert(xp) + ms.ElementBreite_mm * 0.2
                    xRechts = liste_x_itteriert(xp) + ms.ElementBreite_mm - ms.ElementBreite_mm * 0.2
                    yStart = (ms.Y_Oben_mm + ms.Y_Unten_mm) / 2 - laenge / 2
                    yEnde = yStart + laenge

                    If Not dictionStrecke.ContainsKey(xLinks) Then dictionStrecke.Add(xLinks, New List(Of Strecke))
                    dictionStrecke(xLinks).Add(New Strecke(yStart, yEnde))

                    If Not dictionStrecke.ContainsKey(xRechts) Then dictionStrecke.Add(xRechts, New List(Of Strecke))
                    dictionStrecke(xRechts).Add(New Strecke(yStart, yEnde))
                Next
            Next

            For Each streckenListe As KeyValuePair(Of Double, List(Of Strecke)) In dictionStrecke
                Dim listeStrecken As List(Of Strecke)

                listeStrecken = Strecke.bildeStrecken(streckenListe.Value)

                For Each abschnitt As Strecke In listeStrecken
                    Dim dkErste As Galnelio.Dachzeichnung.Controls.Dachkonstruktion
                    Dim dkLetzte As Galnelio.Dachzeichnung.Controls.Dachkonstruktion
                    Dim liste_dk As List(Of Galnelio.Dachzeichnung.Controls.Dachkonstruktion)
                    Dim schienenlaenge As SizeF
                    Dim schiene As Galnelio.Dachzeichnung.Controls.Rail
                    Dim railstartpoint As PointF

                    ' Vertical overlap test in millimetres, using the members' top and bottom
                    ' edges as returned with argument True.
                    liste_dk = Me.DachKonstruktionen.FindAll(Function(x) x.Bottom_cm(True) * 10 > abschnitt.Start AndAlso x.top_cm(True) * 10 < abschnitt.Ende)

                    If liste_dk.Count > 0 Then
                        dkErste = liste_dk.Item(0)
                        dkLetzte = liste_dk.Item(liste_dk.Count - 1)

                        If abschnitt.Start > dkErste.top_cm(True) * 10 Then
                            abschnitt.Start = dkErste.top_cm(True) * 10
                        End If
                        If abschnitt.Ende < dkLetzte.Bottom_cm(True) * 10 Then
                            abschnitt.Ende = dkLetzte.Bottom_cm(True) * 10
                        End If
                    End If

                    ' X is the line position and Y the section start; width and height are swapped
                    ' relative to the row case so the rail stands vertically.
                    railstartpoint = New PointF(CSng(streckenListe.Key / 10), CSng(abschnitt.Start / 10))
                    schienenlaenge = New SizeF(CSng(Gestellsystem.SchienenbreiteEindimensional_m * 100), CSng(abschnitt.Laenge / 10))
                    schiene = New Galnelio.Dachzeichnung.Controls.Rail(railstartpoint, Skalierungsfaktor, RoofElemente, schienenlaenge, New List(Of Integer), enumArtDerSchiene.Querschiene)
                    schiene.Selected = True

                    Schienen.Add(schiene)
                Next
            Next
        End If

    End Sub

    Private Sub setzeBefestigungspunkte()
        For Each sc As Galnelio.Dachzeichnung.Controls.Rail In Schienen
            Dim liste_dk As List(Of Galnelio.Dachzeichnung.Controls.Dachkonstruktion)

            liste_dk = New List(Of Galnelio.Dachzeichnung.Controls.Dachkonstruktion)

            If Not Me.DachKonstruktionenAusrichtungVertikal Then
                liste_dk = RoofElemente.GesamteDachkonstruktionAufDach.FindAll(Function(x) x.Bottom_cm(True) > sc.Top_cm AndAlso x.top_cm(True) < sc.Bottom_cm AndAlso x.istHorizontal)
            Else
                liste_dk = RoofElemente.GesamteDachkonstruktionAufDach.FindAll(Function(x) x.right_cm > sc.Left_cm AndAlso x.left_cm < sc.Right_cm AndAlso x.IstVertikal)
            End If

            For Each fc As Galnelio.Dachzeichnung.Controls.Dachkonstruktion In liste_dk
                Dim BefestigungsPunkt_pos As PointF
                Dim bf As Galnelio.Dachzeichnung.Controls.RafterPoint

                BefestigungsPunkt_pos = New PointF()

                If Me.DachKonstruktionenAusrichtungVertikal Then
                    BefestigungsPunkt_pos = New PointF(CSng(fc.left_cm + DatenZeichnung.BreiteDachkonstruktion_cm * 0.5), CSng(sc.positionInCM.Y + DatenZeichnung.BreiteDachkonstruktion_cm * 0.5))
                Else
                    BefestigungsPunkt_pos = New PointF(CSng(sc.positionInCM.X + sc.RailSize.Width * 0.5), CSng(fc.top_cm(True) + DatenZeichnung.BreiteDachkonstruktion_cm * 0.5))
                End If

                bf = New Galnelio.Dachzeichnung.Controls.RafterPoint(BefestigungsPunkt_pos, Me.RoofElemente.GetFactor, RoofElemente, enumRafterPointFenceMountingType.Mittelklemme, 10)
                BefestigungsPunkte.Add(bf)
            Next
        Next

    End Sub

    Private Sub selectiereBefestigungspunkte()

        For Each bf As Galnelio.Dachzeichnung.Controls.RafterPoint In BefestigungsPunkte
            bf.Selected = True
        Next
    End Sub

    ''' <summary>
    ''' Runs the shared cantilever check with limits in millimetres. On a PFETTENDACH the check is
    ''' switched off unless HochsickenAnzeigen is set and fixing goes into the roof covering; for
    ''' every other roof type it stays on. The flag is passed on rather than the call being skipped.
    ''' </summary>
    Private Sub kragArmPruefen()
        Dim kragarmPruefungAktiv As Boolean

        kragarmPruefungAktiv = True
        If DatenZeichnung.HochsickenAnzeigen AndAlso DatenZeichnung.DachKonstruktion = Galnelio.Typ.Dachkonstruktion.PFETTENDACH AndAlso Not DatenZeichnung.BaseGestellsystem.istBefestiungAufDachEindeckung Then
            kragarmPruefungAktiv = False
        ElseIf DatenZeichnung.DachKonstruktion = Galnelio.Typ.Dachkonstruktion.PFETTENDACH AndAlso Not DatenZeichnung.HochsickenAnzeigen Then
            kragarmPruefungAktiv = False
        End If

        ' Example: KragarmEindimensional_m 0.4 and EndklemmAbstand_m 0.02 are passed as 400 and
        ' 20.
        Galnelio.Dachzeichnung.RoofElemente.UeberschrittenenKragarmPruefen(Gestellsystem.KragarmEindimensional_m * 1000, Gestellsystem.EndklemmAbstand_m * 1000, PvModule, Schienen, BefestigungsPunkte, RoofElemente, kragarmPruefungAktiv)

    End Sub


    ''' <summary>
    ''' Stretches rails under edge modules towards the nearest roof member in p_Richtung. Modules
    ''' are grouped by left edge when portrait or top edge when landscape, in ascending order, and
    ''' the group's first module decides whether the group lies at the edge (no neighbour on that
    ''' side). Rails more than 3 cm from the member edge grow by the distance between module edge
    ''' and member edge. For left and top the rail also moves outward; for right and bottom only its
    ''' length grows.
    ''' </summary>
    Private Sub UeberkragungKoriegieren(ByVal p_ListeModule As List(Of Galnelio.Dachzeichnung.Controls.PVModul), ByVal p_Richtung As Galnelio.Typ.Richtung)
        ' Keys are exact Double edge positions, so modules share a group only when their edges
        ' match exactly.
        Dim dictionary_module As New SortedList(Of Double, List(Of Galnelio.Dachzeichnung.Controls.PVModul))

        For Each pvm As Galnelio.Dachzeichnung.Controls.PVModul In p_ListeModule
            If Me.ModulausrichtungHochkant Then
                If Not dictionary_module.ContainsKey(pvm.Left_cm) Then
                    dictionary_module.Add(pvm.Left_cm, New List(Of Galnelio.Dachzeichnung.Controls.PVModul))
                End If
                dictionary_module(pvm.Left_cm).Add(pvm)
            Else
                If Not dictionary_module.ContainsKey(pvm.Top_cm) Then
                    dictionary_module.Add(pvm.Top_cm, New List(Of Galnelio.Dachzeichnung.Controls.PVModul))
                End If
                dictionary_module(pvm.Top_cm).Add(pvm)
            End If
        Next

        For Each liste_modul As List(Of Galnelio.Dachzeichnung.Controls.PVModul) In dictionary_module.Values
            If Me.DachKonstruktionenAusrichtungVertikal Then
                If Not liste_modul.Item(0).hatLinkenNachbar AndAlso p_Richtung = Galnelio.Typ.Richtung.LINKS Then
                    Dim dk As Galnelio.Dachzeichnung.Controls.Dachkonstruktion

                    ' The member is looked up from the group's left edge; when none is found, the
                    ' group's rails stay unchanged.
                    dk = getDachkonstruktionLautPos(liste_modul.Item(0).Left_cm, True, Me.DachKonstruktionenAusrichtungVertikal, Me.DachKonstruktionen(0).ArtDerDachkonstruktion)
                    If Not dk Is Nothing Then
                        For Each pvm As Galnelio.Dachzeichnung.Controls.PVModul In liste_modul
                            For Each schiene As Galnelio.Dachzeichnung.Controls.Rail In getModultraegerUnterModul(pvm)
                                ' The 3 cm tolerance leaves alone rails that already end at the
                                ' member.
                                If Math.Abs(schiene.Left_cm - dk.left_cm) > 3 Then
                                    Dim flowstrecke As Single

                                    ' Example: a module left edge at 250 cm and a member left edge
                                    ' at 230 cm give 20, so the rail moves 20 cm left and grows 20
                                    ' cm wider, keeping its right end in place.
                                    flowstrecke = Math.Abs(pvm.Left_cm - dk.left_cm)

                                    schiene.positionInCM = New PointF(schiene.positionInCM.X - flowstrecke, schiene.positionInCM.Y)
                                    schiene.RailSize = New SizeF(schiene.RailSize.Width + flowstrecke, schiene.RailSize.Height)
                                End If
                            Next
                        Next
                    End If
                End If

                If Not liste_modul.Item(0).hatRechtenNachbar AndAlso p_Richtung = Galnelio.Typ.Richtung.RECHTS Then
                    Dim dk As Galnelio.Dachzeichnung.Controls.Dachkonstruktion

                    ' The lookup position is pulled in by one rail width from the module's right
                    ' edge.
                    dk = getDachkonstruktionLautPos(liste_modul.Item(0).Right_cm - Me.Gestellsystem.SchienenbreiteEindimensional_m * 100, False, Me.DachKonstruktionenAusrichtungVertikal, Me.DachKonstruktionen(0).ArtDerDachkonstruktion)
                    If Not dk Is Nothing Then
                        For Each pvm As Galnelio.Dachzeichnung.Controls.PVModul In liste_modul
                            For Each schiene As Galnelio.Dachzeichnung.Controls.Rail In getModultraegerUnterModul(pvm)
                                If Math.Abs(schiene.Right_cm - dk.right_cm) > 3 Then
                                    Dim flowstrecke As Single

                                    flowstrecke = Math.Abs(pvm.Right_cm - dk.right_cm)
                                    ' Only the width grows, because a rail is anchored at its left
                                    ' end; its right end moves outward by the module-to-member
                                    ' distance.
                                    schiene.RailSize = New SizeF(schiene.RailSize.Width + flowstrecke, schiene.RailSize.Height)
                                End If
                            Next
                        Next
                    End If

                End If

            ElseIf Not Me.DachKonstruktionenAusrichtungVertikal Then

                ' Horizontal members get the same handling for top and bottom edges, with heights
                ' in place of widths.
                If Not liste_modul.Item(0).hatOberenNachbar AndAlso p_Richtung = Galnelio.Typ.Richtung.OBEN Then
                    Dim dk As Galnelio.Dachzeichnung.Controls.Dachkonstruktion

                    dk = getDachkonstruktionLautPos(liste_modul.Item(0).Top_cm, True, Me.DachKonstruktionenAusrichtungVertikal, Me.DachKonstruktionen(0).ArtDerDachkonstruktion)
                    If Not dk Is Nothing Then
                        For Each pvm As Galnelio.Dachzeichnung.Controls.PVModul In liste_modul
                            For Each schiene As Galnelio.Dachzeichnung.Controls.Rail In getModultraegerUnterModul(pvm)
                                ' Member edges are read with argument True, as in setzeSchienen.
                                If Math.Abs(schiene.Top_cm - dk.top_cm(True)) > 3 Then
                                    Dim flowstrecke As Single

                                    flowstrecke = Math.Abs(pvm.Top_cm - dk.top_cm(True))
                                    ' Moving Y up by the distance and growing the height by the
                                    ' same amount keeps the rail's lower end fixed.
                                    schiene.positionInCM = New PointF(schiene.positionInCM.X, schiene.positionInCM.Y - flowstrecke)
                                    schiene.RailSize = New SizeF(schiene.RailSize.Width, schiene.RailSize.Height + flowstrecke)
                                End If
                            Next
                        Next
                    End If
                End If

                If Not liste_modul.Item(0).hatUnterenNachbar AndAlso p_Richtung = Galnelio.Typ.Richtung.UNTEN Then
                    Dim dk As Galnelio.Dachzeichnung.Controls.Dachkonstruktion

                    dk = getDachkonstruktionLautPos(liste_modul.Item(0).Bottom_cm - Me.Gestellsystem.SchienenbreiteEindimensional_m * 100, False, Me.DachKonstruktionenAusrichtungVertikal, Me.DachKonstruktionen(0).ArtDerDachkonstruktion)
                    If Not dk Is Nothing Then
                        For Each pvm As Galnelio.Dachzeichnung.Controls.PVModul In liste_modul
                            For Each schiene As Galnelio.Dachzeichnung.Controls.Rail In getModultraegerUnterModul(pvm)
                                If Math.Abs(schiene.Bottom_cm - dk.Bottom_cm(True)) > 3 Then
                                    Dim flowstrecke As Single

                                    flowstrecke = Math.Abs(pvm.Bottom_cm - dk.Bottom_cm(True))
                                    ' Only the height grows, extending the rail's lower end
                                    ' downward.
                                    schiene.RailSize = New SizeF(schiene.RailSize.Width, schiene.RailSize.Height + flowstrecke)
                                End If
                            Next
                        Next
                    End If
                End If
            End If
        Next

    End Sub

    ''' <summary>
    ''' Returns the rails carrying a module. A horizontal rail must lie strictly within the module's
    ''' height and cover its full width; a vertical rail must lie strictly within its width and
    ''' cover its full height. Values are rounded to three decimals so that float noise in the
    ''' centimetre positions doesn't drop a rail that ends exactly at the module edge.
    ''' </summary>
    Private Function getModultraegerUnterModul(ByVal p_pvm As Galnelio.Dachzeichnung.Controls.PVModul) As List(Of Galnelio.Dachzeichnung.Controls.Rail)
        Dim ergebnis As New List(Of Galnelio.Dachzeichnung.Controls.Rail)

        For Each sc As Galnelio.Dachzeichnung.Controls.Rail In Schienen
            If sc.istHorizontal Then
                If Math.Round(p_pvm.Top_cm, 3) < Math.Round(sc.Top_cm, 3) AndAlso _
                    Math.Round(p_pvm.Bottom_cm, 3) > Math.Round(sc.Bottom_cm, 3) AndAlso _
                    Math.Round(p_pvm.Left_cm, 3) >= Math.Round(sc.Left_cm, 3) AndAlso _
                    Math.Round(p_pvm.Right_cm, 3) <= Math.Round(sc.Right_cm, 3) Then
                    ergebnis.Add(sc)
                End If
            Else
                If Math.Round(p_pvm.Left_cm, 3) < Math.Round(sc.Left_cm, 3) AndAlso _
                   Math.Round(p_pvm.Right_cm, 3) > Math.Round(sc.Right_cm, 3) AndAlso _
                   Math.Round(p_pvm.Top_cm, 3) >= Math.Round(sc.Top_cm, 3) AndAlso _
                   Math.Round(p_pvm.Bottom_cm, 3) <= Math.Round(sc.Bottom_cm, 3) Then
                    ergebnis.Add(sc)
                End If
            End If
        Next

        Return ergebnis
    End Function

#Region "Anzahl Befestigungsmittel"

    ''' <summary>
    ''' Two end clamps per rail, one at each end, so 6 rails need 12.
    ''' </summary>
    Public ReadOnly Property anzahlEndklemmen As Integer
        Get
            Return Schienen.Count * 2
        End Get
    End Property

    ''' <summary>
    ''' Middle clamps sit between neighbouring modules on both rails of a row or column, so a row of
    ''' 5 modules has 4 gaps and needs 4 × 2 = 8. Rows are counted for vertical members and columns
    ''' for horizontal ones, matching the rail direction in setzeSchienen.
    ''' </summary>
    Public ReadOnly Property anzahlMittelklemmen As Integer
        Get
            Dim ergebnis As Integer

            ergebnis = 0

            If Me.DachKonstruktionenAusrichtungVertikal Then
                For Each listeReihen As List(Of ModulReihe) In Me.ModulReihenVonOben.Values
                    For Each reihe As ModulReihe In listeReihen
                        ergebnis += (reihe.ModuleDerReihe.Count - 1) * 2
                    Next
                Next
            Else
                For Each listeSpalten As List(Of ModulSpalte) In Me.ModulSpaltenVonLinks.Values
                    For Each spalte As ModulSpalte In listeSpalten
                        ergebnis += (spalte.PVModule.Count - 1) * 2
                    Next
                Next

            End If

            Return ergebnis
        End Get
    End Property

    ''' <summary>
    ''' Counts only fixing points left selected, so unselected crossings never reach the demand
    ''' list.
    ''' </summary>
    Public ReadOnly Property anzahlBefestigungsmittel As Integer
        Get
            Return Me.BefestigungsPunkte.FindAll(Function(bfp) bfp.Selected).Count
        End Get
    End Property


#End Region



    ''' <summary>
    ''' Builds a new list on each read, holding the modules whose HasError flag is currently set.
    ''' </summary>
    Public ReadOnly Property FehlerhafteModule As List(Of Galnelio.Dachzeichnung.Controls.PVModul)
        Get
            Dim ergebnis As List(Of Galnelio.Dachzeichnung.Controls.PVModul)
            ergebnis = New List(Of Galnelio.Dachzeichnung.Controls.PVModul)

            For Each pvm As Galnelio.Dachzeichnung.Controls.PVModul In PvModule
                If pvm.HasError Then
                    ergebnis.Add(pvm)
                End If
            Next

            Return ergebnis
        End Get
    End Property


#Region "Properties"
    ''' <summary>
    ''' HochsickenAnzeigen switches to AbstandHochSicken_cm only when members are vertical; in all
    ''' other cases the regular member spacing is used.
    ''' </summary>
    Private ReadOnly Property AbstandDK_cm As Double
        Get
            If Me.DachKonstruktionenAusrichtungVertikal Then
                If Me.DatenZeichnung.HochsickenAnzeigen Then
                    Return Me.DatenZeichnung.AbstandHochSicken_cm
                End If
                Return Me.DatenZeichnung.AbstandDachkonstruktion_cm
            End If

            Return Me.DatenZeichnung.AbstandDachkonstruktion_cm
        End Get
    End Property

#End Region


    ''' <summary>
    ''' Splits modules by orientation so that portrait and landscape modules are grouped with their
    ''' own horizontal and vertical gaps, then concatenates both results. A part returning Nothing
    ''' is skipped, so with no modules the result is an empty list rather than Nothing.
    ''' </summary>
    Public Overrides Function erzeugeZusammenGefassteModulFelder(p_ListeModule As ICollection(Of Galnelio.Dachzeichnung.Controls.PVModul), p_HochkantAbstandHorizontal_mm As Double, p_HochkantAbstandVertikal_mm As Double, p_QuerAbstandHorizontal_mm As Double, p_QuerAbstandVertikal_mm As Double, ByRef r_Dach As UserRoofComplete, p_EinrueckungMontageschieneProzent As Double) As ICollection(Of IModulFeld)
        Dim listQuer As New List(Of Galnelio.Dachzeichnung.Controls.PVModul)
        Dim listHochkant As New List(Of Galnelio.Dachzeichnung.Controls.PVModul)
        Dim ergebnis As List(Of IModulFeld)
        Dim pvmF_hochkant, pvmF_Quer As ICollection(Of IModulFeld)

        For Each pvm As Galnelio.Dachzeichnung.Controls.PVModul In p_ListeModule
            If pvm.Hochkant Then
                listHochkant.Add(pvm)
            Else
                listQuer.Add(pvm)
            End If
        Next

        ergebnis = New List(Of IModulFeld)
        pvmF_hochkant = erzeugeZusammenGefassteModulFelder(listHochkant, p_HochkantAbstandHorizontal_mm, p_HochkantAbstandVertikal_mm, r_Dach)
        If pvmF_hochkant IsNot Nothing Then
            ergebnis.AddRange(pvmF_hochkant)
        End If
        pvmF_Quer = erzeugeZusammenGefassteModulFelder(listQuer, p_QuerAbstandHorizontal_mm, p_QuerAbstandVertikal_mm, r_Dach)
        If pvmF_Quer IsNot Nothing Then
            ergebnis.AddRange(pvmF_Quer)
        End If
        Return ergebnis
    End Function
    ''' <summary>
    ''' Links each module to its neighbours across the allowed gaps, then splits the modules into
    ''' connected groups with one new KlemmenEinlagig per group. Neighbour lists are reset first so
    ''' links from an earlier run don't survive. Returns Nothing when the input is empty.
    ''' </summary>
    Private Overloads Shared Function erzeugeZusammenGefassteModulFelder(p_ListeModule As ICollection(Of Galnelio.Dachzeichnung.Controls.PVModul), p_AbstandHorizontal_mm As Double, p_AbstandVertikal_mm As Double, ByRef r_dach As UserRoofComplete) As ICollection(Of IModulFeld)
        Dim MODULVERGROESSERUNG_PROZENT As Double = 0.01
        ' Gaps are widened by 1 %, so a 20 mm gap accepts neighbours up to 20.2 mm away.
        p_AbstandHorizontal_mm *= 1 + MODULVERGROESSERUNG_PROZENT
        p_AbstandVertikal_mm *= 1 + MODULVERGROESSERUNG_PROZENT
        'Schauen ob Module links,rechts,unten oder oben drübergreifen

        For Each pvm In p_ListeModule
            pvm.LinkeNachbarn = New List(Of Galnelio.Dachzeichnung.Controls.PVModul)
            pvm.RechteNachbarn = New List(Of Galnelio.Dachzeichnung.Controls.PVModul)
            pvm.ObereNachbarn = New List(Of Galnelio.Dachzeichnung.Controls.PVModul)
            pvm.UntereNachbarn = New List(Of Galnelio.Dachzeichnung.Controls.PVModul)
        Next
        For Each pvm In p_ListeModule
            Dim links, rechts, oben, unten As Double
            links = pvm.PositionInMM.X
            rechts = pvm.PositionInMM.X + pvm.sizeInMM.Width
            oben = pvm.PositionInMM.Y
            unten = pvm.PositionInMM.Y + pvm.sizeInMM.Height

            For Each pvm_neu In p_ListeModule
                Dim links_neu, rechts_neu, oben_neu, unten_neu As Double
                If pvm Is pvm_neu Then Continue For

                links_neu = pvm_neu.PositionInMM.X
                rechts_neu = pvm_neu.PositionInMM.X + pvm_neu.sizeInMM.Width
                oben_neu = pvm_neu.PositionInMM.Y
                unten_neu = pvm_neu.PositionInMM.Y + pvm_neu.sizeInMM.Height

                ' pvm_neu is a left neighbour when its right edge lies left of pvm's left edge
                ' within the gap and its top or bottom edge falls inside pvm's vertical span.
                ' Example with a 20.2 mm gap: pvm spans x 1015 to 2015 and pvm_neu ends at 1000,
                ' so 1020.2 ≥ 1015 and 1000 < 1015 and the two are linked.
                If rechts_neu + p_AbstandHorizontal_mm >= links AndAlso rechts_neu < links Then
                    ' An empty Then branch means an overlap was found and the link is recorded
                    ' below; the Else jumps past it to the next direction test.
                    If oben_neu >= oben AndAlso oben_neu <= unten Then
                    ElseIf unten_neu >= oben AndAlso unten_neu <= unten Then
                    Else
                        GoTo endX
                    End If

                    ' Links are stored in both directions and guarded by Contains, since each pair
                    ' is visited twice by the nested loop.
                    If Not pvm.LinkeNachbarn.Contains(pvm_neu) Then pvm.LinkeNachbarn.Add(pvm_neu)
                    If Not pvm_neu.RechteNachbarn.Contains(pvm) Then pvm_neu.RechteNachbarn.Add(pvm)

                End If
endX:
                If links_neu - p_AbstandHorizontal_mm <= rechts AndAlso links_neu > rechts Then
                    If oben_neu >= oben AndAlso oben_neu <= unten Then
                    ElseIf unten_neu >= oben AndAlso unten_neu <= unten Then
                    Else
                        GoTo enX
                    End If


                    If Not pvm.RechteNachbarn.Contains(pvm_neu) Then pvm.RechteNachbarn.Add(pvm_neu)
                    If Not pvm_neu.LinkeNachbarn.Contains(pvm) Then pvm_neu.LinkeNachbarn.Add(pvm)

                End If
enX:
                ' Upper neighbour: its bottom edge lies above pvm's top within the vertical gap
                ' and its left or right edge falls inside pvm's horizontal span.
                If unten_neu + p_AbstandVertikal_mm >= oben AndAlso unten_neu < oben Then
                    If links_neu >= links AndAlso links_neu <= rechts Then
                    ElseIf rechts_neu >= links AndAlso rechts_neu <= rechts Then
                    Else
                        GoTo endY

                    End If


                    If Not pvm.ObereNachbarn.Contains(pvm_neu) Then pvm.ObereNachbarn.Add(pvm_neu)
                    If Not pvm_neu.UntereNachbarn.Contains(pvm) Then pvm_neu.UntereNachbarn.Add(pvm)
                End If
endY:
                ' Lower neighbour test; here a top edge exactly on pvm's bottom edge still counts,
                ' and a failed span check ends this pair with Continue For.
                If oben_neu - p_AbstandVertikal_mm <= unten AndAlso oben_neu >= unten Then
                    If links_neu >= links AndAlso links_neu <= rechts Then
                    ElseIf rechts_neu >= links AndAlso rechts_neu <= rechts Then
                    Else
                        Continue For

                    End If

                    If Not pvm.UntereNachbarn.Contains(pvm_neu) Then pvm.UntereNachbarn.Add(pvm_neu)
                    If Not pvm_neu.ObereNachbarn.Contains(pvm) Then pvm_neu.ObereNachbarn.Add(pvm)
                End If


            Next

        Next
        'Zusammenhängende Module zu Feldern zusammenfassen
        Dim im As List(Of Galnelio.Dachzeichnung.Controls.PVModul)
        im = New List(Of Galnelio.Dachzeichnung.Controls.PVModul)
        im.AddRange(p_ListeModule)
        Dim ergebnis As List(Of IModulFeld)
        ergebnis = Nothing

        ' Each pass takes the first ungrouped module, collects its connected field through
        ' erzeugeZusammenhaengendesFeld, and removes those modules before the next pass.
        While im.Count > 0
            Dim l As List(Of Galnelio.Dachzeichnung.Controls.PVModul)
            l = New List(Of Galnelio.Dachzeichnung.Controls.PVModul)
            l = StatischesModulfeld.erzeugeZusammenhaengendesFeld(im.Item(0), l)
            If ergebnis Is Nothing Then ergebnis = New List(Of IModulFeld)
            ' The new field receives the roof's RoofElemente1 and drawing data along with its
            ' connected modules.
            ergebnis.Add(New KlemmenEinlagig(l, r_dach.RoofElemente1, r_dach.DatenZeichnung))
            For Each pvm In l
                im.Remove(pvm)
            Next
        End While
        Return ergebnis
    End Function

End Class
End Namespace
