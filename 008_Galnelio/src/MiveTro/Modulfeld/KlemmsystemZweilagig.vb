' Builds and maintains the two-layer clamp rack for one static module field. The rack has a layer
' of base rails, laid either along the roof construction members or freely, a layer of module
' carrier rails crossing them, and fastening points taken from rail crossings or from where base
' rails meet the roof construction. setzeGestellsystem empties the three lists and rebuilds them
' in a fixed order: base rails, carrier rails, fastening points, then the cantilever and extension
' checks. schienenVerlaengern reruns only the fastening and cantilever steps after an edge is
' extended. Counting properties derive clamp, fastener, crossing and holder numbers from the
' current lists, and setzeGestellsystemInRoofelemente adds them to the roof and the demand list.
' Shared functions group modules into connected fields by neighbour detection, separately for
' portrait and landscape modules, and create one instance per group.
Imports Galnelio.Dachzeichnung.Controls
Imports Galnelio.Dachzeichnung
Imports PVscout.Gestellsystem

Namespace MiveTro.Modulfeld
''' <summary>
''' Overrides the layout, extension and field-building hooks of StatischesModulfeld; all geometry is
''' read through the inherited DatenZeichnung, RoofElemente, module lists and field bounds.
''' </summary>
Public Class KlemmsystemZweilagig
    Inherits StatischesModulfeld

    'für Zweilagige Klemmsystem
    Private m_GrundSchienen As List(Of Rail)
    Private m_ModultraegerSchienen As List(Of Rail)
    Private m_BefestigungsPunkte As List(Of RafterPoint)

#Region "prüft die Dimensionierung"
    ''' <summary>
    ''' Hands the current rails and roof geometry to the shared cross-layout check; it reads
    ''' DachKonstruktionen(0), so it relies on at least one roof construction existing, which
    ''' setzeGestellsystem checks before calling it.
    ''' </summary>
    Protected Overrides Sub fehlerhafteModuleAufVerlaengernPruefen()
        GestellsystemFunktionen.fehlerhafteModuleAufVerlaengernPruefenKreuzverbund(Me.PvModule, Me.GrundSchienen, Me.ModultraegerSchienen, Me.RoofElemente.GesamteDachkonstruktionAufDach, Me.ModulausrichtungHochkant, Me.DachKonstruktionenAusrichtungVertikal, Me.DachKonstruktionen(0).ArtDerDachkonstruktion, Me.Gestellsystem.SchienenbreiteEindimensional_m, Me.BreiteDK_cm, Me.Skalierungsfaktor, Me.RoofElemente, Me.outofroof)
    End Sub
#End Region

#Region "prüft die von der Anzahl benötigten Haken/m²"
    ''' <summary>
    ''' Fixed value of one hook per square metre for this system; HakenProQm and
    ''' setzeGrundSchienenFrei both read it.
    ''' </summary>
    Protected Overrides Function getHakenProQmTheoretisch() As Double
        Return 1
    End Function
#End Region

#Region "Leitungen verlängern"
    ''' <summary>
    ''' Extends the rails at one edge of the field in the given direction, starting from p_Modul. If
    ''' p_Modul is already in the per-direction list of extended modules, the call returns at once
    ''' and changes nothing. Otherwise the modules on the same edge are collected and filtered, then
    ''' passed to the shared overhang correction along with both rail layers and the four
    ''' per-direction lists. Afterwards their error flags are reset, and the fastening points and
    ''' cantilever check are rebuilt.
    ''' </summary>
    Public Overrides Sub schienenVerlaengern(ByVal p_Modul As PVModul, ByVal p_Richtung As Galnelio.Typ.Richtung)
        Dim myModulFeld As ModulField
        Dim mitVerschoebbareSchienen As Boolean = False

        ' p_Modul is matched by ID, not by reference, against the list for the requested
        ' direction; a direction outside the four cases leaves the flag False and the extension
        ' proceeds.
        Select Case p_Richtung
            Case Galnelio.Typ.Richtung.LINKS
                For Each myPVModul As PVModul In nachLinksVerlaengertePvms
                    If myPVModul.ID = p_Modul.ID Then
                        mitVerschoebbareSchienen = True
                        Exit For
                    End If
                Next

            Case Galnelio.Typ.Richtung.RECHTS
                For Each myPVModul As PVModul In nachRechtsVerlaengertePvms
                    If myPVModul.ID = p_Modul.ID Then
                        mitVerschoebbareSchienen = True
                        Exit For
                    End If
                Next

            Case Galnelio.Typ.Richtung.UNTEN
                For Each myPVModul As PVModul In nachUntenVerlaengertePvms
                    If myPVModul.ID = p_Modul.ID Then
                        mitVerschoebbareSchienen = True
                        Exit For
                    End If
                Next

            Case Galnelio.Typ.Richtung.OBEN
                For Each myPVModul As PVModul In nachObenVerlaengertePvms
                    If myPVModul.ID = p_Modul.ID Then
                        mitVerschoebbareSchienen = True
                        Exit For
                    End If
                Next
        End Select

        If mitVerschoebbareSchienen Then
            Return
        End If

        ' Guards the later reads of DachKonstruktionen(0) in the overhang correction and in
        ' setzeBefestigungsmittel.
        If Me.DachKonstruktionen.Count = 0 Then Return

        'Ermittlung der Listen für die Verlängerung
        Dim listeGegenueberliegendeModule As New List(Of PVModul)
        Dim listeModuleGleicherKante As New List(Of PVModul)
        ' Both lists are filled by the call; only the same-edge list is used below.
        Me.RoofElemente.setListenMitModulenGleicherKanteVonRefModulAbhaengigRichtung(p_Modul, p_Richtung, listeModuleGleicherKante, listeGegenueberliegendeModule)

        Dim listeZeigeZuVerlaengerndeModule As New List(Of PVModul)
        For Each myModul As PVModul In listeModuleGleicherKante
            ' Each module is resolved through getModul by its ID and kept only if
            ' istModulRelevantZumVerlaengern accepts it for this direction.
            Dim myRelevantesModul As PVModul = Me.getModul(myModul.ID)
            If Me.istModulRelevantZumVerlaengern(myRelevantesModul, p_Richtung) Then
                listeZeigeZuVerlaengerndeModule.Add(myRelevantesModul)
            End If
        Next

        myModulFeld = Nothing
        ' The field is looked up through the first relevant module only; when no module qualifies,
        ' myModulFeld stays Nothing and is passed to the overhang correction as such.
        If listeZeigeZuVerlaengerndeModule IsNot Nothing AndAlso listeZeigeZuVerlaengerndeModule.Count > 0 Then
            Dim relevanteModulId As Integer
            relevanteModulId = -1
            relevanteModulId = Me.RoofElemente.getModulFeldID(listeZeigeZuVerlaengerndeModule(0).ID)
            Try
                ' A failing lookup is swallowed, which also leaves myModulFeld as Nothing.
                myModulFeld = Me.RoofElemente.ListeModulFelder(relevanteModulId)
            Catch ex As Exception
            End Try
        End If

        ' Überkragung korrigieren
        GestellsystemFunktionen.UeberkragungKoriegierenKreuzverbund(listeZeigeZuVerlaengerndeModule, p_Richtung, Me.GrundSchienen, m_ModultraegerSchienen, Me.RoofElemente.GesamteDachkonstruktionAufDach, Me.ModulausrichtungHochkant, Me.DachKonstruktionenAusrichtungVertikal, Me.DachKonstruktionen(0).ArtDerDachkonstruktion, Me.Gestellsystem.SchienenbreiteEindimensional_m, Me.BreiteDK_cm, Me.Skalierungsfaktor, Me.RoofElemente, nachLinksVerlaengertePvms, nachRechtsVerlaengertePvms, nachUntenVerlaengertePvms, nachObenVerlaengertePvms, myModulFeld)

        ' Only the modules handled by this extension lose their error flag; modules elsewhere in
        ' the field keep theirs.
        For Each myPVModul As PVModul In listeZeigeZuVerlaengerndeModule
            myPVModul.HasError = False
        Next

        ' The points are cleared first because the parallel branch of setzeBefestigungsmittel
        ' appends to BefestigungsPunkte, which would otherwise keep the old points next to the new
        ' ones.
        Me.BefestigungsPunkte.Clear()
        Me.setzeBefestigungsmittel()
        ' Runs after the points are rebuilt because the cantilever check receives the rails and
        ' the fastening points together.
        Me.kragArmPruefen()
    End Sub
#End Region

#Region "setzt die Gestellsysteme - wird immer aufgerufen, wenn ein Modul bzw. ein Gestellsystem hinzugefügt oder verändert wird"
    ''' <summary>
    ''' Rebuilds the whole rack. The three lists are emptied first so no rails or points of an
    ''' earlier layout survive. Then, if calculation is possible and roof constructions exist, base
    ''' rails, carrier rails and fastening points are laid in that order, followed by the cantilever
    ''' and extension checks. The order matters because fastening points are derived from both rail
    ''' layers and the checks read all three lists.
    ''' </summary>
    Public Overrides Sub setzeGestellsystem()

        Try
            'Grundschienen löschen
            Me.GrundSchienen.Clear()

            'Modultraegerschienen löschen
            Me.ModultraegerSchienen.Clear()

            'Befestigungspunkte löschen
            Me.BefestigungsPunkte.Clear()

            'Modul vorhanden - Systemdaten fehlen
            If Not Me.BerechnungMoeglich(Me.Gestellsystem.Modul) Then
                ' Missing system data ends the rebuild with empty lists and leaves the module
                ' error flags as they were.
                Return
            End If

            ' Without roof constructions nothing is laid and the loop below flags every module.
            If Me.DachKonstruktionen.Count > 0 Then
                ' Grundschienen setzen
                Me.setzeGrundSchienen()

                ' Carrier rails follow the module rows and columns rather than the base rails,
                ' using the end clamp distance, rail width, tolerance and the indent percentage of
                ' the field.
                GestellsystemFunktionen.setzeSchienenMontageSchiene(Me.ModultraegerSchienen, Me.ModulSpaltenVonLinks, Me.ModulReihenVonOben, Me.Gestellsystem.EndklemmAbstand_m, Me.Gestellsystem.SchienenbreiteEindimensional_m, Me.Skalierungsfaktor, Me.RoofElemente, Me.ModulausrichtungHochkant, Me.Gestellsystem.Toleranz_m, Me.EinrueckungMontageschieneProzent)

                Me.setzeBefestigungsmittel()
                Me.kragArmPruefen()
                Me.fehlerhafteModuleAufVerlaengernPruefen()
                ' Returning here skips the error marking that applies only when no roof
                ' construction exists.
                Return
            End If

            'ohne Dachkonstruktionen sind alle Module fehlerhaft
            For Each myPVModul As PVModul In Me.PvModule
                myPVModul.HasError = True
            Next

        Catch ex As Exception
            ' A failed layout leaves no partial rails or points, and every module of the field is
            ' flagged as faulty.
            Console.WriteLine(ex.ToString())
            Me.GrundSchienen.Clear()
            Me.ModultraegerSchienen.Clear()
            Me.BefestigungsPunkte.Clear()
            For Each myPVModul As PVModul In Me.PvModule
                myPVModul.HasError = True
            Next
        End Try

    End Sub
