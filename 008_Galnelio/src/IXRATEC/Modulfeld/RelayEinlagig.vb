' Works out the mounting hardware for one field of PV modules on a single-layer rail system. It
' lays out rails, places fastening points where rails cross the roof structure, selects which of
' those points are used, checks cantilever overhang and extends rails for flagged modules. Clamp,
' fastener and anchor counts are then reported into a demand list. setzeGestellsystem runs the
' full sequence and schienenVerlaengern reruns its later steps for a subset of modules. Both share
' the Schienen and BefestigungsPunkte lists as state. erzeugeZusammenGefassteModulFelder splits
' modules by orientation, links neighbours by position and turns each connected group into a new
' field.
Imports Galnelio.Dachzeichnung
Imports Galnelio.Dachzeichnung.Controls
Imports Galnelio.Interface.Zeichnung
Imports PVscout.Gestellsystem
Imports PVscout.BaseGestellsystem
Imports Typ = Galnelio.Typ

Namespace IXRATEC.Modulfeld

    ''' <summary>
    ''' Modulfeld für Gestellsystem IXRATEC 
    ''' </summary>
    Public Class RelayEinlagig
        Inherits StatischesModulfeld

        Public Sub New()
            MyBase.New()
        End Sub

        ''' <summary>
        ''' Used by the grouping function further down to build one field per connected group of
        ''' modules, handing the base class the modules, roof elements and drawing data.
        ''' </summary>
        Private Sub New(ByVal p_Module As System.Collections.Generic.List(Of PVModul),
                        ByVal p_Roofelemente As RoofElemente,
                        ByVal p_DatenZeichnung As PVscout.Dachzeichnung.DatenDachzeichnung)
            MyBase.New(p_Module, p_Roofelemente, p_DatenZeichnung)
        End Sub

#Region "Attribute"
        ''' <summary>
        ''' Liste aller Schienen des Moduls
        ''' </summary>
        Private m_Schienen As List(Of Rail)
        ''' <summary>
        ''' Liste aller Befestigungspunkte des Moduls
        ''' </summary>
        Private m_BefestigungsPunkte As List(Of RafterPoint)

#End Region

#Region "Eigenschaften"

#Region "Get/Set"
        Public Property Schienen() As System.Collections.Generic.List(Of Rail)
            Get
                ' Creates the list on first read, so Clear, AddRange and Count elsewhere never
                ' meet Nothing. Setting the property to Nothing only makes the next read start
                ' with an empty list.
                If m_Schienen Is Nothing Then
                    m_Schienen = New List(Of Rail)
                End If
                Return m_Schienen
            End Get
            Set(ByVal p_value As System.Collections.Generic.List(Of Rail))
                m_Schienen = p_value
            End Set
        End Property
        Public Property BefestigungsPunkte() As System.Collections.Generic.List(Of RafterPoint)
            Get
                ' Same lazy creation as for the rails. Callers therefore always get a list, which
                ' may be empty.
                If m_BefestigungsPunkte Is Nothing Then
                    m_BefestigungsPunkte = New List(Of RafterPoint)
                End If
                Return m_BefestigungsPunkte
            End Get
            Set(ByVal p_value As System.Collections.Generic.List(Of RafterPoint))
                m_BefestigungsPunkte = p_value
            End Set
        End Property
        ''' <summary>
        ''' Liefert das Gestellsystem dass mit diesem Modulfeld verbunden ist.
        ''' </summary>
        Public ReadOnly Property Gestellsystem() As PVscout.Gestellsystem.IXRATEC.ReLayEinlagig
            Get
                ' Exposes the drawing data's rack system as the single-layer type, so its spans,
                ' clamp distances and load tables can be read directly.
                Return DatenZeichnung.Gestellsystem
            End Get
        End Property
        Private ReadOnly Property DachKonstruktionen() As System.Collections.Generic.List(Of Dachkonstruktion)
            Get
                ' Picks the roof structures the rails are fastened to. When ribs are shown and
                ' fastening goes onto the roof covering, the vertical sheet-metal structures are
                ' used. Otherwise a rafter roof gives vertical rafters, and any other roof type
                ' (for example a purlin roof) gives the horizontal list.
                If Not DatenZeichnung.HochsickenAnzeigen OrElse Not DatenZeichnung.BaseGestellsystem.istBefestiungAufDachEindeckung Then
                    If DatenZeichnung.DachKonstruktion = Galnelio.Typ.Dachkonstruktion.SPARRENDACH Then
                        Return getVertikaleDk(Galnelio.Typ.Dachkonstruktion.SPARRENDACH)
                    Else
                        Return getHorizontaleDk()
                    End If
                End If
                Return getVertikaleDk(Galnelio.Typ.Dachkonstruktion.BLECHDACH)
            End Get
        End Property

        Private ReadOnly Property DachKonstruktionenAusrichtungVertikal() As Boolean
            Get
                ' Must agree with DachKonstruktionen. It is true exactly when that property
                ' returns a vertical list: ribs shown with fastening on the covering, or a rafter
                ' roof.
                If DatenZeichnung.HochsickenAnzeigen AndAlso DatenZeichnung.BaseGestellsystem.istBefestiungAufDachEindeckung Then
                    Return True
                ElseIf DatenZeichnung.DachKonstruktion = Galnelio.Typ.Dachkonstruktion.SPARRENDACH Then
                    Return True
                End If
                Return False
            End Get
        End Property
