' Lays out a two-layer clamp mounting system for one field of PV modules on a roof drawing: base
' rails on the roof construction, module carrier rails on top of them, and fastening points on the
' base rails. setzeGestellsystem runs the layout in a fixed order: base rails, carrier rails,
' fastening points, then the cantilever and extension checks. The results are kept in three lazily
' created lists that every method shares. The shared erzeugeZusammenGefassteModulFelder splits the
' roof's modules by orientation, links neighbours within a gap tolerance and turns each connected
' group into one instance. setzeGestellsystemInRoofelemente then copies rails and points into the
' roof and adds the derived counts to the needs list.
Namespace Renvotro.Modulfeld
    ''' <summary>
    ''' Each instance covers one connected group of modules of a single orientation; PvModule,
    ''' DatenZeichnung and RoofElemente come through the base class.
    ''' </summary>
    Public Class KlemmsystemZweilagig
        Inherits PVscout.Gestellsystem.StatischesModulfeld

        ''' <summary>
        ''' Base rails, the lower layer; fastening points are placed on them, and setzeGestellsystem
        ''' clears the list before each layout.
        ''' </summary>
        Private m_GrundSchienen As List(Of Galnelio.Dachzeichnung.Controls.Rail)
        ''' <summary>
        ''' Module carrier rails, the upper layer the modules are clamped to; their count drives
        ''' anzahlEndklemmen.
        ''' </summary>
        Private m_ModultraegerSchienen As List(Of Galnelio.Dachzeichnung.Controls.Rail)
        ''' <summary>
        ''' Fastening points for the base rails; the placing helpers add to this list, so rebuilds
        ''' clear it first.
        ''' </summary>
        Private m_BefestigungsPunkte As List(Of Galnelio.Dachzeichnung.Controls.RafterPoint)

        ''' <summary>
        ''' The lists stay Nothing here until first read.
        ''' </summary>
        Public Sub New()
            MyBase.New()
        End Sub

        ''' <summary>
        ''' Private: only erzeugeZusammenGefassteModulFelder creates populated fields, passing one
        ''' connected group of modules together with the roof's elements and drawing data.
        ''' </summary>
        Private Sub New(ByVal p_Module As System.Collections.Generic.List(Of Galnelio.Dachzeichnung.Controls.PVModul), ByVal p_Roofelemente As Galnelio.Dachzeichnung.RoofElemente, ByVal p_DatenZeichnung As PVscout.Dachzeichnung.DatenDachzeichnung)
            MyBase.New(p_Module, p_Roofelemente, p_DatenZeichnung)
        End Sub

        ''' <summary>
        ''' Creates the list on first read, so callers can Add or Clear without a null check;
        ''' assigning Nothing through the setter just makes the next read create a fresh empty list.
        ''' </summary>
        Public Property GrundSchienen() As List(Of Galnelio.Dachzeichnung.Controls.Rail)
            Get
                If m_GrundSchienen Is Nothing Then
                    m_GrundSchienen = New List(Of Galnelio.Dachzeichnung.Controls.Rail)
                End If
                Return m_GrundSchienen
            End Get
            Set(ByVal value As List(Of Galnelio.Dachzeichnung.Controls.Rail))
                m_GrundSchienen = value
            End Set
        End Property

        ''' <summary>
        ''' Same lazy creation as GrundSchienen.
        ''' </summary>
        Public Property ModultraegerSchienen() As List(Of Galnelio.Dachzeichnung.Controls.Rail)
            Get
                If m_ModultraegerSchienen Is Nothing Then
                    m_ModultraegerSchienen = New List(Of Galnelio.Dachzeichnung.Controls.Rail)
                End If
                Return m_ModultraegerSchienen
            End Get
            Set(ByVal value As List(Of Galnelio.Dachzeichnung.Controls.Rail))
                m_ModultraegerSchienen = value
            End Set
        End Property

        ''' <summary>
        ''' Same lazy creation as GrundSchienen.
        ''' </summary>
        Public Property BefestigungsPunkte() As List(Of Galnelio.Dachzeichnung.Controls.RafterPoint)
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

        ''' <summary>
        ''' Shadows the base property with the two-layer system type; DirectCast throws
        ''' InvalidCastException if the drawing holds a system of another type.
        ''' </summary>
        Public Shadows ReadOnly Property Gestellsystem() As Renvotro.Gestellsystem.ZweilagigesKlemmsystem

            Get
                Return DirectCast(DatenZeichnung.Gestellsystem, Renvotro.Gestellsystem.ZweilagigesKlemmsystem)
            End Get
        End Property
        ''' <summary>
        ''' Same cast, applied to the drawing's base system.
        ''' </summary>
        Private ReadOnly Property BaseGestellsystem() As PVscout.BaseGestellsystem.Renvotro

            Get
                Return DirectCast(DatenZeichnung.BaseGestellsystem, PVscout.BaseGestellsystem.Renvotro)
            End Get
        End Property


        ''' <summary>
        ''' Recomputed on every read with no caching, so it follows changes to module, wind or snow
        ''' data at once.
        ''' </summary>
        Public ReadOnly Property HakenProQm() As Double
            Get

                Return Me.getHakenProQmTheoretisch
            End Get
        End Property
        ''' <summary>
        ''' Case order matters: Hochsicken shown with fastening on the roof covering wins even on a
        ''' SPARRENDACH and yields vertical BLECHDACH constructions. Otherwise a SPARRENDACH gives
        ''' vertical constructions and every other roof gives horizontal ones. Each read evaluates
        ''' this again.
        ''' </summary>
        Public ReadOnly Property DachKonstruktionen() As System.Collections.Generic.List(Of Galnelio.Dachzeichnung.Controls.Dachkonstruktion)

            Get

                If DatenZeichnung.HochsickenAnzeigen AndAlso DatenZeichnung.BaseGestellsystem.istBefestiungAufDachEindeckung() Then
                    Return Me.getVertikaleDk(Galnelio.Typ.Dachkonstruktion.BLECHDACH)
                ElseIf DatenZeichnung.DachKonstruktion = Galnelio.Typ.Dachkonstruktion.SPARRENDACH Then
                    Return Me.getVertikaleDk(Galnelio.Typ.Dachkonstruktion.SPARRENDACH)
                Else
                    Return Me.getHorizontaleDk()

                End If

            End Get
        End Property
        ''' <summary>
        ''' Mirrors the first two branches of DachKonstruktionen: True exactly when that property
        ''' returns vertical constructions. AbstandDK_cm, BreiteDK_cm and the rail helpers rely on
        ''' the two staying in step.
        ''' </summary>
        Public ReadOnly Property DachKonstruktionenAusrichtungVertikal() As Boolean
            Get
                Return (Me.DatenZeichnung.HochsickenAnzeigen AndAlso Me.DatenZeichnung.BaseGestellsystem.istBefestiungAufDachEindeckung()) OrElse Me.DatenZeichnung.DachKonstruktion = Galnelio.Typ.Dachkonstruktion.SPARRENDACH
            End Get

        End Property
        ''' <summary>
        ''' Extends rails towards p_Richtung along the edge of p_Modul, then rebuilds the fastening
        ''' points and rechecks the cantilevers. A module already recorded as extended in that
        ''' direction returns at once, so repeating the call changes nothing.
        ''' </summary>
        Public Overrides Sub schienenVerlaengern(ByVal p_Modul As Galnelio.Dachzeichnung.Controls.PVModul, ByVal p_Richtung As Galnelio.Typ.Richtung)

            Dim verlaengert As Boolean = False
            Dim Direktion As Galnelio.Typ.Richtung = p_Richtung

            ' Matching is by ID rather than by reference, so a copy of a module still finds its
            ' recorded extension.
            If Direktion = Galnelio.Typ.Richtung.LINKS Then
                For Each tmpModul In Me.nachLinksVerlaengertePvms
                    If tmpModul.ID = p_Modul.ID Then
                        verlaengert = True
                        Exit For
                    End If
                Next
            ElseIf Direktion = Galnelio.Typ.Richtung.RECHTS Then
                For Each tmpModul In Me.nachRechtsVerlaengertePvms
                    If tmpModul.ID = p_Modul.ID Then
                        verlaengert = True
                        Exit For
                    End If
                Next
            ElseIf Direktion = Galnelio.Typ.Richtung.UNTEN Then
                For Each tmpModul In Me.nachUntenVerlaengertePvms
                    If tmpModul.ID = p_Modul.ID Then
                        verlaengert = True
                        Exit For
                    End If
                Next
            ElseIf Direktion = Galnelio.Typ.Richtung.OBEN Then
                For Each tmpModul In Me.nachObenVerlaengertePvms
                    If tmpModul.ID = p_Modul.ID Then
                        verlaengert = True
                        Exit For
                    End If
                Next
            End If

            If verlaengert Then
                Exit Sub
            End If

            Dim ListeModuleAndereKante As New List(Of Galnelio.Dachzeichnung.Controls.PVModul)
            Dim ListeModuleGleicherKante As New List(Of Galnelio.Dachzeichnung.Controls.PVModul)

            Me.RoofElemente.setListenMitModulenGleicherKanteVonRefModulAbhaengigRichtung(p_Modul, p_Richtung, ListeModuleGleicherKante, ListeModuleAndereKante)

            ' Only ListeModuleGleicherKante is read after the call above.
            Dim ListeModulBaseGestellsystem As New List(Of Galnelio.Dachzeichnung.Controls.PVModul)
            For Each tmpModul In ListeModuleGleicherKante
                ' Maps each module to this field's own instance by ID before the relevance check,
                ' so the HasError reset below reaches the field's modules.
                Dim orgModul As Galnelio.Dachzeichnung.Controls.PVModul = Me.getModul(tmpModul.ID)
                If Me.istModulRelevantZumVerlaengern(orgModul, p_Richtung) Then
                    ListeModulBaseGestellsystem.Add(orgModul)
                End If
            Next

            Dim modulFeld As Galnelio.Dachzeichnung.Controls.ModulField = Nothing

            ' The module field is looked up from the first relevant module only. With no relevant
            ' modules, or an index the roof list cannot hold, modulFeld stays Nothing and is
            ' passed on as Nothing.
            If ListeModulBaseGestellsystem IsNot Nothing AndAlso ListeModulBaseGestellsystem.Count > 0 Then

                Dim index As Integer = -1
                index = Me.RoofElemente.getModulFeldID(ListeModulBaseGestellsystem(0).ID)
                Try
                    modulFeld = Me.RoofElemente.ListeModulFelder(index)
                Catch ex As Exception
                End Try

            End If

            ' Without roof constructions for this field nothing is extended, because
            ' DachKonstruktionen(0) is read.
            If Me.DachKonstruktionen.Count = 0 Then Exit Sub
            ' The helper gets both rail layers, every construction on the roof and the four
            ' extension lists that the early exit above reads; the construction type comes from
            ' the first of this field's constructions.
            GestellsystemFunktionen.UeberkragungKoriegierenKreuzverbund(ListeModulBaseGestellsystem, p_Richtung, Me.GrundSchienen, m_ModultraegerSchienen, Me.RoofElemente.GesamteDachkonstruktionAufDach, Me.ModulausrichtungHochkant, Me.DachKonstruktionenAusrichtungVertikal, DachKonstruktionen(0).ArtDerDachkonstruktion, Gestellsystem.SchienenbreiteEindimensional_m, Me.BreiteDK_cm, Me.Skalierungsfaktor, Me.RoofElemente, Me.nachLinksVerlaengertePvms, Me.nachRechtsVerlaengertePvms, Me.nachUntenVerlaengertePvms, Me.nachObenVerlaengertePvms, modulFeld)

            ' The extended modules are no longer flagged, so FehlerhafteModule stops returning
            ' them.
            For Each orgModul In ListeModulBaseGestellsystem
                orgModul.HasError = False
            Next

            ' Cleared first because the points are rebuilt for the changed rails; otherwise old
            ' points would remain and be counted again by anzahlBefestigungsmittel.
            Me.BefestigungsPunkte.Clear()
            Me.setzeBefestigungsmittel()
            ' Runs after the points exist, because the cantilever check is given
            ' BefestigungsPunkte.
            Me.kragArmPruefen()
        End Sub

        ''' <summary>
        ''' Rebuilds the whole layout from empty lists. Carrier rails and fastening points follow
        ''' the base rails, and the cantilever and extension checks read both rails and points. With
        ''' no roof constructions under the field, no rails are placed and every module is flagged
        ''' as faulty.
        ''' </summary>
        Public Overrides Sub setzeGestellsystem()
            Try
                Me.GrundSchienen.Clear()
                Me.ModultraegerSchienen.Clear()
                Me.BefestigungsPunkte.Clear()


                ' When calculation is not possible, the lists stay empty and the module flags are
                ' left as they were.
                If Not Me.BerechnungMoeglich(Me.Gestellsystem.Modul) Then
                    Exit Sub
                End If

                If Me.DachKonstruktionen.Count > 0 Then
                    ' Base rails come first; setzeGrundSchienenParalellZurDk may fill
                    ' BefestigungsPunkte for measuring and clear it again, so the final points are
                    ' set only after this step.
                    setzeGrundSchienen()

                    ' Carrier rails come from the module columns and rows, the end clamp distance,
                    ' the rail width, the tolerance and the indent percentage.
                    GestellsystemFunktionen.setzeSchienenMontageSchiene(Me.ModultraegerSchienen, Me.ModulSpaltenVonLinks, Me.ModulReihenVonOben, Me.Gestellsystem.EndklemmAbstand_m, Me.Gestellsystem.SchienenbreiteEindimensional_m, Skalierungsfaktor, Me.RoofElemente, Me.ModulausrichtungHochkant, Me.Gestellsystem.Toleranz_m, EinrueckungMontageschieneProzent)

                    Me.setzeBefestigungsmittel()
                    Me.kragArmPruefen()
                    ' Runs last and reads DachKonstruktionen(0), which the Count check above keeps
                    ' in range.
                    fehlerhafteModuleAufVerlaengernPruefen()
                Else


                    For Each tmpModul As Galnelio.Dachzeichnung.Controls.PVModul In Me.PvModule

                        tmpModul.HasError = True

                    Next
                End If

            Catch ex As Exception
                ' A failed layout leaves no partial rails or points, and every module of the field
                ' is flagged as faulty.
                Console.WriteLine(ex.ToString())
                Me.GrundSchienen.Clear()
                Me.ModultraegerSchienen.Clear()
                Me.BefestigungsPunkte.Clear()
                For Each tmpModul As Galnelio.Dachzeichnung.Controls.PVModul In Me.PvModule
                    tmpModul.HasError = True
                Next
            End Try

        End Sub

        ''' <summary>
        ''' Appends rails and points to the roof's shared lists and adds this field's counts to the
        ''' needs list, so each field is added once per build; a second call doubles both. The
        ''' module holder count goes into AnzahlAufstaenderungsStuetzen_St.
        ''' </summary>
        Public Overrides Sub setzeGestellsystemInRoofelemente(ByRef r_roofElemente As Galnelio.Dachzeichnung.RoofElemente, ByRef r_bedarfsListe As Galnelio.Dachzeichnung.BedarfsListe.BedarfsListe)
            r_roofElemente.ListeSchienen.AddRange(Me.ModultraegerSchienen)
            r_roofElemente.ListeSchienen.AddRange(Me.GrundSchienen)
            r_roofElemente.RafterPoints.AddRange(Me.BefestigungsPunkte)
            r_bedarfsListe.AnzahlEndklemmen_St += Me.anzahlEndklemmen
            r_bedarfsListe.AnzahlMittelklemmen_St += Me.anzahlMittelklemmen
            r_bedarfsListe.AnzahlBefestigungsmittel_St += Me.anzahlBefestigungsmittel
            r_bedarfsListe.AnzahlDerSchnittpunkteDerSchienen += Me.anzahlKreuzungspunkte
            r_bedarfsListe.AnzahlAufstaenderungsStuetzen_St += Me.anzahlModulhalter

        End Sub

        ''' <summary>
        ''' Restores a layout from stored rails and points. Only GRUNDSCHIENE rails become base
        ''' rails, and any other rail type is taken as a carrier. Items are appended, so lists
        ''' holding a previous layout need clearing first.
        ''' </summary>
        Public Overrides Sub setzeGestellsystemInModulfeld(ByVal p_schienen As List(Of Galnelio.Dachzeichnung.Controls.Rail), ByVal p_bfm As List(Of Galnelio.Dachzeichnung.Controls.RafterPoint))
            'Trennen in Grundschienen und Modulträger
            For Each tmpSchiene In p_schienen
                If (tmpSchiene.ArtDerSchiene = Galnelio.Dachzeichnung.enumArtDerSchiene.GRUNDSCHIENE) Then
                    Me.GrundSchienen.Add(tmpSchiene)
                Else
                    Me.ModultraegerSchienen.Add(tmpSchiene)
                End If
            Next
            Me.BefestigungsPunkte.AddRange(p_bfm)

        End Sub

        ''' <summary>
        ''' Two end clamps per carrier rail: 3 carrier rails give 6.
        ''' </summary>
        Public ReadOnly Property anzahlEndklemmen() As Integer
            Get
                Return Me.ModultraegerSchienen.Count * 2
            End Get
        End Property
        ''' <summary>
        ''' Counts middle clamps along the runs where modules sit side by side: rows for portrait
        ''' modules, columns for landscape ones. Each joint between two adjacent modules takes 2
        ''' clamps, so a row of 4 modules has 3 joints and needs 6.
        ''' </summary>
        Public ReadOnly Property anzahlMittelklemmen() As Integer
            Get
                Dim anzahl As Integer = 0
                If Me.ModulausrichtungHochkant Then
                    'Anzahl der Modulreihe
                    For Each reihe In Me.ModulReihenVonOben.Values
                        For Each tmpReihe In reihe
                            anzahl += (tmpReihe.ModuleDerReihe.Count - 1) * 2
                        Next
                    Next
                Else
                    ' Anzahl der Modulspalten
                    For Each spalte In Me.ModulSpaltenVonLinks.Values
                        For Each tmpSpalte In spalte
                            anzahl += (tmpSpalte.PVModule.Count - 1) * 2
                        Next
                    Next
                End If

                Return anzahl

            End Get
        End Property
        Public ReadOnly Property anzahlBefestigungsmittel() As Integer
            Get

                Return Me.BefestigungsPunkte.Count
            End Get
        End Property

        ''' <summary>
        ''' Counts each pair of carrier and base rail whose rectangles overlap. The comparisons are
        ''' strict, so rails that only touch at an edge do not count. Two carriers that each cross
        ''' three base rails give 6.
        ''' </summary>
        Public ReadOnly Property anzahlKreuzungspunkte() As Integer
            Get
                Dim anzahl As Integer = 0

                For Each modultraeger In Me.ModultraegerSchienen
                    Dim tmpGrundSchienen As New List(Of Galnelio.Dachzeichnung.Controls.Rail)
                    tmpGrundSchienen = Me.GrundSchienen.FindAll(Function(gt As Galnelio.Dachzeichnung.Controls.Rail) gt.Right_cm > modultraeger.Left_cm AndAlso gt.Left_cm < modultraeger.Right_cm AndAlso modultraeger.Bottom_cm > gt.Top_cm AndAlso modultraeger.Top_cm < gt.Bottom_cm)
                    anzahl += tmpGrundSchienen.Count
                Next

                Return anzahl
            End Get
        End Property

        ''' <summary>
        ''' Holders are counted only for portrait modules with horizontal carriers or landscape
        ''' modules with vertical carriers; in those cases each module without a lower neighbour
        ''' adds one. Any other combination returns 0. Without carriers the orientation defaults to
        ''' horizontal.
        ''' </summary>
        Public ReadOnly Property anzahlModulhalter() As Integer
            Get

                Dim anzahl As Integer = 0

                Dim modultraegerHorizontal As Boolean = True

                If Me.ModultraegerSchienen.Count > 0 Then
                    ' The first carrier rail alone decides the orientation for all of them.
                    modultraegerHorizontal = Me.ModultraegerSchienen(0).istHorizontal()
                End If

                If Me.ModulausrichtungHochkant Then

                    If modultraegerHorizontal Then
                        For Each pv As Galnelio.Dachzeichnung.Controls.PVModul In Me.PvModule

                            If Not pv.hatUnterenNachbar Then
                                anzahl += 1
                            End If
                        Next
                    End If

                Else

                    If Not modultraegerHorizontal Then
                        For Each pv As Galnelio.Dachzeichnung.Controls.PVModul In Me.PvModule

                            If Not pv.hatUnterenNachbar Then
                                anzahl += 1
                            End If
                        Next
                    End If
                End If

                Return anzahl
            End Get
        End Property

        ''' <summary>
        ''' Builds a new list on every read from the HasError flags set by the layout and extension
        ''' steps.
        ''' </summary>
        Public ReadOnly Property FehlerhafteModule() As List(Of Galnelio.Dachzeichnung.Controls.PVModul)
            Get
                Dim ListeModule As New List(Of Galnelio.Dachzeichnung.Controls.PVModul)
                For Each tmpModul As Galnelio.Dachzeichnung.Controls.PVModul In Me.PvModule
                    If tmpModul.HasError Then
                        ListeModule.Add(tmpModul)
                    End If
                Next
                Return ListeModule
            End Get

        End Property


        ''' <summary>
        ''' The Hochsicken spacing applies only when constructions run vertically, Hochsicken are
        ''' shown and the system fastens on the roof covering. Otherwise the roof construction
        ''' spacing is used.
        ''' </summary>
        Private ReadOnly Property AbstandDK_cm() As Double
            Get
                If Me.DachKonstruktionenAusrichtungVertikal() Then
                    If (Me.DatenZeichnung.HochsickenAnzeigen AndAlso Me.DatenZeichnung.BaseGestellsystem.istBefestiungAufDachEindeckung()) Then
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
        ''' Width counterpart of AbstandDK_cm with the same choice of case; callers pass it on in
        ''' centimetres, and setzeGrundSchienenFrei receives it divided by 100.
        ''' </summary>
        Private ReadOnly Property BreiteDK_cm() As Double
            Get
                If Me.DachKonstruktionenAusrichtungVertikal() Then
                    If (Me.DatenZeichnung.HochsickenAnzeigen AndAlso Me.DatenZeichnung.BaseGestellsystem.istBefestiungAufDachEindeckung()) Then
                        Return Me.DatenZeichnung.BreiteHochSicke_cm
                    Else
                        Return Me.DatenZeichnung.BreiteDachkonstruktion_cm

                    End If

                Else
                    Return Me.DatenZeichnung.BreiteDachkonstruktion_cm
                End If
            End Get
        End Property
        ''' <summary>
        ''' Lays base rails parallel to the given constructions. It retries once with half the
        ''' maximum fastening spacing when the first layout yields fewer rails than there are
        ''' constructions and the measured spacing of the fastening points is below 40.
        ''' </summary>
        Private Sub setzeGrundSchienenParalellZurDk(ByVal DkUnter As System.Collections.Generic.List(Of Galnelio.Dachzeichnung.Controls.Dachkonstruktion))

            GestellsystemFunktionen.setzeGrundSchienenParalellZurDk(Me.GrundSchienen, PvModule, DkUnter, Me.MaximaleBreite_m, Me.MaximaleHoehe_m, Me.Gestellsystem.MaximalerBefestigungsMittelabstandErsteDimension_m(Me.ModulausrichtungHochkant), Me.Gestellsystem.SchienenbreiteZweindimensional_m, Me.BreiteDK_cm, Me.Skalierungsfaktor, Me.RoofElemente, DachKonstruktionenAusrichtungVertikal, 0)

            ' Fewer rails than DachKonstruktionen triggers the spacing check; equal or more keeps
            ' the first layout.
            If Me.GrundSchienen.Count < Me.DachKonstruktionen.Count Then

                ' Points are placed here only for measuring and are cleared again after the loop.
                setzeBefestigungsmittel()
                Dim bfmAbendandGroesste As Double = 0

                For Each tmpSchiene In GrundSchienen
                    If tmpSchiene.istHorizontal() Then
                        ' A point belongs to a horizontal rail when it is selected, lies within 10
                        ' of the rail's top and overlaps the rail horizontally. Its centre along
                        ' the rail is its left plus half its size, so a point at left 98 with size
                        ' 4 sits at 100.
                        Dim BefestigungsSchienen As List(Of Galnelio.Dachzeichnung.Controls.RafterPoint) = Me.BefestigungsPunkte.FindAll(Function(bfm As Galnelio.Dachzeichnung.Controls.RafterPoint) bfm.Selected AndAlso Math.Abs(bfm.Top_cm - tmpSchiene.Top_cm) < 10 AndAlso bfm.Right_cm > tmpSchiene.Left_cm AndAlso bfm.Left_cm < tmpSchiene.Right_cm)

                        Dim ArrayBfmPositions As New List(Of Double)
                        For Each rfp As Galnelio.Dachzeichnung.Controls.RafterPoint In BefestigungsSchienen
                            If rfp.Selected Then

                                ArrayBfmPositions.Add(rfp.Left_cm + rfp.PointSize * 0.5)
                            End If
                        Next
                        ArrayBfmPositions.Sort()

                        ' Keeps the largest value over all rails of what
                        ' findeGroesstenArrayAbstand returns for the sorted centres.
                        bfmAbendandGroesste = Math.Max(GestellsystemFunktionen.findeGroesstenArrayAbstand(ArrayBfmPositions.ToArray), bfmAbendandGroesste)

                    Else  'wenn die schiene vertikal liegt
                        ' Vertical rails use the same test on the left edge and on vertical
                        ' overlap, and measure centres along the top coordinate.
                        Dim BefestigungsSchiene As List(Of Galnelio.Dachzeichnung.Controls.RafterPoint) = Me.BefestigungsPunkte.FindAll(Function(bfm As Galnelio.Dachzeichnung.Controls.RafterPoint) bfm.Selected AndAlso Math.Abs(bfm.Left_cm - tmpSchiene.Left_cm) < 10 AndAlso bfm.Bottom_cm > tmpSchiene.Top_cm AndAlso bfm.Top_cm < tmpSchiene.Bottom_cm)

                        Dim ArrayBfmPositions As New List(Of Double)
                        For Each rfp As Galnelio.Dachzeichnung.Controls.RafterPoint In BefestigungsSchiene
                            If rfp.Selected Then

                                ArrayBfmPositions.Add(rfp.Top_cm + rfp.PointSize * 0.5)
                            End If
                        Next
                        ArrayBfmPositions.Sort()

                        bfmAbendandGroesste = Math.Max(GestellsystemFunktionen.findeGroesstenArrayAbstand(ArrayBfmPositions.ToArray), bfmAbendandGroesste)

                    End If

                Next
                ' Cleared so that the later setzeBefestigungsmittel in setzeGestellsystem starts
                ' from an empty list.
                Me.BefestigungsPunkte.Clear()
                ' Example: if the largest value across all rails is 35, the rails are laid again
                ' with the maximum first-dimension spacing halved, say from 1.2 m to 0.6 m; at 40
                ' or more the first layout stays.
                If bfmAbendandGroesste < 40 Then

                    Me.GrundSchienen.Clear()
                    GestellsystemFunktionen.setzeGrundSchienenParalellZurDk(Me.GrundSchienen, PvModule, DkUnter, Me.MaximaleBreite_m, Me.MaximaleHoehe_m, Me.Gestellsystem.MaximalerBefestigungsMittelabstandErsteDimension_m(Me.ModulausrichtungHochkant) / 2, Me.Gestellsystem.SchienenbreiteZweindimensional_m, Me.BreiteDK_cm, Me.Skalierungsfaktor, Me.RoofElemente, DachKonstruktionenAusrichtungVertikal, 0)


                End If

            End If

        End Sub
        ''' <summary>
        ''' Places base rails without tying them to construction lines. It passes the theoretical
        ''' hooks per square metre, the generator area and the construction width converted to
        ''' metres.
        ''' </summary>
        Private Sub setzeGrundSchienenFrei()

            GestellsystemFunktionen.setzeGrundSchienenFrei(Me.GrundSchienen, PvModule, DachKonstruktionen, Me.MaximaleBreite_m, Me.MaximaleHoehe_m, Me.Gestellsystem.MaximalerBefestigungsMittelabstandErsteDimension_m(Me.ModulausrichtungHochkant), Me.Gestellsystem.KragarmEindimensional_m, Me.GeneratorFlaeche_m2, Me.getHakenProQmTheoretisch(), Me.Gestellsystem.SchienenbreiteZweindimensional_m, Me.Links_m, Me.Oben_m, Me.BreiteDK_cm / 100, Me.Skalierungsfaktor, Me.RoofElemente, Me.DachKonstruktionenAusrichtungVertikal, Me.ModulausrichtungHochkant, 1, 0)

        End Sub
        ''' <summary>
        ''' GrundschieneParallelDachkonstruktion chooses between parallel and free base rails. In
        ''' the parallel case only constructions that lie within the field's span, with 2 cm
        ''' tolerance on each side, and match the vertical or horizontal orientation are passed on.
        ''' </summary>
        Private Sub setzeGrundSchienen()

            If Not GrundschieneParallelDachkonstruktion(Me.DatenZeichnung, Me.ModulausrichtungHochkant) Then
                Me.setzeGrundSchienenFrei()
            Else

                Dim dks As System.Collections.Generic.List(Of Galnelio.Dachzeichnung.Controls.Dachkonstruktion) = New System.Collections.Generic.List(Of Galnelio.Dachzeichnung.Controls.Dachkonstruktion)

                For Each dk As Galnelio.Dachzeichnung.Controls.Dachkonstruktion In Me.DachKonstruktionen

                    If Me.DachKonstruktionenAusrichtungVertikal Then
                        ' Example: with Links_m 3.00 (300) and Rechts_m 8.00 (800), a construction
                        ' from 298 to 310 passes and one starting at 297 fails.
                        If dk.left_cm + 2 >= Me.Links_m * 100 AndAlso Me.Rechts_m * 100 >= dk.right_cm - 2 AndAlso dk.IstVertikal() Then
                            dks.Add(dk)
                        End If
                    Else
                        If dk.top_cm(True) + 2 >= Me.Oben_m * 100 AndAlso Me.Unten_m * 100 >= dk.Bottom_cm(True) - 2 AndAlso dk.istHorizontal() Then
                            dks.Add(dk)
                        End If
                    End If
                Next

                Me.setzeGrundSchienenParalellZurDk(dks)

            End If
        End Sub
        ''' <summary>
        ''' Places fastening points for the current base rails and then selects them;
        ''' schienenVerlaengern clears BefestigungsPunkte before calling this.
        ''' </summary>
        Private Sub setzeBefestigungsmittel()

            If GrundschieneParallelDachkonstruktion(Me.DatenZeichnung, Me.ModulausrichtungHochkant) Then

                GestellsystemFunktionen.setzeBefestigungspunkteFreiAufDk(Me.BefestigungsPunkte, Me.GrundSchienen, Me.RoofElemente, Me.DachKonstruktionenAusrichtungVertikal, Me.BreiteDK_cm, Me.Gestellsystem.KragarmZweidimensional_m, Me.getHakenProQmTheoretisch(), Me.Gestellsystem.MaximalerBefestigungsMittelabstandZweiteDimension_m(Me.ModulausrichtungHochkant), Me.GeneratorFlaeche_m2, Me.getBreiteRandbereichVertikal_m(), Me.getHoeheRandbereichHorizontal_m())

            Else
                Dim gsDk = New List(Of Galnelio.Dachzeichnung.Controls.Dachkonstruktion)

                For Each dk As Galnelio.Dachzeichnung.Controls.Dachkonstruktion In Me.RoofElemente.GesamteDachkonstruktionAufDach
                    ' Only constructions of the same type as the field's first one are considered,
                    ' so DachKonstruktionen must not be empty here.
                    If dk.ArtDerDachkonstruktion <> Me.DachKonstruktionen(0).ArtDerDachkonstruktion Then
                        Continue For
                    End If

                    If Me.DachKonstruktionenAusrichtungVertikal Then
                        ' The window is widened by one construction spacing on each side, with 1
                        ' cm tolerance, so a construction just outside the field still counts.
                        ' Example: Links_m 3.00 with AbstandDK_cm 70 accepts a left edge down to
                        ' 229.
                        If dk.left_cm + 1 >= Me.Links_m * 100 - Me.AbstandDK_cm AndAlso Me.Rechts_m * 100 + Me.AbstandDK_cm >= dk.right_cm - 1 AndAlso dk.IstVertikal() Then
                            gsDk.Add(dk)
                        End If
                    Else
                        If dk.top_cm(True) + 1 >= Me.Oben_m * 100 - Me.AbstandDK_cm AndAlso Me.Unten_m * 100 + Me.AbstandDK_cm >= dk.Bottom_cm(True) - 1 AndAlso dk.istHorizontal() Then
                            gsDk.Add(dk)
                        End If
                    End If
                Next

                'Punkt findet Kreuzungspunkt der Dachkonstruktion mit Grundschienen
                GestellsystemFunktionen.setzeBefestigungspunkteDkKreuzungsPunkt(Me.BefestigungsPunkte, Me.GrundSchienen, gsDk, Me.RoofElemente, Me.DachKonstruktionenAusrichtungVertikal, Me.BreiteDK_cm)
            End If

            ' Selection runs after both branches, using the construction spacing, the hooks per
            ' square metre, the second-dimension maximum spacing and the edge zone sizes.
            GestellsystemFunktionen.selectiereBefestigungspunkte(Me.BefestigungsPunkte, Me.GrundSchienen, DachKonstruktionen, Me.RoofElemente, Me.AbstandDK_cm, Me.HakenProQm, Me.Gestellsystem.MaximalerBefestigungsMittelabstandZweiteDimension_m(Me.ModulausrichtungHochkant), Me.GeneratorFlaeche_m2, Me.getBreiteRandbereichVertikal_m(), Me.getHoeheRandbereichHorizontal_m(), True, True, False)

        End Sub

        ''' <summary>
        ''' Checks cantilevers against base and carrier rails together. ueberstand stays True except
        ''' on a PFETTENDACH, where it stays True only when Hochsicken are shown and fastening is on
        ''' the roof covering.
        ''' </summary>
        Private Sub kragArmPruefen()

            Dim ueberstand As Boolean

            Dim vedecktesArray As New List(Of Galnelio.Dachzeichnung.Controls.Rail)

            Call vedecktesArray.AddRange(Me.GrundSchienen)
            Call vedecktesArray.AddRange(Me.ModultraegerSchienen)

            ueberstand = True

            If Me.DatenZeichnung.HochsickenAnzeigen AndAlso Me.DatenZeichnung.DachKonstruktion = Galnelio.Typ.Dachkonstruktion.PFETTENDACH AndAlso Not Me.DatenZeichnung.BaseGestellsystem.istBefestiungAufDachEindeckung() Then
                ueberstand = False
            ElseIf Me.DatenZeichnung.DachKonstruktion = Galnelio.Typ.Dachkonstruktion.PFETTENDACH AndAlso Not Me.DatenZeichnung.HochsickenAnzeigen Then
                ueberstand = False
            End If


            ' Metres are converted to millimetres for the check: a cantilever of 0.35 m is passed
            ' as 350.
            Galnelio.Dachzeichnung.RoofElemente.UeberschrittenenKragarmPruefen(Me.Gestellsystem.KragarmEindimensional_m * 1000, Me.Gestellsystem.EndklemmAbstand_m * 1000, Me.PvModule, vedecktesArray, Me.BefestigungsPunkte, Me.RoofElemente, ueberstand)

        End Sub

        ''' <summary>
        ''' Groups the modules of one orientation into connected fields; for an empty collection it
        ''' returns Nothing, which the public overload checks for.
        ''' </summary>
        Private Overloads Shared Function erzeugeZusammenGefassteModulFelder(ByVal p_ListeModule As ICollection(Of Galnelio.Dachzeichnung.Controls.PVModul), ByVal p_AbstandHorizontal_mm As Double, ByVal p_AbstandVertikal_mm As Double, ByRef r_dach As Galnelio.Dachzeichnung.UserRoofComplete) As ICollection(Of IModulFeld)

            Dim ZusammenhaengendeModule As List(Of Galnelio.Dachzeichnung.Controls.PVModul)
            Dim ZusammenhaengendeModulefelder As ICollection(Of IModulFeld)

            Dim plus_prozent As Double = 0.01

            ' Both gaps are widened by 1 %, so 20 mm becomes 20.2 mm and a gap just over the
            ' nominal value still links two modules.
            p_AbstandHorizontal_mm *= (1 + plus_prozent)
            p_AbstandVertikal_mm *= (1 + plus_prozent)

            'Listen jedes modul erstellt die Module die sich rechts,links,oben,unten davon befinden
            For Each tmpModul As Galnelio.Dachzeichnung.Controls.PVModul In p_ListeModule
                ' Neighbour lists are reset first, so links from earlier calls are never mixed in.
                tmpModul.LinkeNachbarn = New List(Of Galnelio.Dachzeichnung.Controls.PVModul)
                tmpModul.RechteNachbarn = New List(Of Galnelio.Dachzeichnung.Controls.PVModul)
                tmpModul.ObereNachbarn = New List(Of Galnelio.Dachzeichnung.Controls.PVModul)
                tmpModul.UntereNachbarn = New List(Of Galnelio.Dachzeichnung.Controls.PVModul)
            Next


            For Each tmpModul As Galnelio.Dachzeichnung.Controls.PVModul In p_ListeModule

                ' Edges are taken from PositionInMM and sizeInMM, so every comparison in this loop
                ' is in millimetres.
                Dim Tmpleft_cm As Double = tmpModul.PositionInMM.X
                Dim Tmpright_cm As Double = tmpModul.PositionInMM.X + tmpModul.sizeInMM.Width
                Dim Tmptop_cm As Double = tmpModul.PositionInMM.Y
                Dim Tmpbottom_cm As Double = tmpModul.PositionInMM.Y + tmpModul.sizeInMM.Height

                For Each vergleichsModul As Galnelio.Dachzeichnung.Controls.PVModul In p_ListeModule

                    If tmpModul Is vergleichsModul Then Continue For

                    ' For each ordered pair the four tests below link neighbours both ways, and
                    ' the Contains checks stop duplicates when the pair comes up again in reverse.
                    ' A module counts as left neighbour when its right edge lies left of
                    ' tmpModul's left edge by at most the widened gap and its top or bottom edge
                    ' falls within tmpModul's height: right edge 1000, gap 20.2 and tmpModul left
                    ' 1015 link them, while left 1025 does not.
                    Dim leftnachbar_cm As Double = vergleichsModul.PositionInMM.X
                    Dim rightnachbar_cm As Double = vergleichsModul.PositionInMM.X + vergleichsModul.sizeInMM.Width
                    Dim topnachbar_cm As Double = vergleichsModul.PositionInMM.Y
                    Dim bottomnachbar_cm As Double = vergleichsModul.PositionInMM.Y + vergleichsModul.sizeInMM.Height

                    'Rechte 
                    If (rightnachbar_cm + p_AbstandHorizontal_mm >= Tmpleft_cm AndAlso rightnachbar_cm < Tmpleft_cm) Then
                        'Abstand zwischen oberer und unterer Kante im Abstand
                        If topnachbar_cm >= Tmptop_cm AndAlso topnachbar_cm <= Tmpbottom_cm OrElse bottomnachbar_cm >= Tmptop_cm AndAlso bottomnachbar_cm <= Tmpbottom_cm Then

                            ' The match is recorded on both modules so that each one lists the
                            ' other.
                            If Not tmpModul.LinkeNachbarn.Contains(vergleichsModul) Then
                                tmpModul.LinkeNachbarn.Add(vergleichsModul)
                            End If
                            If Not vergleichsModul.RechteNachbarn.Contains(tmpModul) Then
                                vergleichsModul.RechteNachbarn.Add(tmpModul)
                            End If
                        End If

                    End If

                    'linke
                    If (leftnachbar_cm - p_AbstandHorizontal_mm <= Tmpright_cm AndAlso leftnachbar_cm > Tmpright_cm) Then
                        'Abstand zwischen oberer und unterer Kante im Abstand
                        If topnachbar_cm >= Tmptop_cm AndAlso topnachbar_cm <= Tmpbottom_cm OrElse bottomnachbar_cm >= Tmptop_cm AndAlso bottomnachbar_cm <= Tmpbottom_cm Then

                            If Not tmpModul.RechteNachbarn.Contains(vergleichsModul) Then
                                tmpModul.RechteNachbarn.Add(vergleichsModul)
                            End If
                            If Not vergleichsModul.LinkeNachbarn.Contains(tmpModul) Then
                                vergleichsModul.LinkeNachbarn.Add(tmpModul)
                            End If
                        End If

                    End If

                    'untere 
                    If (bottomnachbar_cm + p_AbstandVertikal_mm >= Tmptop_cm AndAlso bottomnachbar_cm < Tmptop_cm) Then
                        'Abstand zwischen oberer und unterer Kante im Abstand
                        If leftnachbar_cm >= Tmpleft_cm AndAlso leftnachbar_cm <= Tmpright_cm OrElse rightnachbar_cm >= Tmpleft_cm AndAlso rightnachbar_cm <= Tmpright_cm Then

                            ' In the vertical tests a smaller Y counts as above: a module ending
                            ' just over tmpModul's top becomes its upper neighbour.
                            If Not tmpModul.ObereNachbarn.Contains(vergleichsModul) Then
                                tmpModul.ObereNachbarn.Add(vergleichsModul)
                            End If
                            If Not vergleichsModul.UntereNachbarn.Contains(tmpModul) Then
                                vergleichsModul.UntereNachbarn.Add(tmpModul)
                            End If
                        End If

                    End If

                    'obere 
                    If (topnachbar_cm - p_AbstandVertikal_mm <= Tmpbottom_cm AndAlso topnachbar_cm >= Tmpbottom_cm) Then
                        'Abstand zwischen oberer und unterer Kante im Abstand
                        If leftnachbar_cm >= Tmpleft_cm AndAlso leftnachbar_cm <= Tmpright_cm OrElse rightnachbar_cm >= Tmpleft_cm AndAlso rightnachbar_cm <= Tmpright_cm Then

                            ' This branch uses >= against tmpModul's bottom, so a module starting
                            ' exactly at that edge with no gap is still linked; the horizontal
                            ' tests are strict and do not link modules that touch exactly.
                            If Not tmpModul.UntereNachbarn.Contains(vergleichsModul) Then
                                tmpModul.UntereNachbarn.Add(vergleichsModul)
                            End If
                            If Not vergleichsModul.ObereNachbarn.Contains(tmpModul) Then
                                vergleichsModul.ObereNachbarn.Add(tmpModul)
                            End If
                        End If
                    End If

                Next

            Next

            'geordnete Modulfeler werdne erzeugt

            Dim ListModuleTemp As New List(Of Galnelio.Dachzeichnung.Controls.PVModul)

            ' A working copy that shrinks as fields are formed; the input collection itself is
            ' left unchanged.
            ListModuleTemp.AddRange(p_ListeModule)

            ZusammenhaengendeModulefelder = Nothing

            ' Each pass seeds a field with the first remaining module; the seed is always part of
            ' the result, so the loop ends.
            Do While ListModuleTemp.Count > 0

                ZusammenhaengendeModule = New List(Of Galnelio.Dachzeichnung.Controls.PVModul)

                ZusammenhaengendeModule = KlemmsystemZweilagig.erzeugeZusammenhaengendesFeld(ListModuleTemp(0), ZusammenhaengendeModule)

                If ZusammenhaengendeModulefelder Is Nothing Then
                    ZusammenhaengendeModulefelder = New List(Of IModulFeld)
                End If

                ' Each group becomes its own field object, sharing the roof's elements and drawing
                ' data.
                Call ZusammenhaengendeModulefelder.Add(New KlemmsystemZweilagig(ZusammenhaengendeModule, r_dach.RoofElemente1, r_dach.DatenZeichnung))

                For Each ModulEntfernen In ZusammenhaengendeModule
                    Call ListModuleTemp.Remove(ModulEntfernen)
                Next

            Loop


            Return ZusammenhaengendeModulefelder

        End Function
        ''' <summary>
        ''' Depth-first walk from p_PVMdul that collects every module reachable through the
        ''' neighbour lists, following each side only while that side's Liegt...ExakInDerFlucht flag
        ''' is True. The Contains checks stop revisits, so cycles in the neighbour graph end; the
        ''' recursion depth can reach the size of the field.
        ''' </summary>
        Protected Shared Function erzeugeZusammenhaengendesFeld(ByVal p_PVMdul As Galnelio.Dachzeichnung.Controls.PVModul, ByVal p_ZusamemnHaengendeModule As List(Of Galnelio.Dachzeichnung.Controls.PVModul)) As List(Of Galnelio.Dachzeichnung.Controls.PVModul)

            ' The seed is not added again when a caller has already added it.
            If Not p_ZusamemnHaengendeModule.Contains(p_PVMdul) Then
                p_ZusamemnHaengendeModule.Add(p_PVMdul)
            End If

            If p_PVMdul.LiegtLinkerNachbarExakInDerFlucht Then
                For Each tmpModul As Galnelio.Dachzeichnung.Controls.PVModul In p_PVMdul.LinkeNachbarn
                    If Not p_ZusamemnHaengendeModule.Contains(tmpModul) Then
                        p_ZusamemnHaengendeModule.Add(tmpModul)
                        p_ZusamemnHaengendeModule = erzeugeZusammenhaengendesFeld(tmpModul, p_ZusamemnHaengendeModule)
                    End If
                Next
            End If

            If p_PVMdul.LiegtRechterNachbarExakInDerFlucht Then

                For Each tmpModul As Galnelio.Dachzeichnung.Controls.PVModul In p_PVMdul.RechteNachbarn
                    If Not p_ZusamemnHaengendeModule.Contains(tmpModul) Then
                        p_ZusamemnHaengendeModule.Add(tmpModul)
                        p_ZusamemnHaengendeModule = erzeugeZusammenhaengendesFeld(tmpModul, p_ZusamemnHaengendeModule)
                    End If
                Next

            End If

            If p_PVMdul.LiegtObererNachbarExakInDerFlucht Then

                For Each tmpModul As Galnelio.Dachzeichnung.Controls.PVModul In p_PVMdul.ObereNachbarn
                    If Not p_ZusamemnHaengendeModule.Contains(tmpModul) Then
                        p_ZusamemnHaengendeModule.Add(tmpModul)
                        p_ZusamemnHaengendeModule = erzeugeZusammenhaengendesFeld(tmpModul, p_ZusamemnHaengendeModule)
                    End If
                Next

            End If

            If p_PVMdul.LiegtUntererNachbarExakInDerFlucht Then

                For Each tmpModul As Galnelio.Dachzeichnung.Controls.PVModul In p_PVMdul.UntereNachbarn
                    If Not p_ZusamemnHaengendeModule.Contains(tmpModul) Then
                        p_ZusamemnHaengendeModule.Add(tmpModul)
                        p_ZusamemnHaengendeModule = erzeugeZusammenhaengendesFeld(tmpModul, p_ZusamemnHaengendeModule)
                    End If
                Next

            End If

            Return p_ZusamemnHaengendeModule

        End Function
        ''' <summary>
        ''' Portrait and landscape modules are grouped separately, each with its own pair of gaps,
        ''' so a field never mixes orientations.
        ''' </summary>
        Public Overrides Function erzeugeZusammenGefassteModulFelder(ByVal p_ListeModule As ICollection(Of Galnelio.Dachzeichnung.Controls.PVModul), ByVal p_HochkantAbstandHorizontal_mm As Double, ByVal p_HochkantAbstandVertikal_mm As Double, ByVal p_QuerAbstandHorizontal_mm As Double, ByVal p_QuerAbstandVertikal_mm As Double, ByRef r_Dach As Galnelio.Dachzeichnung.UserRoofComplete, ByVal p_EinrueckungMontageschieneProzent As Double) As ICollection(Of IModulFeld)

            Dim ListmodulQuer As New List(Of Galnelio.Dachzeichnung.Controls.PVModul)
            Dim ListmodulHochkant As New List(Of Galnelio.Dachzeichnung.Controls.PVModul)

            'Listen aufsplitten 
            For Each tmpModul As Galnelio.Dachzeichnung.Controls.PVModul In p_ListeModule
                If tmpModul.Hochkant Then
                    ListmodulHochkant.Add(tmpModul)
                Else
                    ListmodulQuer.Add(tmpModul)
                End If
            Next

            Dim ListeModulfeldmakierungen As New List(Of IModulFeld)
            Dim ListmodulFeldHochkant = erzeugeZusammenGefassteModulFelder(ListmodulHochkant, p_HochkantAbstandHorizontal_mm, p_HochkantAbstandVertikal_mm, r_Dach)
            ' A Nothing result for an orientation is skipped, so the returned list is never
            ' Nothing, only possibly empty.
            If Not ListmodulFeldHochkant Is Nothing Then
                ListeModulfeldmakierungen.AddRange(ListmodulFeldHochkant)
            End If

            Dim Listmodulfeldquer = erzeugeZusammenGefassteModulFelder(ListmodulQuer, p_QuerAbstandHorizontal_mm, p_QuerAbstandVertikal_mm, r_Dach)
            If Not Listmodulfeldquer Is Nothing Then
                ListeModulfeldmakierungen.AddRange(Listmodulfeldquer)
            End If

            Return ListeModulfeldmakierungen
        End Function

        ''' <summary>
        ''' Decides whether setzeGrundSchienen lays base rails along the constructions. With
        ''' Hochsicken shown and fastening on the covering, this holds only for portrait modules;
        ''' otherwise it holds for portrait on a SPARRENDACH or landscape on a PFETTENDACH. Example:
        ''' landscape on a SPARRENDACH gives False, and the free layout is used.
        ''' </summary>
        Public Shared Function GrundschieneParallelDachkonstruktion(ByVal DatenZeichnung As PVscout.Dachzeichnung.DatenDachzeichnung, ByVal p_ModuleHochkantMontiert As Boolean) As Boolean
            If (DatenZeichnung.HochsickenAnzeigen AndAlso DatenZeichnung.BaseGestellsystem.istBefestiungAufDachEindeckung()) Then

                If p_ModuleHochkantMontiert Then
                    Return True
                Else
                    Return False
                End If

            ElseIf (DatenZeichnung.DachKonstruktion = Galnelio.Typ.Dachkonstruktion.SPARRENDACH AndAlso p_ModuleHochkantMontiert) Then

                Return True

            ElseIf (DatenZeichnung.DachKonstruktion = Galnelio.Typ.Dachkonstruktion.PFETTENDACH AndAlso Not p_ModuleHochkantMontiert) Then

                Return True
            End If

            Return False

        End Function

        ''' <summary>
        ''' Reads DachKonstruktionen(0), so it needs at least one construction; setzeGestellsystem
        ''' calls it only inside its Count &gt; 0 branch.
        ''' </summary>
        Protected Overrides Sub fehlerhafteModuleAufVerlaengernPruefen()
            GestellsystemFunktionen.fehlerhafteModuleAufVerlaengernPruefenKreuzverbund(Me.PvModule, Me.GrundSchienen, Me.ModultraegerSchienen, Me.RoofElemente.GesamteDachkonstruktionAufDach, Me.ModulausrichtungHochkant, Me.DachKonstruktionenAusrichtungVertikal, Me.DachKonstruktionen(0).ArtDerDachkonstruktion, Me.Gestellsystem.SchienenbreiteEindimensional_m, Me.BreiteDK_cm, Me.Skalierungsfaktor, Me.RoofElemente, Me.outofroof)
        End Sub
        ''' <summary>
        ''' The table's module height is Laenge_mm for portrait and Breite_mm for landscape, in
        ''' metres: 1700 gives 1.7.
        ''' </summary>
        Protected Overrides Function getHakenProQmTheoretisch() As Double
            Dim dachNeigung_grad As Double = Me.UserRoofComplete.DachNeigung_grad
            Dim modulHoehe_m As Double = Me.UserRoofComplete.PVModul.Laenge_mm / 1000

            If Not Me.ModulausrichtungHochkant Then
                modulHoehe_m = Me.UserRoofComplete.PVModul.Breite_mm / 1000
            End If

            Dim winddruck As Double = Me.Gestellsystem.Winddruck_kN_pro_m2
            Dim schneelast As Double = Me.Gestellsystem.SchneelastAmBoden_kN_pro_m2

            Dim hakenAnzahl As Double = 1

            ' Without a statics table the count stays 1.
            If Me.Gestellsystem.Befestigungsmittel.StatikWerteTabelle IsNot Nothing Then
                hakenAnzahl = Me.Gestellsystem.Befestigungsmittel.StatikWerteTabelle.getTabellenwert(dachNeigung_grad, modulHoehe_m, winddruck, schneelast)
            End If

            ' Hooks and stock screws get the table value unchanged, even below 1; other fasteners
            ' are raised to at least 1, so 0.6 becomes 1 for them but stays 0.6 for a hook.
            If Me.Gestellsystem.Befestigungsmittel.istHaken() OrElse Me.Gestellsystem.Befestigungsmittel.istStockSchraube() Then
                Return hakenAnzahl
            End If

            If hakenAnzahl < 1 Then
                Return 1
            End If

            Return hakenAnzahl

        End Function


    End Class 'Class End
End Namespace 'Namespace end