#End Region

#Region "wird nur vom Modulfeld bei der Übernahme von Modulen aufgerufen"
    ''' <summary>
    ''' Transfers the field's result to the roof: carrier and base rails are appended to the roof's
    ''' rail list, points to its rafter points, and the counts are added to the demand list. Because
    ''' everything is appended and added, a second call for the same field adds the same items and
    ''' counts again.
    ''' </summary>
    Public Overrides Sub setzeGestellsystemInRoofelemente(ByRef r_roofElemente As RoofElemente, ByRef r_bedarfsListe As BedarfsListe.BedarfsListe)

        'Schienen an das Dach anfügen
        r_roofElemente.ListeSchienen.AddRange(Me.ModultraegerSchienen)
        'Grundschienen an das Dach anfügen
        r_roofElemente.ListeSchienen.AddRange(Me.GrundSchienen)
        r_roofElemente.RafterPoints.AddRange(Me.BefestigungsPunkte)

        r_bedarfsListe.AnzahlEndklemmen_St += Me.anzahlEndklemmen
        r_bedarfsListe.AnzahlMittelklemmen_St += Me.anzahlMittelklemmen
        r_bedarfsListe.AnzahlBefestigungsmittel_St += Me.anzahlBefestigungsmittel
        r_bedarfsListe.AnzahlDerSchnittpunkteDerSchienen += Me.anzahlKreuzungspunkte
        ' The holder count from anzahlModulhalter is booked as standoff supports.
        r_bedarfsListe.AnzahlAufstaenderungsStuetzen_St += Me.anzahlModulhalter
    End Sub
#End Region