#End Region

        Private ReadOnly Property HakenProQm() As Decimal
            Get
                ' Standing-seam and Kalzip coverings return Decimal.MaxValue, which removes the
                ' hooks-per-m² limit. Every other covering uses the load-table value from
                ' getHakenProQmTheoretisch.
                If (DatenZeichnung.Dacheindeckung = Galnelio.Typ.Dacheindeckung.BLECHFALZ) Or (DatenZeichnung.Dacheindeckung = Galnelio.Typ.Dacheindeckung.KALZIPDACH) Then Return Decimal.MaxValue
                Return CDec(getHakenProQmTheoretisch())
            End Get
        End Property
        Private ReadOnly Property AbstandDK_cm() As Double
            Get
                ' The rib spacing is returned only when ribs are shown and fastening is on the
                ' covering. In every other case, vertical or horizontal, the spacing of the roof
                ' structure is returned.
                If DachKonstruktionenAusrichtungVertikal Then
                    If DatenZeichnung.HochsickenAnzeigen AndAlso DatenZeichnung.BaseGestellsystem.istBefestiungAufDachEindeckung Then
                        Return DatenZeichnung.AbstandHochSicken_cm
                    Else
                        Return DatenZeichnung.AbstandDachkonstruktion_cm
                    End If
                Else
                    'Der Abstand zwischen zwei Dachkonstruktion
                    Return DatenZeichnung.AbstandDachkonstruktion_cm
                End If
            End Get
        End Property
        Private ReadOnly Property BreiteDK_cm() As Double
            Get
                ' Follows the same rule as AbstandDK_cm, but returns widths: rib width for
                ' fastening on shown ribs, structure width otherwise.
                If DachKonstruktionenAusrichtungVertikal Then
                    If DatenZeichnung.HochsickenAnzeigen AndAlso DatenZeichnung.BaseGestellsystem.istBefestiungAufDachEindeckung Then
                        Return DatenZeichnung.BreiteHochSicke_cm
                    Else
                        Return DatenZeichnung.BreiteDachkonstruktion_cm
                    End If
                Else
                    'Breite der Dachkonstruktion
                    Return DatenZeichnung.BreiteDachkonstruktion_cm
                End If
            End Get
        End Property

        ''' <summary>
        ''' liefert die Anzahl der Endklemmen
        ''' </summary>
        Public ReadOnly Property anzahlEndklemmen() As Integer
            Get
                'Jede Schiene hat 2 Endklemmen
                Return Schienen.Count * 2
            End Get
        End Property

        ''' <summary>
        ''' Ermittelt die Anzahl der Mittelklemmen
        ''' </summary>
        ''' <remarks>Die Anzahl der Mittelklemmen eines Moduls = Anzahl Module -1</remarks>
        Public ReadOnly Property anzahlMittelklemmen() As Integer
            Get
                Dim anzahlModule As Integer
                Dim dieReihe As ModulReihe
                Dim dieSpalte As ModulSpalte
                ' Each gap between adjacent modules in a line needs two middle clamps. Portrait
                ' fields count along rows and landscape fields count along columns. Example: rows
                ' of 4 and 2 modules give (3·2)+(1·2) = 8. A single module in a line adds nothing.
                If Me.ModulausrichtungHochkant Then
                    anzahlModule = 0
                    'suchen nach mehr als 1 Modul in einer Reihe
                    For Each curListeReihen In ModulReihenVonOben.Values
                        For Each dieReihe In curListeReihen
                            'Module aufsummieren
                            anzahlModule += (dieReihe.ModuleDerReihe.Count - 1) * 2
                        Next
                    Next
                Else
                    anzahlModule = 0
                    'suchen nach mehr als 1 Modul in einer Reihe
                    For Each curListeSpalten In ModulSpaltenVonLinks.Values
                        For Each dieSpalte In curListeSpalten
                            'Module aufsummieren
                            anzahlModule += (dieSpalte.PVModule.Count - 1) * 2
                        Next
                    Next

                End If

                Return anzahlModule
            End Get
        End Property

        Public ReadOnly Property anzahlBefestigungsmittel() As Integer
            Get
                ' Only fastening points marked Selected are counted. Unselected points stay in the
                ' list and are still handed on to the roof elements.
                Return BefestigungsPunkte.FindAll(Function(bfp) bfp.Selected).Count
            End Get
        End Property

        Public ReadOnly Property anzahlModulhalter() As Integer
            Get
                'Endmodule mit Schienenstopper
                Dim anzahl As Integer
                Dim schienenHorizontal As Boolean

                anzahl = 0
                schienenHorizontal = True
                ' Rail direction is taken from the first rail, since all rails of a field are
                ' treated as sharing one direction. With no rails the default is horizontal.
                If Me.Schienen.Count > 0 Then
                    schienenHorizontal = Me.Schienen(0).istHorizontal
                End If

                ' Modules without a lower neighbour are counted only when rails run across the
                ' module's long edge: portrait with horizontal rails, or landscape with vertical
                ' rails. Any other combination returns 0.
                If Me.ModulausrichtungHochkant AndAlso schienenHorizontal Then
                    For Each item As PVModul In Me.PvModule
                        If Not item.hatUnterenNachbar Then
                            anzahl += 1
                        End If
                    Next
                ElseIf Not Me.ModulausrichtungHochkant AndAlso Not schienenHorizontal Then
                    For Each modul As PVModul In Me.PvModule
                        If Not modul.hatUnterenNachbar Then
                            anzahl += 1
                        End If
                    Next
                End If

                Return anzahl
            End Get
        End Property


        Public ReadOnly Property FehlerhafteModule() As System.Collections.Generic.List(Of PVModul)
            Get
                ' A new list is built on every read, so changing it does not affect the modules'
                ' error flags.
                Dim listeFehlerhafteModule As List(Of PVModul) = New List(Of PVModul)
                For Each item In PvModule
                    If item.HasError Then listeFehlerhafteModule.Add(item)
                Next
                Return listeFehlerhafteModule
            End Get
        End Property

        Private ReadOnly Property BaseGestellsystem() As PVscout.BaseGestellsystem.IXRATEC
            Get
                Return DatenZeichnung.BaseGestellsystem
            End Get
        End Property


#End Region


#Region "Funktionen"

        Private Sub DachhakenSelecktieren(ByVal p_Dks As List(Of Dachkonstruktion))
            'Zwischenvariable erzeugen um Ref Problematik zu vermeiden
            Dim zwischenBPListe As List(Of RafterPoint) = Me.BefestigungsPunkte
            'Berechnung durchführen
            GestellsystemFunktionen.selectiereBefestigungspunkte(
                                        zwischenBPListe,
                                        Me.Schienen,
                                        p_Dks,
                                        Me.RoofElemente,
                                        AbstandDK_cm,
                                        HakenProQm,
                                        Gestellsystem.MaximalerBefestigungsMittelabstandErsteDimension_m(ModulausrichtungHochkant),
                                        GeneratorFlaeche_m2,
                                        getBreiteRandbereichVertikal_m,
                                        getHoeheRandbereichHorizontal_m, False, True, False)

            Me.BefestigungsPunkte = zwischenBPListe
        End Sub

        ''' <summary>
        ''' Kontrolliert den Kragarm, wenn max. kragarm
        ''' überschritten wird entsprechenden Module selektieren
        ''' </summary>
        Private Sub kragArmPruefen()
            Dim autoverlaengern As Boolean
            Dim zwModulliste As List(Of PVModul)

            ' Automatic extension is turned off for purlin roofs unless ribs are shown and
            ' fastening is on the covering. Every non-purlin roof keeps it on.
            autoverlaengern = True
            If DatenZeichnung.HochsickenAnzeigen AndAlso DatenZeichnung.DachKonstruktion = Galnelio.Typ.Dachkonstruktion.PFETTENDACH AndAlso Not DatenZeichnung.BaseGestellsystem.istBefestiungAufDachEindeckung Then
                autoverlaengern = False
            ElseIf DatenZeichnung.DachKonstruktion = Galnelio.Typ.Dachkonstruktion.PFETTENDACH AndAlso Not DatenZeichnung.HochsickenAnzeigen Then
                autoverlaengern = False
            End If

            ' Both limits are converted from metres to millimetres, for example 0.35 m becomes 350
            ' mm. The first is the cantilever allowed without contact and the second is the
            ' end-clamp distance.
            Dim maxKragArmWithoutContact = Me.Gestellsystem.KragarmEindimensional_m * 1000D
            Dim maxKragArm = Me.Gestellsystem.EndklemmAbstand_m * 1000D
            'Hier enthalten sind auch die Module welche Fehlerhaft sind
            zwModulliste = PvModule
            'Kragarm pruefen und unpassende Module markieren
            Galnelio.Dachzeichnung.RoofElemente.UeberschrittenenKragarmPruefen(maxKragArmWithoutContact, maxKragArm, zwModulliste, Me.Schienen, BefestigungsPunkte, RoofElemente, autoverlaengern)
            PvModule = zwModulliste
        End Sub

#End Region

#Region "Berechnungsfunktionen"

        Protected Overrides Sub fehlerhafteModuleAufVerlaengernPruefen()
            Dim autoverbessern As Boolean
            Dim zwModulliste As List(Of PVModul)

            ' Without rails there is nothing to extend. The early return also keeps the helper
            ' from running on an empty layout.
            If Schienen.Count = 0 Then Return

            autoverbessern = Me.DachKonstruktionenAusrichtungVertikal
            zwModulliste = PvModule
            ' Indexes DachKonstruktionen(0), so it needs at least one roof structure.
            ' setzeGestellsystem only calls this inside its Count > 0 branch.
            GestellsystemFunktionen.fehlerhafteModuleAufVerlaengernPruefenEinlagig(zwModulliste, BefestigungsPunkte, Schienen, Me.RoofElemente.GesamteDachkonstruktionAufDach, Me.ModulausrichtungHochkant, Me.DachKonstruktionenAusrichtungVertikal, Me.DachKonstruktionen(0).ArtDerDachkonstruktion, Me.Gestellsystem.SchienenbreiteEindimensional_m, Me.RoofElemente, Me.outofroof, autoverbessern, CDbl(Me.Gestellsystem.EndklemmAbstand_m))
            PvModule = zwModulliste
        End Sub

        Protected Overrides Function getHakenProQmTheoretisch() As Double
            Dim ergebnis As Double
            Dim modulhoehe_m As Double
            Dim dachneigung_grad As Double
            Dim schneelast As Double
            Dim windlast As Double

            ' The load table is looked up by roof pitch, module height along the slope, wind
            ' pressure and ground snow load. Module height is the length in portrait and the width
            ' in landscape, so a 1700×1000 mm landscape module uses 1.0 m.
            dachneigung_grad = Me.UserRoofComplete.DachNeigung_grad
            modulhoehe_m = Me.UserRoofComplete.PVModul.Laenge_mm / 1000
            If Not Me.ModulausrichtungHochkant Then
                modulhoehe_m = Me.UserRoofComplete.PVModul.Breite_mm / 1000
            End If
            windlast = Me.Gestellsystem.Winddruck_kN_pro_m2
            schneelast = Me.Gestellsystem.SchneelastAmBoden_kN_pro_m2
            ' The material type of the drawing selects which fastener table is read.
            ergebnis = Me.Gestellsystem.Befestigungsmittel(DatenZeichnung.Materialart).getTabellenwert(CDec(dachneigung_grad), CDec(modulhoehe_m), CDec(windlast), CDec(schneelast))
            Return ergebnis
        End Function

        'Endmodul kontrolle
        ''' <summary>
        ''' verlängert falls nötig die übergebenen Module
        ''' </summary>
        ''' <param name="p_Modul">Modul von welchen die Verlängerung ausgehen</param>
        ''' <param name="p_Richtung">Richtung in welchen verlängert werden soll: nur Hoch oder nur Runter</param>
        Public Overrides Sub schienenVerlaengern(ByVal p_Modul As PVModul, ByVal p_Richtung As Galnelio.Typ.Richtung)
            Dim modulFeld As ModulField
            Dim listDachkonstruktionen As List(Of Dachkonstruktion)
            Dim listObereModule As List(Of PVModul)
            Dim listUntereModule As List(Of PVModul)
            Dim listRelevanteModule As List(Of PVModul)
            Dim autoverbessern As Boolean
            Dim bmodul As PVModul
            Dim referenzModul As PVModul
            Dim feldID As Integer
            Dim dk As Dachkonstruktion
            Dim listBefPkte As List(Of RafterPoint)

            listUntereModule = New List(Of PVModul)
            listObereModule = New List(Of PVModul)
            ' The helper fills the two lists with modules that share an edge with p_Modul in the
            ' given direction. Candidates are then taken from listObereModule.
            Call Me.RoofElemente.setListenMitModulenGleicherKanteVonRefModulAbhaengigRichtung(p_Modul, p_Richtung, listObereModule, listUntereModule)
            listRelevanteModule = New List(Of PVModul)

            For Each referenzModul In listObereModule
                ' Each candidate is resolved by ID to this field's own module instance. It is kept
                ' only if istModulRelevantZumVerlaengern accepts it for the direction.
                bmodul = DirectCast(Me.getModul(referenzModul.ID), PVModul)
                If Me.istModulRelevantZumVerlaengern(bmodul, p_Richtung) Then
                    listRelevanteModule.Add(bmodul)
                End If
            Next

            autoverbessern = Me.DachKonstruktionenAusrichtungVertikal
            modulFeld = Nothing

            If listRelevanteModule IsNot Nothing AndAlso listRelevanteModule.Count > 0 Then
                feldID = -1
                ' The field of the first relevant module is looked up by ID. If that lookup
                ' throws, the exception is swallowed, modulFeld stays Nothing and the correction
                ' still runs.
                feldID = Me.RoofElemente.getModulFeldID(listRelevanteModule(0).ID)
                Try
                    modulFeld = Me.RoofElemente.ListeModulFelder(feldID)
                Catch ex As Exception
                End Try
            End If

            ' Leaves before any change when no roof structure exists, because the steps below
            ' index DachKonstruktionen(0).
            If Me.DachKonstruktionen.Count = 0 Then Exit Sub
            GestellsystemFunktionen.UeberkragungKoriegierenEinlagig(listRelevanteModule, p_Richtung, Schienen, Me.RoofElemente.GesamteDachkonstruktionAufDach, Me.ModulausrichtungHochkant, Me.DachKonstruktionenAusrichtungVertikal, Me.DachKonstruktionen(0).ArtDerDachkonstruktion, Me.Gestellsystem.SchienenbreiteEindimensional_m, autoverbessern, CDbl(Me.Gestellsystem.EndklemmAbstand_m * 100), modulFeld)

            'Alle verlängerten Module sind wieder gültig
            For Each bmodul In listRelevanteModule
                bmodul.HasError = False
            Next

            listDachkonstruktionen = New List(Of Dachkonstruktion)
            ' Keeps only structures of the same kind as the first one that lie within the field
            ' widened by one spacing, with 1 cm tolerance. Example: Links 2.0 m, Rechts 6.0 m and
            ' spacing 80 cm keep a vertical structure with left ≥ 119 cm and right ≤ 681 cm.
            For Each dk In Me.RoofElemente.GesamteDachkonstruktionAufDach
                If dk.ArtDerDachkonstruktion <> Me.DachKonstruktionen(0).ArtDerDachkonstruktion Then Continue For
                If Me.DachKonstruktionenAusrichtungVertikal Then
                    If dk.left_cm + 1 >= Me.Links_m * 100 - AbstandDK_cm AndAlso Me.Rechts_m * 100 + AbstandDK_cm >= dk.right_cm - 1 AndAlso dk.IstVertikal Then
                        listDachkonstruktionen.Add(dk)
                    End If
                Else
                    ' This is the horizontal version of the same window, using the top and bottom
                    ' edges of the structure against Oben_m and Unten_m.
                    If dk.top_cm(True) + 1 >= Me.Oben_m * 100 - AbstandDK_cm AndAlso Me.Unten_m * 100 + AbstandDK_cm >= dk.Bottom_cm(True) - 1 AndAlso dk.istHorizontal Then
                        listDachkonstruktionen.Add(dk)
                    End If
                End If
            Next

            ' Fastening points are rebuilt from scratch for the lengthened rails. Point selection
            ' and the cantilever check then follow in the same order as in setzeGestellsystem, but
            ' only over the filtered structures.
            BefestigungsPunkte.Clear()
            listBefPkte = BefestigungsPunkte
            GestellsystemFunktionen.setzeBefestigungspunkteDkKreuzungsPunkt(listBefPkte, Schienen, listDachkonstruktionen, Me.RoofElemente, Me.DachKonstruktionenAusrichtungVertikal, CDbl(DatenZeichnung.BreiteDachkonstruktion_cm))
            BefestigungsPunkte = listBefPkte
            DachhakenSelecktieren(listDachkonstruktionen)
            kragArmPruefen()
        End Sub

        Public Overrides Sub setzeGestellsystem()
            Dim autoverbessern As Boolean
            Dim modul As PVModul
            Dim listSchienen As List(Of Rail)
            Dim listBefPkte As List(Of RafterPoint)

            autoverbessern = Me.DachKonstruktionenAusrichtungVertikal
            ' Clearing before the feasibility check means an impossible calculation leaves the
            ' field with no rails and no points. All counts derived from them are then zero.
            Schienen.Clear()
            BefestigungsPunkte.Clear()
            If Not Me.BerechnungMoeglich(Me.Gestellsystem.Modul) Then Return

            listSchienen = Schienen
            ' Rails are laid out along module columns and rows. The layout uses the end-clamp
            ' distance, rail width, scale factor, tolerance and the rail indentation percentage.
            GestellsystemFunktionen.setzeSchienenMontageSchiene(listSchienen, ModulSpaltenVonLinks, ModulReihenVonOben, Me.Gestellsystem.EndklemmAbstand_m, Me.Gestellsystem.SchienenbreiteEindimensional_m, Me.Skalierungsfaktor, Me.RoofElemente, autoverbessern, Me.Gestellsystem.Toleranz_m, Me.EinrueckungMontageschieneProzent)
            Schienen = listSchienen

            ' Order matters here. Crossing points need the rails, selection needs the points, the
            ' cantilever check needs the selected points, and the extension check acts on the
            ' error flags the cantilever check set.
            If DachKonstruktionen.Count > 0 Then
                listBefPkte = BefestigungsPunkte
                GestellsystemFunktionen.setzeBefestigungspunkteDkKreuzungsPunkt(listBefPkte, Schienen, DachKonstruktionen, Me.RoofElemente, Me.DachKonstruktionenAusrichtungVertikal, CDbl(DatenZeichnung.BreiteDachkonstruktion_cm))
                BefestigungsPunkte = listBefPkte
                DachhakenSelecktieren(DachKonstruktionen)
                kragArmPruefen()
                fehlerhafteModuleAufVerlaengernPruefen()
            Else
                'ohne Dachkonstruktion sind alle Module fehlerhaft
                For Each modul In PvModule
                    modul.HasError = True
                Next
            End If
        End Sub

        Public Overrides Sub setzeGestellsystemInRoofelemente(ByRef r_roofElemente As RoofElemente, ByRef r_bedarfsListe As Galnelio.Dachzeichnung.BedarfsListe.BedarfsListe)
            ' Appends this field's rails and points to the shared roof elements. It also adds its
            ' clamp and fastener counts to the demand list, so the totals from several fields add
            ' up.
            r_roofElemente.ListeSchienen.AddRange(Schienen)
            r_roofElemente.RafterPoints.AddRange(BefestigungsPunkte)
            r_bedarfsListe.AnzahlEndklemmen_St += anzahlEndklemmen
            r_bedarfsListe.AnzahlMittelklemmen_St += anzahlMittelklemmen
            r_bedarfsListe.AnzahlBefestigungsmittel_St += anzahlBefestigungsmittel
            ' Only framed modules get anchor supports, counted by getAnzAbrutschsicherung.
            ' Frameless modules set the value to 0.
            If Me.Gestellsystem.Modul.ModulRahmen = Galnelio.Typ.PVModulrahmen.RAHMEN Then
                r_bedarfsListe.AnzahlAufstaenderungsStuetzen_St = getAnzAbrutschsicherung()
            Else
                r_bedarfsListe.AnzahlAufstaenderungsStuetzen_St = 0
            End If
        End Sub

        Public Overrides Sub setzeGestellsystemInModulfeld(ByVal p_schienen As System.Collections.Generic.List(Of Rail), ByVal p_bfm As System.Collections.Generic.List(Of RafterPoint))
            ' Appends to the existing lists without clearing them first, so calling it twice
            ' duplicates entries.
            Schienen.AddRange(p_schienen)
            BefestigungsPunkte.AddRange(p_bfm)
        End Sub