#Region "setzt die Gestellsysteme aus dem Dach in das Modulfeld"
    ''' <summary>
    ''' Takes rails and points stored on the roof back into this field: every rail whose type is
    ''' GRUNDSCHIENE becomes a base rail and every other rail a carrier rail. Existing entries are
    ''' kept and the incoming ones appended.
    ''' </summary>
    Public Overrides Sub setzeGestellsystemInModulfeld(ByVal p_schienen As System.Collections.Generic.List(Of Galnelio.Dachzeichnung.Controls.Rail), ByVal p_bfm As System.Collections.Generic.List(Of Galnelio.Dachzeichnung.Controls.RafterPoint))
        'Grund- und Modulträgerschienen unterscheiden und dem Modulfeld respektive zuordnen
        For Each mySchiene As Rail In p_schienen
            If mySchiene.ArtDerSchiene = enumArtDerSchiene.GRUNDSCHIENE Then
                Me.GrundSchienen.Add(mySchiene)
            Else
                Me.ModultraegerSchienen.Add(mySchiene)
            End If
        Next

        'Befestigungspunkte der Schienen an das Modulfeld abgeben
        Me.BefestigungsPunkte.AddRange(p_bfm)
    End Sub
#End Region

#Region "Eigenschaften, Parameter und Funktionen für das Bilden aller Schienen, die für die Befestigung notwendigen Sind"
    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' Used by the shared field builder to create one field for each connected group of modules.
    ''' </summary>
    Private Sub New(ByVal p_Module As List(Of PVModul), _
                   ByVal p_Roofelemente As RoofElemente, _
                   ByVal p_DatenZeichnung As PVscout.Dachzeichnung.DatenDachzeichnung)
        MyBase.New(p_Module, p_Roofelemente, p_DatenZeichnung)

    End Sub

    'Eigenschaften
#Region "Liste aller Gestellsystemschienen"
    Public Property GrundSchienen() As List(Of Rail)
        Get
            If Me.m_GrundSchienen Is Nothing Then
                Me.m_GrundSchienen = New List(Of Rail)
            End If
            Return Me.m_GrundSchienen
        End Get
        Set(ByVal value As List(Of Rail))
            Me.m_GrundSchienen = value
        End Set
    End Property

    Public Property ModultraegerSchienen() As List(Of Rail)
        Get
            If Me.m_ModultraegerSchienen Is Nothing Then
                Me.m_ModultraegerSchienen = New List(Of Rail)
            End If
            Return Me.m_ModultraegerSchienen
        End Get
        Set(ByVal value As List(Of Rail))
            Me.m_ModultraegerSchienen = value
        End Set
    End Property

#End Region

    Public Property BefestigungsPunkte() As List(Of RafterPoint)
        Get
            If Me.m_BefestigungsPunkte Is Nothing Then
                Me.m_BefestigungsPunkte = New List(Of RafterPoint)
            End If
            Return Me.m_BefestigungsPunkte

        End Get
        Set(ByVal value As List(Of RafterPoint))
            Me.m_BefestigungsPunkte = value
        End Set
    End Property

#Region "Gestellsysteminformationen"

    ''' <summary>
    ''' The rail widths, end clamp distance, tolerance, cantilever length and jedeXteDk used
    ''' throughout this class are all read through this property.
    ''' </summary>
    Public ReadOnly Property Gestellsystem() As PVscout.Gestellsystem.MiveTro.ZweilagigesKlemmsystem
        Get
            Return Me.DatenZeichnung.Gestellsystem
        End Get
    End Property

    Private ReadOnly Property BaseGestellsystem() As PVscout.BaseGestellsystem.LANNELIA
        Get
            Return Me.DatenZeichnung.BaseGestellsystem
        End Get
    End Property

    Public ReadOnly Property HakenProQm() As Double
        Get
            Return getHakenProQmTheoretisch()
        End Get
    End Property

    ''' <summary>
    ''' Chooses which roof construction members carry the rack. With standing seams shown and
    ''' fastening on the roof covering, the vertical BLECHDACH members are returned; on a
    ''' SPARRENDACH roof, the vertical SPARRENDACH members; in every other case the horizontal
    ''' members. The seam test comes first, so it overrides the SPARRENDACH case.
    ''' </summary>
    Public ReadOnly Property DachKonstruktionen() As System.Collections.Generic.List(Of Dachkonstruktion)
        Get
            If Me.DatenZeichnung.HochsickenAnzeigen AndAlso Me.DatenZeichnung.BaseGestellsystem.istBefestiungAufDachEindeckung() Then
                Return getVertikaleDk(Galnelio.Typ.Dachkonstruktion.BLECHDACH)
            End If

            If Me.DatenZeichnung.DachKonstruktion = Galnelio.Typ.Dachkonstruktion.SPARRENDACH Then
                Return getVertikaleDk(Galnelio.Typ.Dachkonstruktion.SPARRENDACH)
            End If

            Return getHorizontaleDk()
        End Get
    End Property

    ''' <summary>
    ''' Mirrors the branches of DachKonstruktionen: it is True exactly in the two cases where that
    ''' property returns vertical members, and the two must be changed together.
    ''' </summary>
    Public ReadOnly Property DachKonstruktionenAusrichtungVertikal() As Boolean
        Get
            'Vorausgesetzt eine Dachkonstruktion ist vertikal und vertikale Dachkonstrktion per Methode 'getVertikaleDk'
            'nachsehn
            If Me.DatenZeichnung.HochsickenAnzeigen AndAlso Me.DatenZeichnung.BaseGestellsystem.istBefestiungAufDachEindeckung() Then
                Return True
            End If

            If Me.DatenZeichnung.DachKonstruktion = Galnelio.Typ.Dachkonstruktion.SPARRENDACH Then
                Return True
            End If

            Return False
        End Get
    End Property
#End Region

#Region "Anzahl der Endklemmen"
    ''' <summary>
    ''' Two end clamps per carrier rail; for example, 4 carrier rails give 8.
    ''' </summary>
    Public ReadOnly Property anzahlEndklemmen() As Integer
        Get
            Return Me.ModultraegerSchienen.Count * 2
        End Get
    End Property
#End Region

#Region "Anzahl der Mittelklemmen: pro Reihe bzw. pro Spalte -1 = 1 Modultraegerschiene "

    ''' <summary>
    ''' Counts two middle clamps for every gap between adjacent modules in a row for portrait
    ''' fields, or in a column for landscape fields. For example, a row of 5 modules has 4 gaps and
    ''' adds 8, while a single-module row adds 0.
    ''' </summary>
    Public ReadOnly Property anzahlMittelklemmen() As Integer
        Get
            Dim myAnzahlAufstaenderungsstuetzen As Integer = 0

            If Me.ModulausrichtungHochkant Then
                'Anzahl je Reihe
                For Each myModulreihen As List(Of ModulReihe) In Me.ModulReihenVonOben.Values
                    For Each myReihe As ModulReihe In myModulreihen
                        myAnzahlAufstaenderungsstuetzen += (myReihe.ModuleDerReihe.Count - 1) * 2
                    Next
                Next
            Else
                'Anzahl je Spalte
                For Each myModulspalte As List(Of ModulSpalte) In Me.ModulSpaltenVonLinks.Values
                    For Each myReihe As ModulSpalte In myModulspalte
                        myAnzahlAufstaenderungsstuetzen += (myReihe.PVModule.Count - 1) * 2
                    Next
                Next
            End If
            Return myAnzahlAufstaenderungsstuetzen

        End Get

    End Property
#End Region

#Region "Anzahl der Befestigungsmittel und Rafterpoints"
    ''' <summary>
    ''' Reflects the points after zigzag selection, since the selection works on the same list.
    ''' </summary>
    Public ReadOnly Property anzahlBefestigungsmittel() As Integer
        Get
            Return Me.BefestigungsPunkte.Count
        End Get
    End Property
#End Region

#Region "Anzahl der Kreuzungspunkte"
    ''' <summary>
    ''' For each carrier rail, counts the base rails whose rectangles overlap it with strict
    ''' inequalities, and sums the counts over all carrier rails. Rails that only touch are not
    ''' counted: a carrier rail ending at Right_cm 500 does not cross a base rail starting at
    ''' Left_cm 500.
    ''' </summary>
    Public ReadOnly Property anzahlKreuzungspunkte() As Integer
        Get

            Dim anzahlschienenKreuzungen As Integer = 0

            For Each myModultraegerSchiene As Rail In Me.ModultraegerSchienen
                Dim myGrundSchienen As New List(Of Rail)
                myGrundSchienen = Me.GrundSchienen.FindAll(Function(gt As Rail) gt.Left_cm < myModultraegerSchiene.Right_cm AndAlso gt.Right_cm > myModultraegerSchiene.Left_cm AndAlso gt.Top_cm < myModultraegerSchiene.Bottom_cm AndAlso gt.Bottom_cm > myModultraegerSchiene.Top_cm)
                anzahlschienenKreuzungen += myGrundSchienen.Count
            Next

            Return anzahlschienenKreuzungen
        End Get
    End Property

#End Region

    ''' <summary>
    ''' Counts one holder per module without a lower neighbour, but only when module orientation and
    ''' carrier rail direction match: portrait with horizontal carrier rails, or landscape with
    ''' vertical ones. With no carrier rails the direction defaults to horizontal, so only portrait
    ''' fields can count holders. Any other combination returns 0.
    ''' </summary>
    Public ReadOnly Property anzahlModulhalter() As Integer
        Get
            Dim myHalterungen As Integer = 0
            Dim istSchieneHorizontal As Boolean = True

            If Me.ModultraegerSchienen.Count > 0 Then
                istSchieneHorizontal = Me.ModultraegerSchienen(0).istHorizontal()
            End If

            If Me.ModulausrichtungHochkant AndAlso istSchieneHorizontal Then
                For Each myModul As PVModul In PvModule
                    If Not myModul.hatUnterenNachbar Then
                        myHalterungen += 1
                    End If
                Next
            ElseIf Not Me.ModulausrichtungHochkant AndAlso Not istSchieneHorizontal Then
                For Each myModul As PVModul In PvModule
                    If Not myModul.hatUnterenNachbar Then
                        myHalterungen += 1
                    End If
                Next
            End If

            Return myHalterungen
        End Get
    End Property

    ''' <summary>
    ''' A new list is built on each read from the HasError flags left by the layout and the checks.
    ''' </summary>
    Public ReadOnly Property FehlerhafteModule() As List(Of PVModul)
        Get
            Dim FehlermodulListe As New List(Of PVModul)

            For Each myModul As PVModul In PvModule

                If myModul.HasError Then
                    FehlermodulListe.Add(myModul)

                End If
            Next

            Return FehlermodulListe
        End Get
    End Property

    ''' <summary>
    ''' Seam spacing applies only to vertical constructions with standing seams shown and fastening
    ''' on the roof covering; every other case uses the roof construction spacing.
    ''' </summary>
    Private ReadOnly Property AbstandDK_cm() As Double
        Get
            'Je nach Ausrichtung und Klemmsystem wird der Abstand der Dachkonstruktionen definiert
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
    ''' Makes the same decision as AbstandDK_cm but returns the seam width or the construction
    ''' width. The value is in centimetres; setzeGrundSchienenFrei divides it by 100, while the
    ''' other callers pass it unchanged.
    ''' </summary>
    Private ReadOnly Property BreiteDK_cm() As Double
        Get
            'Je nach Ausrichtung und Klemmsystem wird die Breite der Dachkonstruktionen definiert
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

#End Region

#Region "Setzt ie Ausrichtung der Schienen zur Dachkonstruktion bei der Definition der GRundSchienen"

    ''' <summary>
    ''' Lays base rails along the supplied members; the spacing is converted from centimetres to
    ''' metres before the call, so 80 cm is passed as 0.8.
    ''' </summary>
    Private Sub setzeGrundSchienenParalellZurDk(ByVal DkUnter As System.Collections.Generic.List(Of Dachkonstruktion))

        GestellsystemFunktionen.setzeGrundSchienenParalellZurDkNachVorgabe(Me.GrundSchienen, _
                                                                           Me.PvModule, _
                                                                           DkUnter, _
                                                                           Me.MaximaleBreite_m, _
                                                                           Me.MaximaleHoehe_m, _
                                                                           Me.AbstandDK_cm / 100, _
                                                                           Me.Gestellsystem.SchienenbreiteEindimensional_m, _
                                                                           Me.BreiteDK_cm, _
                                                                           Me.Skalierungsfaktor, _
                                                                           Me.RoofElemente, _
                                                                           Me.DachKonstruktionenAusrichtungVertikal)

    End Sub

#End Region