#End Region

#Region "Hilfsfunktionen"

        ''' <summary>
        ''' cal number off anchors for the whole moduleField
        ''' </summary>
        Private Function getAnzAbrutschsicherung() As Integer
            Dim modul As PVModul
            Dim listeReihen As List(Of ModulReihe)
            Dim dieReihe As ModulReihe
            Dim anzHorizontaleRails As Integer = 0

            ' Goes row by row, counting modules that have no lower neighbour, which are the
            ' bottom-edge modules of that row.
            For Each listeReihen In Me.ModulReihenVonOben.Values
                For Each dieReihe In listeReihen
                    Dim nUebergeordneteSchienen = 0

                    For Each modul In dieReihe.ModuleDerReihe
                        If Not modul.hatUnterenNachbar Then
                            nUebergeordneteSchienen += 1
                        End If
                    Next

                    ' Each started pair of bottom-edge modules needs one anchor, rounded up.
                    ' Example: 5 bottom modules give ceil(2.5) = 3 and 1 gives 1. Rows with no
                    ' bottom-edge module add nothing.
                    If nUebergeordneteSchienen > 0 Then
                        'a block of two pvmodules attaches to a rail one anchor hook is necessary
                        anzHorizontaleRails = CType(anzHorizontaleRails + Math.Max(Math.Ceiling(nUebergeordneteSchienen / 2.0), 1.0), Integer)
                    End If
                Next
            Next

            Return anzHorizontaleRails
        End Function

        ''' <summary>
        ''' Erzeugt zusammengefasste ModulFelder aller Obenliegenden Module
        ''' </summary>
        ''' <param name="p_ListeModule">Module welche zusammengefasst werden sollen</param>
        ''' <param name="p_AbstandHorizontal_mm">Abstand in horizontaler richtung, um zu definieren wann zwei Module noch zusammenhängen</param>
        ''' <param name="p_AbstandVertikal_mm">Abstand in vertikaler Richtung, um zu definieren wann zwei Module noch zusammenhängen</param>
        ''' <returns>Liste mit den Modulen die zusammengefasst wurden</returns>
        Private Overloads Shared Function erzeugeZusammenGefassteModulFelder(ByVal p_ListeModule As System.Collections.Generic.ICollection(Of PVModul), ByVal p_AbstandHorizontal_mm As Double, ByVal p_AbstandVertikal_mm As Double, ByRef r_dach As UserRoofComplete) As System.Collections.Generic.ICollection(Of IModulFeld)
            'Aufgrund der Rundung kann es sein dass wir bis zu 5mm voneinander entfernte Module dennoch als zusammenhängend
            'bei der Kontaktpunkte Erzeugung erkennen. Das muss aber passieren denn sonst würden falsche Kontraktpunkte erzeugt werden,
            'obwohl gar keine sind
            Dim range As Double = 0.01
            Dim listeModuleVonObenEinfuegen As System.Collections.Generic.List(Of IModulFeld) = Nothing

            'abstandhorizontal und abstandvertikal um 1% vergrößern um sicherzustellen das keine Kontaktpunkte fehlen
            'denn die Module sind nur auf 5mm genau.
            p_AbstandHorizontal_mm *= 1 + range
            p_AbstandVertikal_mm *= 1 + range

            ' Fresh neighbour lists are created for every module in the collection. Links from
            ' earlier runs are dropped, and only modules passed in together can become neighbours.
            For Each modul In p_ListeModule
                modul.LinkeNachbarn = DirectCast(New List(Of PVModul), IList(Of PVModul))
                modul.RechteNachbarn = DirectCast(New List(Of PVModul), IList(Of PVModul))
                modul.ObereNachbarn = DirectCast(New List(Of PVModul), IList(Of PVModul))
                modul.UntereNachbarn = DirectCast(New List(Of PVModul), IList(Of PVModul))
            Next

            'Kontakpunkte erzeugen anhand der Nachbarn des jeweils anderen
            For Each modul In p_ListeModule
                ' Y grows downward here: the top edge is PositionInMM.Y and the bottom edge is Y
                ' plus height.
                Dim m1links As Double = modul.PositionInMM.X
                Dim m1RechtsZwEntf As Double = modul.PositionInMM.X + modul.sizeInMM.Width
                Dim m1Oben As Double = modul.PositionInMM.Y
                Dim m1UntenZwEntf As Double = modul.PositionInMM.Y + modul.sizeInMM.Height
                Dim m2links As Double
                Dim m2Oben As Double
                Dim m2unten As Double
                Dim m2rechts As Double
                For Each m2 In p_ListeModule
                    If modul Is m2 Then Continue For
                    m2links = m2.PositionInMM.X
                    m2rechts = m2.PositionInMM.X + m2.sizeInMM.Width
                    m2Oben = m2.PositionInMM.Y
                    m2unten = m2.PositionInMM.Y + m2.sizeInMM.Height

                    ' m2 is a left neighbour when its right edge lies strictly left of m1's left
                    ' edge but within the gap, and its top or bottom edge falls inside m1's
                    ' vertical span. Example: m1 left 1000, gap 20.2 and m2 right 985 qualify.
                    If m2rechts + p_AbstandHorizontal_mm >= m1links AndAlso m2rechts < m1links Then 'oder size.width kontrolle
                        If m2Oben >= m1Oben AndAlso m2Oben <= m1UntenZwEntf OrElse
                           m2unten >= m1Oben AndAlso m2unten <= m1UntenZwEntf Then

                            ' Links are stored on both modules. Each pair is visited twice, once
                            ' from each side, so the Contains checks stop duplicates.
                            If Not modul.LinkeNachbarn.Contains(m2) Then
                                modul.LinkeNachbarn.Add(m2)
                            End If
                            If Not m2.RechteNachbarn.Contains(modul) Then
                                m2.RechteNachbarn.Add(modul)
                            End If
                        End If
                    End If

                    ' This mirrors the left test: m2's left edge lies strictly right of m1's right
                    ' edge, within the gap, with vertical overlap as before.
                    If m2links - p_AbstandHorizontal_mm <= m1RechtsZwEntf AndAlso m2links > m1RechtsZwEntf Then
                        If m2Oben >= m1Oben AndAlso m2Oben <= m1UntenZwEntf OrElse
                           m2unten >= m1Oben AndAlso m2unten <= m1UntenZwEntf Then

                            If Not modul.RechteNachbarn.Contains(m2) Then
                                modul.RechteNachbarn.Add(m2)
                            End If
                            If Not m2.LinkeNachbarn.Contains(modul) Then
                                m2.LinkeNachbarn.Add(modul)
                            End If
                        End If
                    End If

                    ' m2 lies above m1 when its bottom edge is strictly above m1's top and within
                    ' the gap, and its left or right edge falls inside m1's horizontal span.
                    If m2unten + p_AbstandVertikal_mm >= m1Oben AndAlso m2unten < m1Oben Then
                        If m2links >= m1links AndAlso m2links <= m1RechtsZwEntf OrElse
                         m2rechts >= m1links AndAlso m2rechts <= m1RechtsZwEntf Then

                            If Not modul.ObereNachbarn.Contains(m2) Then
                                modul.ObereNachbarn.Add(m2)
                            End If
                            If Not m2.UntereNachbarn.Contains(modul) Then
                                m2.UntereNachbarn.Add(modul)
                            End If
                        End If
                    End If

                    ' The >= here accepts a module whose top equals m1's bottom exactly. The
                    ' strict test above does not, so modules that touch exactly are still linked,
                    ' once from the upper module's side.
                    If m2Oben - p_AbstandVertikal_mm <= m1UntenZwEntf AndAlso m2Oben >= m1UntenZwEntf Then
                        If m2links >= m1links AndAlso m2links <= m1RechtsZwEntf OrElse
                         m2rechts >= m1links AndAlso m2rechts <= m1RechtsZwEntf Then
                            If Not modul.UntereNachbarn.Contains(m2) Then
                                modul.UntereNachbarn.Add(m2)
                            End If
                            If Not m2.ObereNachbarn.Contains(modul) Then
                                m2.ObereNachbarn.Add(modul)
                            End If
                        End If
                    End If

                Next

            Next

            'Über Module welche schon kontrolliert wurden iterieren und ListeModuleVonObenEinfuegen zusammensetzen
            Dim listeModuleOK As List(Of PVModul) = New List(Of PVModul)
            ' Works on a copy so members can be removed as they are grouped. Each pass takes the
            ' first remaining module, collects the connected field starting from it and wraps that
            ' field in a new RelayEinlagig.
            listeModuleOK.AddRange(p_ListeModule)

            While (listeModuleOK.Count > 0)
                'Module anhand der kontrollierten Module zusammenfassen
                Dim liste = New List(Of PVModul)
                liste = StatischesModulfeld.erzeugeZusammenhaengendesFeld(listeModuleOK.Item(0), liste)
                ' The result list is created only when a first group exists. Empty input therefore
                ' returns Nothing, which the public overload checks for.
                If listeModuleVonObenEinfuegen Is Nothing Then
                    'Hier wird die Liste erzeugt, zweimaliges aufrufen wurde gelöst
                    listeModuleVonObenEinfuegen = New List(Of IModulFeld)
                End If
                'Zum Datensatz hizufügen
                listeModuleVonObenEinfuegen.Add(New RelayEinlagig(liste, r_dach.RoofElemente1, r_dach.DatenZeichnung))
                'entfernen der Module welche in der Liste Modul Von Oben Einfügen sind
                For Each mdl In liste
                    ' Removing the grouped modules keeps them out of later groups, and the loop
                    ' ends once every module has been placed.
                    listeModuleOK.Remove(mdl)
                Next
            End While
            Return listeModuleVonObenEinfuegen
        End Function