#Region "die Schienen wieder löschen, die nicht mehr benötigt werden/überflüssig sind -> z.B nach verlängern"
    ''' <summary>
    ''' Lays base rails independently of member positions, using the generator area, the fixed hooks
    ''' per square metre, the two-dimensional rail width and the construction width in metres; the
    ''' literal arguments are passed as they stand.
    ''' </summary>
    Private Sub setzeGrundSchienenFrei()
        GestellsystemFunktionen.setzeGrundSchienenFrei(Me.GrundSchienen, _
                                                       Me.PvModule, _
                                                       Me.DachKonstruktionen, _
                                                       Me.MaximaleBreite_m, _
                                                       Me.MaximaleHoehe_m, _
                                                       105 / 100, _
                                                       0.3D, _
                                                       Me.GeneratorFlaeche_m2, _
                                                       Me.getHakenProQmTheoretisch(), _
                                                       Me.Gestellsystem.SchienenbreiteZweindimensional_m, _
                                                       Me.Links_m, _
                                                       Me.Oben_m, _
                                                       Me.BreiteDK_cm / 100, _
                                                       Me.Skalierungsfaktor, _
                                                       Me.RoofElemente, Me.DachKonstruktionenAusrichtungVertikal, Me.ModulausrichtungHochkant, _
                                                       1, 0)

    End Sub
#End Region

#Region "Schienen mit Orientierung"
    ''' <summary>
    ''' Chooses between laying base rails along the roof construction and laying them freely,
    ''' according to GrundschieneParallelDachkonstruktion. In the parallel case only members inside
    ''' the field's extent and with the matching orientation are used.
    ''' </summary>
    Private Sub setzeGrundSchienen()

        'Aufstellung auf grund der dachkonstruktionsart
        If GrundschieneParallelDachkonstruktion(Me.DatenZeichnung, Me.ModulausrichtungHochkant) Then

            Dim myPositionierteDk As New List(Of Dachkonstruktion)

            For Each myDk As Dachkonstruktion In Me.DachKonstruktionen
                'nur Dachkonstruktionen innerhalb des Modulfelds berücksichtigen
                If Me.DachKonstruktionenAusrichtungVertikal Then
                    ' A 2 cm slack applies on each side. For a field from 1.00 m to 5.00 m, a
                    ' member must have left_cm of at least 98 and right_cm of at most 502, so one
                    ' starting at 99 is used and one starting at 97 is not.
                    If myDk.left_cm + 2 >= Me.Links_m * 100 AndAlso Me.Rechts_m * 100 >= myDk.right_cm - 2 AndAlso myDk.IstVertikal() Then
                        myPositionierteDk.Add(myDk)
                    End If
                Else
                    ' Same test on the vertical extent for horizontal members, using the top and
                    ' bottom edges of the member and the field.
                    If myDk.top_cm(True) + 2 >= Me.Oben_m * 100 AndAlso Me.Unten_m * 100 >= myDk.Bottom_cm(True) - 2 AndAlso myDk.istHorizontal() Then
                        myPositionierteDk.Add(myDk)
                    End If
                End If
            Next

            Me.setzeGrundSchienenParalellZurDk(myPositionierteDk)
        Else
            Me.setzeGrundSchienenFrei()
        End If

    End Sub
#End Region

#Region "Befestigunspunkteerzeugung"

    ''' <summary>
    ''' Creates fastening points for the current rails and then thins them. In the parallel case
    ''' each overlap of a carrier rail with a base rail yields one point on the centre lines of both
    ''' rails. Otherwise the shared function places points where base rails cross roof construction
    ''' members near the field. In both cases the base rails are sorted before selectiereBfpZickZack
    ''' chooses points with Gestellsystem.jedeXteDk, so the sort must come before the selection.
    ''' </summary>
    Private Sub setzeBefestigungsmittel()

        If GrundschieneParallelDachkonstruktion(Me.DatenZeichnung, Me.ModulausrichtungHochkant) Then

            Dim myNeueBefPunkte As List(Of PointF) = New List(Of PointF)

            'Schnittpunkte der Schienenkreuzungen für die Befestigungspunkte bestimmen
            For Each myTragSchiene As Rail In Me.ModultraegerSchienen

                Dim myGrundSchienen As New List(Of Rail)
                ' The overlap test is the same as in anzahlKreuzungspunkte, so each crossing
                ' counted there yields one point here before thinning.
                myGrundSchienen = Me.GrundSchienen.FindAll(Function(grundSchiene As Rail) _
                                                              grundSchiene.Right_cm > myTragSchiene.Left_cm AndAlso _
                                                              grundSchiene.Left_cm < myTragSchiene.Right_cm AndAlso _
                                                              myTragSchiene.Bottom_cm > grundSchiene.Top_cm AndAlso _
                                                              myTragSchiene.Top_cm < grundSchiene.Bottom_cm)

                For Each myGrundSchiene As Rail In myGrundSchienen
                    ' Schnittpunkt in der Mitte beider Schienen
                    If Not myTragSchiene.IstVertikal() Then
                        ' Horizontal carrier rail: x comes from the base rail's centre and y from
                        ' the carrier rail's centre. For example, a base rail at Left_cm 200 with
                        ' width 4 gives x 202, and a carrier rail at Top_cm 300 with height 4
                        ' gives y 302; the vertical case swaps the roles.
                        myNeueBefPunkte.Add(New PointF(CSng(myGrundSchiene.Left_cm + myGrundSchiene.RailSize.Width * 0.5), CSng(myTragSchiene.Top_cm + myTragSchiene.RailSize.Height * 0.5)))
                    Else
                        myNeueBefPunkte.Add(New PointF(CSng(myTragSchiene.Left_cm + myTragSchiene.RailSize.Width * 0.5), CSng(myGrundSchiene.Top_cm + myGrundSchiene.RailSize.Height * 0.5)))
                    End If
                Next
            Next

            For Each myPunkt As PointF In myNeueBefPunkte
                ' Points are created with the roof's current scale factor from GetFactor.
                Dim myBefestigungsPunkt As RafterPoint = New RafterPoint(myPunkt, Me.RoofElemente.GetFactor(), Me.RoofElemente, -1, 10)
                Me.BefestigungsPunkte.Add(myBefestigungsPunkt)
            Next

        Else

            ' Takes members of the same kind as the first entry of DachKonstruktionen that lie
            ' within the field widened by one construction spacing on each side, plus 1 cm slack.
            ' Members just outside the field can therefore still carry fastenings. For vertical
            ' members, a field from 100 to 500 cm with 80 cm spacing accepts left_cm from 19 and
            ' right_cm up to 581.
            Dim myList As List(Of Dachkonstruktion) = New List(Of Dachkonstruktion)

            For Each myDk As Dachkonstruktion In Me.RoofElemente.GesamteDachkonstruktionAufDach

                'nur Dachkonstruktionen gleicher Art
                If myDk.ArtDerDachkonstruktion <> Me.DachKonstruktionen(0).ArtDerDachkonstruktion Then
                    Continue For
                End If

                If Me.DachKonstruktionenAusrichtungVertikal Then
                    If myDk.left_cm + 1 >= Me.Links_m * 100 - Me.AbstandDK_cm AndAlso Me.Rechts_m * 100 + Me.AbstandDK_cm >= myDk.right_cm - 1 AndAlso myDk.IstVertikal() Then
                        myList.Add(myDk)
                    End If
                Else
                    If myDk.top_cm(True) + 1 >= Me.Oben_m * 100 - Me.AbstandDK_cm AndAlso Me.Unten_m * 100 + Me.AbstandDK_cm >= myDk.Bottom_cm(True) - 1 AndAlso myDk.istHorizontal() Then
                        myList.Add(myDk)
                    End If
                End If
            Next

            GestellsystemFunktionen.setzeBefestigungspunkteDkKreuzungsPunkt(Me.BefestigungsPunkte, Me.GrundSchienen, myList, Me.RoofElemente, Me.DachKonstruktionenAusrichtungVertikal, Me.BreiteDK_cm)
        End If

        ' The sort direction follows the first base rail; with no base rails the left-to-right
        ' sorter runs on an empty list.
        If Me.GrundSchienen.Count > 0 AndAlso Me.GrundSchienen(0).istHorizontal() Then
            Me.GrundSchienen.Sort(New StatischesModulfeld.SchienenSorterVonObenNachUnten)
        Else
            Me.GrundSchienen.Sort(New StatischesModulfeld.SchienenSorterVonLinksNachRechts)
        End If

        ' Runs after both branches, so the zigzag thinning applies to points from either placement
        ' method.
        GestellsystemFunktionen.selectiereBfpZickZack(Me.BefestigungsPunkte, Me.GrundSchienen, Me.DachKonstruktionen, Me.Gestellsystem.jedeXteDk)

    End Sub
#End Region

#Region "Kragarm des Modulfelds auf seine Größe prüfen"
    ''' <summary>
    ''' Checks the cantilever against all rails of both layers and the fastening points. System
    ''' lengths are converted from metres to millimetres, so 0.3 m becomes 300. The last flag is
    ''' False only for a PFETTENDACH roof where either no seams are shown or seams are shown without
    ''' fastening on the covering; every other case passes True.
    ''' </summary>
    Private Sub kragArmPruefen()
        Dim outofroofW_KragArm As Boolean
        Dim xGestellSchienen As List(Of Rail)

        xGestellSchienen = New List(Of Rail)
        xGestellSchienen.AddRange(Me.GrundSchienen)
        xGestellSchienen.AddRange(Me.ModultraegerSchienen)

        outofroofW_KragArm = True
        If Me.DatenZeichnung.HochsickenAnzeigen AndAlso Me.DatenZeichnung.DachKonstruktion = Galnelio.Typ.Dachkonstruktion.PFETTENDACH AndAlso Not Me.DatenZeichnung.BaseGestellsystem.istBefestiungAufDachEindeckung() Then
            outofroofW_KragArm = False
        ElseIf Me.DatenZeichnung.DachKonstruktion = Galnelio.Typ.Dachkonstruktion.PFETTENDACH AndAlso Not Me.DatenZeichnung.HochsickenAnzeigen Then
            outofroofW_KragArm = False
        End If

        Dim kragarm_mm As Decimal = Me.Gestellsystem.KragarmEindimensional_m * 1000
        Dim endklemmAbstand_mm As Decimal = Me.Gestellsystem.EndklemmAbstand_m * 1000

        Galnelio.Dachzeichnung.RoofElemente.UeberschrittenenKragarmPruefen(kragarm_mm, endklemmAbstand_mm, Me.PvModule, xGestellSchienen, Me.BefestigungsPunkte, Me.RoofElemente, outofroofW_KragArm)

    End Sub
#End Region

#Region "Modulfelder erzeugen"
    ''' <summary>
    ''' Groups the modules of one orientation into connected fields. The spacing limits are widened
    ''' by 1 percent, so 20 mm becomes 20.2 mm and a gap slightly above the nominal limit still
    ''' counts as adjacent. Neighbour lists are reset on every module, then filled pairwise in both
    ''' directions, and connected groups are cut from the remaining modules until none is left. An
    ''' empty input returns Nothing rather than an empty collection.
    ''' </summary>
    Private Overloads Shared Function erzeugeZusammenGefassteModulFelder(ByVal p_ListeModule As ICollection(Of PVModul),
                                                               ByVal p_AbstandHorizontal_mm As Double,
                                                               ByVal p_AbstandVertikal_mm As Double,
                                                               ByRef r_dach As UserRoofComplete) As ICollection(Of IModulFeld)

        Dim dToleranz = 0.01
        p_AbstandHorizontal_mm *= (1 + dToleranz)
        p_AbstandVertikal_mm *= (1 + dToleranz)

        ' The reset is needed because the lists below are only added to; without it, neighbours
        ' from an earlier run would remain.
        For Each myModul As PVModul In p_ListeModule
            myModul.LinkeNachbarn = New List(Of PVModul)
            myModul.RechteNachbarn = New List(Of PVModul)
            myModul.ObereNachbarn = New List(Of PVModul)
            myModul.UntereNachbarn = New List(Of PVModul)
        Next

        ' Every ordered pair is compared, so the work grows with the square of the module count.
        ' Each match is recorded on both modules, and the Contains checks stop the reverse visit
        ' of the same pair from adding duplicates.
        For Each myModul As PVModul In p_ListeModule
            Dim myX1 As Double = myModul.PositionInMM.X
            Dim myX2 As Double = myModul.PositionInMM.X + myModul.sizeInMM.Width
            Dim myY1 As Double = myModul.PositionInMM.Y
            Dim myY2 As Double = myModul.PositionInMM.Y + myModul.sizeInMM.Height

            For Each myNachbarMoul As PVModul In p_ListeModule
                If myModul Is myNachbarMoul Then
                    Continue For
                End If

                ' A left neighbour must end strictly before the module's left edge and within the
                ' widened gap, and its top or bottom edge must lie inside the module's vertical
                ' span. With a limit of 20.2 and a module left edge of 1000, a neighbour ending at
                ' 985 qualifies and one ending at 1000 does not. A taller neighbour spanning the
                ' module entirely is still linked when the pair is visited from the neighbour's
                ' side.
                Dim myX1OfN As Double = myNachbarMoul.PositionInMM.X
                Dim myX2OfN As Double = myNachbarMoul.PositionInMM.X + myNachbarMoul.sizeInMM.Width
                Dim myY1OfN As Double = myNachbarMoul.PositionInMM.Y
                Dim myY2OfN As Double = myNachbarMoul.PositionInMM.Y + myNachbarMoul.sizeInMM.Height

                'Linke Nachbarn prüfen
                If myX2OfN + p_AbstandHorizontal_mm >= myX1 AndAlso myX2OfN < myX1 Then
                    'obere oder untere Kante des Nachbarn liegt im Bereich des Moduls
                    If (myY1OfN >= myY1 AndAlso myY1OfN <= myY2) OrElse (myY2OfN >= myY1 AndAlso myY2OfN <= myY2) Then
                        'in Liste mit aufnehmen
                        If Not myModul.LinkeNachbarn.Contains(myNachbarMoul) Then
                            myModul.LinkeNachbarn.Add(myNachbarMoul)
                        End If

                        If Not myNachbarMoul.RechteNachbarn.Contains(myModul) Then
                            myNachbarMoul.RechteNachbarn.Add(myModul)
                        End If
                    End If
                End If

                'Rechte Nachbarn prüfen
                If myX1OfN - p_AbstandHorizontal_mm <= myX2 AndAlso myX1OfN > myX2 Then
                    'obere oder untere Kante des Nachbarn liegt im Bereich des Moduls
                    If (myY1OfN >= myY1 AndAlso myY1OfN <= myY2) OrElse (myY2OfN >= myY1 AndAlso myY2OfN <= myY2) Then
                        'in Liste mit aufnehmen
                        If Not myModul.RechteNachbarn.Contains(myNachbarMoul) Then
                            myModul.RechteNachbarn.Add(myNachbarMoul)
                        End If

                        If Not myNachbarMoul.LinkeNachbarn.Contains(myModul) Then
                            myNachbarMoul.LinkeNachbarn.Add(myModul)
                        End If
                    End If
                End If

                'obere Nachbarn prüfen
                If myY2OfN + p_AbstandVertikal_mm >= myY1 AndAlso myY2OfN < myY1 Then
                    'linke oder rechte Kante des Nachbarn liegt im Bereich des Moduls
                    If (myX1OfN >= myX1 AndAlso myX1OfN <= myX2) OrElse (myX2OfN >= myX1 AndAlso myX2OfN <= myX2) Then
                        'in Liste aufnehmen
                        If Not myModul.ObereNachbarn.Contains(myNachbarMoul) Then
                            myModul.ObereNachbarn.Add(myNachbarMoul)
                        End If

                        If Not myNachbarMoul.UntereNachbarn.Contains(myModul) Then
                            myNachbarMoul.UntereNachbarn.Add(myModul)
                        End If
                    End If
                End If

                'untere Nachbarn prüfen
                If myY1OfN - p_AbstandVertikal_mm <= myY2 AndAlso myY1OfN >= myY2 Then
                    'linke oder rechte Kante des Nachbarn liegt im Bereich des Moduls
                    If (myX1OfN >= myX1 AndAlso myX1OfN <= myX2) OrElse (myX2OfN >= myX1 AndAlso myX2OfN <= myX2) Then
                        'in Liste aufnehmen
                        If Not myModul.UntereNachbarn.Contains(myNachbarMoul) Then
                            ' This test accepts a neighbour whose top edge equals the module's
                            ' bottom edge, whereas the left, right and upper tests need a strict
                            ' gap. Modules touching vertically without any gap are therefore
                            ' linked from this side.
                            myModul.UntereNachbarn.Add(myNachbarMoul)
                        End If

                        If Not myNachbarMoul.ObereNachbarn.Contains(myModul) Then
                            myNachbarMoul.ObereNachbarn.Add(myModul)
                        End If
                    End If
                End If

            Next

        Next

        'Jetzt die Module nach ihren NachbarnReihen auf dem Dach erzeugen
        Dim alleModule As New List(Of PVModul)
        ' A copy, so grouped modules can be removed without altering the caller's collection.
        alleModule.AddRange(p_ListeModule)
        Dim myListeModulfelder As List(Of IModulFeld) = Nothing
        While alleModule.Count > 0
            Dim gerasterModulfeldModule As List(Of PVModul) = New List(Of PVModul)
            ' The first remaining module seeds a new group. The fill always includes its seed, so
            ' each pass removes at least one module and the loop ends.
            gerasterModulfeldModule = erzeugeZusammenhaengendesFeld(alleModule(0), gerasterModulfeldModule)

            If myListeModulfelder Is Nothing Then
                myListeModulfelder = New List(Of IModulFeld)
            End If

            ' Each group becomes its own field, built on the roof elements and drawing data of the
            ' passed roof.
            myListeModulfelder.Add(New KlemmsystemZweilagig(gerasterModulfeldModule, _
                                                                   r_dach.RoofElemente1, _
                                                                   r_dach.DatenZeichnung))
            For Each myModul As PVModul In gerasterModulfeldModule
                'als bereits kollektiert entfernen
                alleModule.Remove(myModul)
            Next
        End While

        Return myListeModulfelder

    End Function

    ''' <summary>
    ''' Fügt Module zu einem Modulfeld zusammen, die am Dach eng anliegen
    ''' </summary>
    ''' <param name="p_PVMdul">PVModul</param>
    ''' <param name="p_ZusamemnHaengendeModule">Liste, mit Modulen die Zusammenhängen, diese Liste wird mit zurückgegeben</param>
    ''' <returns>Liste mit zusammenhängenden Modulen</returns>
    ''' <remarks>Funktion wird rekursiv aufgerufen</remarks>
    Protected Shared Function erzeugeZusammenhaengendesFeld(ByVal p_PVMdul As PVModul, ByVal p_ZusamemnHaengendeModule As List(Of PVModul)) As List(Of PVModul)

        ' Neighbours in a direction are followed only when the matching
        ' LiegtXNachbarExakInDerFlucht property of the current module is true, so modules joined
        ' only through offset neighbours end up in separate fields. Each neighbour is added before
        ' the recursive call, which stops cycles; recursion depth grows with the length of the
        ' connected chain.
        If Not p_ZusamemnHaengendeModule.Contains(p_PVMdul) Then
            p_ZusamemnHaengendeModule.Add(p_PVMdul)
        End If

        If p_PVMdul.LiegtLinkerNachbarExakInDerFlucht Then
            Dim myMeinLinkerNachbar As PVModul

            For Each myMeinLinkerNachbar In p_PVMdul.LinkeNachbarn
                If Not p_ZusamemnHaengendeModule.Contains(myMeinLinkerNachbar) Then
                    p_ZusamemnHaengendeModule.Add(myMeinLinkerNachbar)

                    ' The function returns the same list it received, so the reassignment keeps
                    ' every level working on one shared list.
                    p_ZusamemnHaengendeModule = erzeugeZusammenhaengendesFeld(myMeinLinkerNachbar, p_ZusamemnHaengendeModule)
                End If
            Next
        End If

        If p_PVMdul.LiegtRechterNachbarExakInDerFlucht Then
            Dim myMeinRechtenNachbar As PVModul

            For Each myMeinRechtenNachbar In p_PVMdul.RechteNachbarn
                If Not p_ZusamemnHaengendeModule.Contains(myMeinRechtenNachbar) Then
                    p_ZusamemnHaengendeModule.Add(myMeinRechtenNachbar)

                    p_ZusamemnHaengendeModule = erzeugeZusammenhaengendesFeld(myMeinRechtenNachbar, p_ZusamemnHaengendeModule)
                End If
            Next
        End If

        If p_PVMdul.LiegtObererNachbarExakInDerFlucht Then
            Dim myMeinObenNachbar As PVModul

            For Each myMeinObenNachbar In p_PVMdul.ObereNachbarn
                If Not p_ZusamemnHaengendeModule.Contains(myMeinObenNachbar) Then
                    p_ZusamemnHaengendeModule.Add(myMeinObenNachbar)

                    p_ZusamemnHaengendeModule = erzeugeZusammenhaengendesFeld(myMeinObenNachbar, p_ZusamemnHaengendeModule)
                End If
            Next
        End If

        If p_PVMdul.LiegtUntererNachbarExakInDerFlucht Then
            Dim myMeinUntenNachbar As PVModul

            For Each myMeinUntenNachbar In p_PVMdul.UntereNachbarn
                If Not p_ZusamemnHaengendeModule.Contains(myMeinUntenNachbar) Then
                    p_ZusamemnHaengendeModule.Add(myMeinUntenNachbar)

                    p_ZusamemnHaengendeModule = erzeugeZusammenhaengendesFeld(myMeinUntenNachbar, p_ZusamemnHaengendeModule)
                End If
            Next
        End If

        Return p_ZusamemnHaengendeModule
    End Function

    ''' <summary>
    ''' analysiert welche Module zu einem Modulfeld dazugehören und erzeugt auf Basis wirklich zusammenhängender Module die Modulfelder,
    ''' getrennt nach hochkant und quer montierten Modulen
    ''' </summary>
    ''' <param name="p_ListeModule">ListeModule</param>
    ''' <param name="p_HochkantAbstandHorizontal_mm">AbstandsMass horizontal für hochkant montierte Module</param>
    ''' <param name="p_HochkantAbstandVertikal_mm">AbstandsMass vertikal für hochkant montierte Module</param>
    ''' <param name="p_QuerAbstandHorizontal_mm">AbstandsMass horizontal für quer montierte Module</param>
    ''' <param name="p_QuerAbstandVertikal_mm">AbstandsMass vertikal für quer montierte Module</param>
    ''' <param name="r_Dach">Dach</param>
    ''' <returns>Liste mit den erzeugten Modulfeldern</returns>
    ''' <remarks></remarks>
    Public Overrides Function erzeugeZusammenGefassteModulFelder(ByVal p_ListeModule As ICollection(Of PVModul), _
                                                                 ByVal p_HochkantAbstandHorizontal_mm As Double, _
                                                                 ByVal p_HochkantAbstandVertikal_mm As Double, _
                                                                 ByVal p_QuerAbstandHorizontal_mm As Double, _
                                                                 ByVal p_QuerAbstandVertikal_mm As Double, _
                                                                 ByRef r_Dach As UserRoofComplete, ByVal p_EinrueckungMontageschieneProzent As Double) As ICollection(Of IModulFeld)

        ' Splits modules by their Hochkant flag because each orientation has its own spacing
        ' limits. Each part is grouped separately and the results are concatenated with portrait
        ' fields first. A Nothing result from an empty part is skipped, so an empty input yields
        ' an empty list.
        Dim listeQuerModule As List(Of PVModul) = New List(Of PVModul)
        Dim listeHochkantModule As List(Of PVModul) = New List(Of PVModul)

        For Each myModul As PVModul In p_ListeModule
            If myModul.Hochkant Then
                listeHochkantModule.Add(myModul)
            Else
                listeQuerModule.Add(myModul)
            End If

        Next

        Dim myModulFelder As List(Of IModulFeld) = New List(Of IModulFeld)
        ' Resolves to the private four-argument overload of this class.
        Dim myHochkantModulFeld As ICollection(Of IModulFeld) = KlemmsystemZweilagig.erzeugeZusammenGefassteModulFelder(listeHochkantModule, p_HochkantAbstandHorizontal_mm, p_HochkantAbstandVertikal_mm, r_Dach)
        If Not myHochkantModulFeld Is Nothing Then
            myModulFelder.AddRange(myHochkantModulFeld)
        End If

        Dim myQuerModulFeld As ICollection(Of IModulFeld) = KlemmsystemZweilagig.erzeugeZusammenGefassteModulFelder(listeQuerModule, p_QuerAbstandHorizontal_mm, p_QuerAbstandVertikal_mm, r_Dach)
        If Not myQuerModulFeld Is Nothing Then
            myModulFelder.AddRange(myQuerModulFeld)
        End If

        Return myModulFelder
    End Function
#End Region

#Region "Ausrichtung der Grundschienen"
    ''' <summary>
    ''' Decides whether base rails run along the roof construction. With seams shown and fastening
    ''' on the covering, only portrait modules qualify; otherwise portrait modules on SPARRENDACH or
    ''' landscape modules on PFETTENDACH do. For example, landscape modules on a SPARRENDACH roof
    ''' without covering fastening return False and get free base rails.
    ''' </summary>
    Public Shared Function GrundschieneParallelDachkonstruktion(ByVal DatenZeichnung As PVscout.Dachzeichnung.DatenDachzeichnung, ByVal p_ModuleHochkantMontiert As Boolean) As Boolean

        If DatenZeichnung.HochsickenAnzeigen AndAlso DatenZeichnung.BaseGestellsystem.istBefestiungAufDachEindeckung() Then
            If p_ModuleHochkantMontiert Then
                Return True
            End If
            Return False
        End If

        If DatenZeichnung.DachKonstruktion = Galnelio.Typ.Dachkonstruktion.SPARRENDACH AndAlso p_ModuleHochkantMontiert Then
            Return True
        End If

        If DatenZeichnung.DachKonstruktion = Galnelio.Typ.Dachkonstruktion.PFETTENDACH AndAlso Not p_ModuleHochkantMontiert Then
            Return True
        End If

        Return False
    End Function
#End Region

End Class

End Namespace