#End Region

        ''' <summary>
        ''' Portrait and landscape modules are grouped separately, each with its own gap sizes.
        ''' Neighbour lists are reset per call, so modules of different orientation never end up in
        ''' one field. Portrait fields come first in the result.
        ''' </summary>
        Public Overrides Function erzeugeZusammenGefassteModulFelder(ByVal p_ListeModule As System.Collections.Generic.ICollection(Of PVModul), ByVal p_HochkantAbstandHorizontal_mm As Double, ByVal p_HochkantAbstandVertikal_mm As Double, ByVal p_QuerAbstandHorizontal_mm As Double, ByVal p_QuerAbstandVertikal_mm As Double, ByRef r_Dach As UserRoofComplete, ByVal p_EinrueckungMontageschieneProzent As Double) As System.Collections.Generic.ICollection(Of IModulFeld)
            Dim modul As PVModul
            'Liste der Module aufteilen in Hochkant und Querkant
            Dim listeModuleQuerkant As List(Of PVModul) = New List(Of PVModul)
            Dim listeModuleHochkant As List(Of PVModul) = New List(Of PVModul)
            Dim listeModuleVonObenEinfuegen As System.Collections.Generic.List(Of IModulFeld)
            Dim listeModulVonObenQuerkant As ICollection(Of IModulFeld)
            Dim listeModulVonObenHochkant As ICollection(Of IModulFeld)

            For Each modul In p_ListeModule
                If modul.Hochkant Then listeModuleHochkant.Add(modul) Else listeModuleQuerkant.Add(modul)
            Next

            listeModuleVonObenEinfuegen = New List(Of IModulFeld)

            listeModulVonObenHochkant = erzeugeZusammenGefassteModulFelder(listeModuleHochkant, p_HochkantAbstandHorizontal_mm, p_HochkantAbstandVertikal_mm, r_Dach)
            ' The grouping function returns Nothing when a list is empty. Only non-empty results
            ' are appended, so the returned list is never Nothing.
            If Not listeModulVonObenHochkant Is Nothing Then listeModuleVonObenEinfuegen.AddRange(listeModulVonObenHochkant)
            listeModulVonObenQuerkant = erzeugeZusammenGefassteModulFelder(listeModuleQuerkant, p_QuerAbstandHorizontal_mm, p_QuerAbstandVertikal_mm, r_Dach)
            If Not listeModulVonObenQuerkant Is Nothing Then listeModuleVonObenEinfuegen.AddRange(listeModulVonObenQuerkant)

            Return listeModuleVonObenEinfuegen
        End Function

    End Class

End Namespace
