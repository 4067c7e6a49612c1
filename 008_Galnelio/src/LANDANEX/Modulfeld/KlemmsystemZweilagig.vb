' Lays out a two-layer clamp mounting system for one connected group of PV modules. Base rails go
' onto the roof constructions, module-carrier rails go on top of them, and fastening points are
' set where base rails meet the constructions. setzeGestellsystem runs these steps in order and
' then checks cantilevers and extension needs, while schienenVerlaengern extends rails for one
' module edge and rebuilds the fastening points. The three lists held here feed the material
' counts written into the bill of materials. The shared factory splits modules by orientation and
' adjacency into connected fields, each becoming its own instance.
Imports Galnelio.Berechnung
Imports Galnelio.Dachzeichnung
Imports Galnelio.Dachzeichnung.Controls
Imports Galnelio.Dachzeichnung.Data
Imports Galnelio.Interface.Zeichnung
Imports Galnelio.Statik
Imports PVscout.Gestellsystem
Imports PVscout.Dachzeichnung

Namespace LANDANEX.Modulfeld

    Public Class KlemmsystemZweilagig
        Inherits PVscout.Gestellsystem.StatischesModulfeld

        ''' <summary>
        ''' Base rails of this field; filled by setzeGrundSchienen or setzeGestellsystemInModulfeld
        ''' and read by the counting, fastening and cantilever methods.
        ''' </summary>
        Private m_GrundSchienen As List(Of Galnelio.Dachzeichnung.Controls.Rail)
        ''' <summary>
        ''' Carrier rails lying on the base rails; their count drives anzahlEndklemmen and their
        ''' overlaps with base rails drive anzahlKreuzungspunkte.
        ''' </summary>
        Private m_ModultraegerSchienen As List(Of Galnelio.Dachzeichnung.Controls.Rail)
        ''' <summary>
        ''' Fastening points; rebuilt from scratch whenever the rails change, since their positions
        ''' depend on the base rails.
        ''' </summary>
        Private m_BefestigungsPunkte As List(Of Galnelio.Dachzeichnung.Controls.RafterPoint)

        Public Sub New()
            MyBase.New()
        End Sub

        ''' <summary>
        ''' Used only by the shared factory below to turn one connected set of modules into a field
        ''' bound to the roof's elements and drawing data.
        ''' </summary>
        Private Sub New(p_Module As List(Of Galnelio.Dachzeichnung.Controls.PVModul), p_Roofelemente As Galnelio.Dachzeichnung.RoofElemente, p_DatenZeichnung As PVscout.Dachzeichnung.DatenDachzeichnung)
            MyBase.New(p_Module, p_Roofelemente, p_DatenZeichnung)
        End Sub

        ''' <summary>
        ''' The getter creates an empty list on first read, so callers can Add or Clear without a
        ''' null check; a setter given Nothing is replaced by a new empty list on the next read.
        ''' </summary>
        Public Property GrundSchienen As List(Of Galnelio.Dachzeichnung.Controls.Rail)
            Get
                If m_GrundSchienen Is Nothing Then
                    m_GrundSchienen = New List(Of Galnelio.Dachzeichnung.Controls.Rail)
                End If
                Return m_GrundSchienen
            End Get
            Set(value As List(Of Galnelio.Dachzeichnung.Controls.Rail))
                m_GrundSchienen = value
            End Set
        End Property

        Public Property ModultraegerSchienen As List(Of Galnelio.Dachzeichnung.Controls.Rail)
            Get
                If m_ModultraegerSchienen Is Nothing Then
                    m_ModultraegerSchienen = New List(Of Galnelio.Dachzeichnung.Controls.Rail)
                End If
                Return m_ModultraegerSchienen
            End Get
            Set(value As List(Of Galnelio.Dachzeichnung.Controls.Rail))
                m_ModultraegerSchienen = value
            End Set
        End Property

        Public Property BefestigungsPunkte As List(Of Galnelio.Dachzeichnung.Controls.RafterPoint)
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
        ''' Re-read from DatenZeichnung on every access, so changes to the drawing data apply to all
        ''' later calculations.
        ''' </summary>
        Public ReadOnly Property Gestellsystem As LANDANEX.Gestellsystem.KlemmsystemZweilagig
            Get
                Return DatenZeichnung.Gestellsystem
            End Get
        End Property
        Private ReadOnly Property BaseGestellsystem As PVscout.BaseGestellsystem.LANDANEX
            Get
                Return DatenZeichnung.BaseGestellsystem
            End Get
        End Property

        ''' <summary>
        ''' Not cached: every read runs the full hooks-per-square-metre calculation again.
        ''' </summary>
        Public ReadOnly Property HakenProQm As Double
            Get
                Return getHakenProQmTheoretisch()
            End Get
        End Property

        ''' <summary>
        ''' The branch order matters: shown standing seams with fastening on the roof covering take
        ''' precedence over the roof type, then a rafter roof gives vertical constructions, and
        ''' every other roof gives horizontal ones. The property is evaluated anew on each read.
        ''' </summary>
        Public ReadOnly Property DachKonstruktionen As List(Of Galnelio.Dachzeichnung.Controls.Dachkonstruktion)
            Get
                If DatenZeichnung.HochsickenAnzeigen AndAlso DatenZeichnung.BaseGestellsystem.istBefestiungAufDachEindeckung Then
                    Return Me.getVertikaleDk(Galnelio.Typ.Dachkonstruktion.BLECHDACH)
                ElseIf (DatenZeichnung.DachKonstruktion = Galnelio.Typ.Dachkonstruktion.SPARRENDACH) Then
                    Return Me.getVertikaleDk(Galnelio.Typ.Dachkonstruktion.SPARRENDACH)
                Else
                    Return Me.getHorizontaleDk()
                End If
            End Get
        End Property

        ''' <summary>
        ''' Mirrors the first two branches of DachKonstruktionen, so it is True exactly when that
        ''' property returns vertical constructions; both must be changed together.
        ''' </summary>
        Public ReadOnly Property DachKonstruktionenAusrichtungVertikal As Boolean
            Get
                Select Case True
                    Case Me.DatenZeichnung.HochsickenAnzeigen _
                        AndAlso Me.DatenZeichnung.BaseGestellsystem.istBefestiungAufDachEindeckung
                        Return True

                    Case Me.DatenZeichnung.DachKonstruktion = Galnelio.Typ.Dachkonstruktion.SPARRENDACH
                        Return True
                End Select

                Return False
            End Get
        End Property

        ''' <summary>
        ''' Two end clamps per carrier rail, one at each end; for example 3 carrier rails give 6.
        ''' </summary>
        Public ReadOnly Property anzahlEndklemmen As Integer
            Get
                Return ModultraegerSchienen.Count * 2
            End Get
        End Property

        ''' <summary>
        ''' Counts two middle clamps per gap between neighbouring modules: along rows from
        ''' ModulReihenVonOben for portrait modules, along columns from ModulSpaltenVonLinks for
        ''' landscape ones. A row of 4 modules has 3 gaps and adds 6.
        ''' </summary>
        Public ReadOnly Property anzahlMittelklemmen As Integer
            Get
                Dim anzahl As Integer = Nothing

                anzahl = 0
                If ModulausrichtungHochkant Then
                    For Each _reihe As List(Of ModulReihe) In Me.ModulReihenVonOben.Values
                        For Each curreihe As ModulReihe In _reihe
                            anzahl += (curreihe.ModuleDerReihe.Count - 1) * 2
                        Next
                    Next
                Else
                    For Each _spalte As List(Of ModulSpalte) In Me.ModulSpaltenVonLinks.Values
                        For Each spalte As ModulSpalte In _spalte
                            anzahl += (spalte.PVModule.Count - 1) * 2
                        Next
                    Next
                End If

                Return anzahl
            End Get
        End Property

        ''' <summary>
        ''' One fastening means per fastening point, selected or not.
        ''' </summary>
        Public ReadOnly Property anzahlBefestigungsmittel As Integer
            Get
                Return (BefestigungsPunkte.Count)
            End Get
        End Property

        ''' <summary>
        ''' For each carrier rail, counts the base rails whose rectangle overlaps it. The
        ''' comparisons are strict, so rails that only touch at an edge are not counted; a carrier
        ''' rail running across 3 base rails adds 3.
        ''' </summary>
        Public ReadOnly Property anzahlKreuzungspunkte As Integer
            Get
                Dim anzahl As Integer = 0

                For Each Reihe As Galnelio.Dachzeichnung.Controls.Rail In ModultraegerSchienen
                    Dim Schnittpunkte As New List(Of Galnelio.Dachzeichnung.Controls.Rail)
                    Schnittpunkte = GrundSchienen.FindAll(Function(Grund As Galnelio.Dachzeichnung.Controls.Rail)
                                                              Return (Grund.Right_cm > Reihe.Left_cm) AndAlso (Grund.Left_cm < Reihe.Right_cm) _
                                                                  AndAlso (Reihe.Bottom_cm > Grund.Top_cm) AndAlso (Reihe.Top_cm < Grund.Bottom_cm)
                                                          End Function)
                    anzahl += Schnittpunkte.Count
                Next

                Return anzahl
            End Get
        End Property

        ''' <summary>
        ''' Counts modules that have no lower neighbour, but only in two cases: portrait modules
        ''' with a horizontal first carrier rail, or landscape modules with a non-horizontal first
        ''' carrier rail. In every other case the result is 0.
        ''' </summary>
        Public ReadOnly Property anzahlModulhalter As Integer
            Get
                Dim anzahl As Integer = Nothing
                Dim belegteMontageschiene As Boolean = True

                anzahl = 0

                ' The first carrier rail stands for the orientation of all of them; with no
                ' carrier rails the default True is kept, so portrait fields still count their
                ' bottom-edge modules.
                If ModultraegerSchienen.Count > 0 Then
                    belegteMontageschiene = ModultraegerSchienen(0).istHorizontal
                End If


                If Not (ModulausrichtungHochkant AndAlso belegteMontageschiene) Then
                    If Not ModulausrichtungHochkant Then
                        If Not belegteMontageschiene Then
                            For Each _modul As Galnelio.Dachzeichnung.Controls.PVModul In PvModule
                                If Not _modul.hatUnterenNachbar Then
                                    anzahl += 1
                                End If
                            Next
                        End If
                    End If
                Else
                    For Each _modul As Galnelio.Dachzeichnung.Controls.PVModul In PvModule
                        If Not _modul.hatUnterenNachbar Then
                            anzahl += 1
                        End If
                    Next
                End If

                Return anzahl
            End Get

        End Property

        ''' <summary>
        ''' Builds a new list on each read containing the modules whose HasError is set.
        ''' </summary>
        Public ReadOnly Property FehlerhafteModule As List(Of Galnelio.Dachzeichnung.Controls.PVModul)
            Get
                Dim list As New List(Of Galnelio.Dachzeichnung.Controls.PVModul)
                For Each mod1 In PvModule
                    If mod1.HasError Then
                        list.Add(mod1)
                    End If
                Next

                Return list
            End Get
        End Property

        ''' <summary>
        ''' Reads DachKonstruktionen(0), so it needs at least one roof construction;
        ''' setzeGestellsystem calls it only inside its Count &gt; 0 branch.
        ''' </summary>
        Protected Overrides Sub fehlerhafteModuleAufVerlaengernPruefen()
            GestellsystemFunktionen.fehlerhafteModuleAufVerlaengernPruefenKreuzverbund(PvModule, GrundSchienen, ModultraegerSchienen, RoofElemente.GesamteDachkonstruktionAufDach, ModulausrichtungHochkant, DachKonstruktionenAusrichtungVertikal, DachKonstruktionen(0).ArtDerDachkonstruktion, Gestellsystem.SchienenbreiteEindimensional_m, BreiteDK_cm, Skalierungsfaktor, RoofElemente, outofroof)
        End Sub

        ''' <summary>
        ''' Module height and width are taken along and across the slope, so landscape orientation
        ''' swaps length and width before the lookup.
        ''' </summary>
        Protected Overrides Function getHakenProQmTheoretisch() As Double
            Dim hakenProQm As Double
            Dim dachneigung_grad As Double
            Dim modulHoehe_m As Double
            Dim modulBreite_m As Double
            Dim windlast_kN As Double
            Dim schneelast_kN As Double

            dachneigung_grad = UserRoofComplete.DachNeigung_grad
            modulHoehe_m = CDbl(UserRoofComplete.PVModul.Laenge_mm / 1000)
            modulBreite_m = CDbl(UserRoofComplete.PVModul.Breite_mm / 1000)
            If Not ModulausrichtungHochkant Then
                modulHoehe_m = CDbl(UserRoofComplete.PVModul.Breite_mm / 1000)
                modulBreite_m = CDbl(UserRoofComplete.PVModul.Laenge_mm / 1000)
            End If

            windlast_kN = CDbl(Gestellsystem.Winddruck_kN_pro_m2)
            schneelast_kN = CDbl(Gestellsystem.SchneelastAmBoden_kN_pro_m2)

            ' Fallback of 0.5 when the fastener has no statics table; otherwise the table is
            ' looked up by pitch, module height, wind pressure and snow load.
            hakenProQm = 0.5
            If Gestellsystem.Befestigungsmittel.StatikWerteTabelle IsNot Nothing Then
                hakenProQm = CDbl(Gestellsystem.Befestigungsmittel.StatikWerteTabelle.getTabellenwert(CDec(dachneigung_grad), CDec(modulHoehe_m), CDec(windlast_kN), CDec(schneelast_kN)))
            End If

            ' Trapezoidal sheet replaces the table value with one fastener per 0.7 m of module
            ' width. For a landscape module 1.0 m high and 1.7 m wide, Floor(1.7 / 0.7) = 2,
            ' giving 2 / 1.7 ≈ 1.18 per m².
            If DatenZeichnung.Dacheindeckung = Galnelio.Typ.Dacheindeckung.TRAPEZBLECH Then
                hakenProQm = Math.Floor(modulBreite_m / 0.7) / (modulHoehe_m * modulBreite_m)
            End If

            ' Fasteners that are neither hooks nor hanger bolts are held to at least 0.5 per m²;
            ' hooks and hanger bolts keep lower values.
            If Not Gestellsystem.Befestigungsmittel.istHaken() AndAlso Not Gestellsystem.Befestigungsmittel.istStockSchraube() AndAlso hakenProQm < 0.5 Then
                Return 0.5
            End If

            Return hakenProQm
        End Function

        ''' <summary>
        ''' Extends rails at one edge of a module in one direction, at most once per module and
        ''' direction. After the extension the fastening points are rebuilt and cantilevers are
        ''' rechecked.
        ''' </summary>
        Public Overrides Sub schienenVerlaengern(p_Modul As Galnelio.Dachzeichnung.Controls.PVModul, p_Richtung As Galnelio.Typ.Richtung)
            Dim modulFeld As Galnelio.Dachzeichnung.Controls.ModulField
            Dim bereitsVerlaengert As Boolean
            Dim moduleGleicherKante As List(Of Galnelio.Dachzeichnung.Controls.PVModul)
            Dim moduleRestlich As List(Of Galnelio.Dachzeichnung.Controls.PVModul)
            Dim relevanteModule As List(Of Galnelio.Dachzeichnung.Controls.PVModul)
            Dim modulFeldId As Integer

            bereitsVerlaengert = False
            ' The direction-specific list is searched by module ID; a direction outside the four
            ' cases finds nothing and continues as not yet extended.
            Select Case p_Richtung
                Case Galnelio.Typ.Richtung.LINKS
                    For Each verlaengertesModul As Galnelio.Dachzeichnung.Controls.PVModul In nachLinksVerlaengertePvms
                        If verlaengertesModul.ID = p_Modul.ID Then
                            bereitsVerlaengert = True
                            Exit For
                        End If
                    Next
                Case Galnelio.Typ.Richtung.RECHTS
                    For Each verlaengertesModul As Galnelio.Dachzeichnung.Controls.PVModul In nachRechtsVerlaengertePvms
                        If verlaengertesModul.ID = p_Modul.ID Then
                            bereitsVerlaengert = True
                            Exit For
                        End If
                    Next
                Case Galnelio.Typ.Richtung.UNTEN
                    For Each verlaengertesModul As Galnelio.Dachzeichnung.Controls.PVModul In nachUntenVerlaengertePvms
                        If verlaengertesModul.ID = p_Modul.ID Then
                            bereitsVerlaengert = True
                            Exit For
                        End If
                    Next
                Case Galnelio.Typ.Richtung.OBEN
                    For Each verlaengertesModul As Galnelio.Dachzeichnung.Controls.PVModul In nachObenVerlaengertePvms
                        If verlaengertesModul.ID = p_Modul.ID Then
                            bereitsVerlaengert = True
                            Exit For
                        End If
                    Next
            End Select

            If bereitsVerlaengert Then
                Return
            End If

            moduleRestlich = New List(Of Galnelio.Dachzeichnung.Controls.PVModul)
            moduleGleicherKante = New List(Of Galnelio.Dachzeichnung.Controls.PVModul)
            ' Splits the field's modules into those sharing the reference module's edge in this
            ' direction and the rest; only the first list is used here.
            RoofElemente.setListenMitModulenGleicherKanteVonRefModulAbhaengigRichtung(p_Modul, p_Richtung, moduleGleicherKante, moduleRestlich)

            relevanteModule = New List(Of Galnelio.Dachzeichnung.Controls.PVModul)
            For Each kantenModul As Galnelio.Dachzeichnung.Controls.PVModul In moduleGleicherKante
                ' Maps each edge module to this field's own instance by ID before testing it, so
                ' later changes such as HasError land on the field's modules.
                Dim relevantesModul As Galnelio.Dachzeichnung.Controls.PVModul = CType(getModul(kantenModul.ID), Galnelio.Dachzeichnung.Controls.PVModul)
                If istModulRelevantZumVerlaengern(relevantesModul, p_Richtung) Then
                    relevanteModule.Add(relevantesModul)
                End If
            Next

            modulFeld = Nothing
            If relevanteModule IsNot Nothing AndAlso relevanteModule.Count > 0 Then
                ' A failing lookup is swallowed and leaves modulFeld as Nothing, which is then
                ' passed on to the extension helper.
                modulFeldId = -1
                modulFeldId = RoofElemente.getModulFeldID(relevanteModule(0).ID)
                Try
                    modulFeld = RoofElemente.ListeModulFelder(modulFeldId)
                Catch ex As Exception
                End Try
            End If

            ' Returns before the helper, which reads DachKonstruktionen(0); up to here nothing in
            ' the field has been changed.
            If DachKonstruktionen.Count = 0 Then Return
            ' The four direction lists are passed in together with the rails, so the helper can
            ' update them along with the rails.
            GestellsystemFunktionen.UeberkragungKoriegierenKreuzverbund(relevanteModule, p_Richtung, GrundSchienen, m_ModultraegerSchienen, RoofElemente.GesamteDachkonstruktionAufDach, ModulausrichtungHochkant, DachKonstruktionenAusrichtungVertikal, DachKonstruktionen(0).ArtDerDachkonstruktion, Gestellsystem.SchienenbreiteEindimensional_m, BreiteDK_cm, Skalierungsfaktor, RoofElemente, nachLinksVerlaengertePvms, nachRechtsVerlaengertePvms, nachUntenVerlaengertePvms, nachObenVerlaengertePvms, modulFeld)

            For Each modul As Galnelio.Dachzeichnung.Controls.PVModul In relevanteModule
                modul.HasError = False
            Next

            ' Old points are dropped because the extended rails may cross constructions at new
            ' places; trapezoidal sheet places points at rail-construction crossings, other
            ' coverings use the general placement.
            BefestigungsPunkte.Clear()
            If DatenZeichnung.Dacheindeckung = Galnelio.Typ.Dacheindeckung.TRAPEZBLECH Then
                GestellsystemFunktionen.setzeBefestigungspunkteDkKreuzungsPunkt(BefestigungsPunkte, GrundSchienen, DachKonstruktionen, RoofElemente, DachKonstruktionenAusrichtungVertikal, CDbl(DatenZeichnung.BreiteDachkonstruktion_cm))
                DachhakenSelecktieren(DachKonstruktionen)
            Else
                setzeBefestigungsmittel()
            End If
            kragArmPruefen()
        End Sub

        ''' <summary>
        ''' The order of steps matters: the fastening points need the base rails, the carrier rails
        ''' need the module rows and columns, and the cantilever and extension checks need all rails
        ''' and points.
        ''' </summary>
        Public Overrides Sub setzeGestellsystem()
            Try
                GrundSchienen.Clear()
                ModultraegerSchienen.Clear()
                BefestigungsPunkte.Clear()

                ' An unworkable module leaves the cleared lists empty and the modules' error flags
                ' as they were.
                If Not BerechnungMoeglich(Gestellsystem.Modul) Then
                    Return
                End If

                If DachKonstruktionen.Count > 0 Then
                    setzeGrundSchienen()

                    ' Trapezoidal sheet always sets the flag passed to the carrier-rail helper to
                    ' False, whatever the module orientation.
                    Dim montageSchiene As Boolean = ModulausrichtungHochkant
                    If DatenZeichnung.Dacheindeckung = Galnelio.Typ.Dacheindeckung.TRAPEZBLECH Then
                        montageSchiene = False
                    End If

                    GestellsystemFunktionen.setzeSchienenMontageSchiene(ModultraegerSchienen, ModulSpaltenVonLinks, ModulReihenVonOben, Gestellsystem.EndklemmAbstand_m, Gestellsystem.SchienenbreiteEindimensional_m, Skalierungsfaktor, RoofElemente, montageSchiene, Gestellsystem.Toleranz_m, EinrueckungMontageschieneProzent)

                    If DatenZeichnung.Dacheindeckung = Galnelio.Typ.Dacheindeckung.TRAPEZBLECH Then
                        GestellsystemFunktionen.setzeBefestigungspunkteDkKreuzungsPunkt(BefestigungsPunkte, GrundSchienen, DachKonstruktionen, RoofElemente, DachKonstruktionenAusrichtungVertikal, CDbl(DatenZeichnung.BreiteDachkonstruktion_cm))
                        DachhakenSelecktieren(DachKonstruktionen)
                    Else
                        setzeBefestigungsmittel()
                    End If

                    kragArmPruefen()
                    fehlerhafteModuleAufVerlaengernPruefen()
                    Return
                End If

                ' Reached only when no roof construction lies under the field, so every module is
                ' flagged as an error.
                For Each modul As Galnelio.Dachzeichnung.Controls.PVModul In PvModule
                    modul.HasError = True
                Next
            Catch ex As Exception
                ' On any exception the partial layout is discarded and every module is flagged, so
                ' no half-built rail set is left behind.
                Console.WriteLine(ex.ToString())
                GrundSchienen.Clear()
                ModultraegerSchienen.Clear()
                BefestigungsPunkte.Clear()
                For Each modul As Galnelio.Dachzeichnung.Controls.PVModul In PvModule
                    modul.HasError = True
                Next
            End Try
        End Sub

        ''' <summary>
        ''' In the shown code it runs only for trapezoidal sheet, so the maximum spacing always ends
        ''' up as 0.7 m at both call sites.
        ''' </summary>
        Private Sub DachhakenSelecktieren(p_Dks As List(Of Galnelio.Dachzeichnung.Controls.Dachkonstruktion))
            Dim maxAbstand As Decimal = Gestellsystem.MaximalerBefestigungsMittelabstandErsteDimension_m(ModulausrichtungHochkant)
            Dim istTrapezblech As Boolean = False

            If DatenZeichnung IsNot Nothing AndAlso DatenZeichnung.Dacheindeckung IsNot Nothing AndAlso DatenZeichnung.Dacheindeckung = Galnelio.Typ.Dacheindeckung.TRAPEZBLECH Then
                maxAbstand = 0.7D
                istTrapezblech = True
            End If

            GestellsystemFunktionen.selectiereBefestigungspunkte(BefestigungsPunkte, GrundSchienen, p_Dks, RoofElemente, AbstandDK_cm, HakenProQm, maxAbstand, GeneratorFlaeche_m2, getBreiteRandbereichVertikal_m(), getHoeheRandbereichHorizontal_m(), istTrapezblech, False, True)
        End Sub

        ''' <summary>
        ''' Adds to the passed-in lists and totals without resetting them, so calling it twice for
        ''' the same field counts its material twice.
        ''' </summary>
        Public Overrides Sub setzeGestellsystemInRoofelemente(ByRef r_roofElemente As Galnelio.Dachzeichnung.RoofElemente, ByRef r_bedarfsListe As Galnelio.Dachzeichnung.BedarfsListe.BedarfsListe)
            r_roofElemente.ListeSchienen.AddRange(ModultraegerSchienen)
            r_roofElemente.ListeSchienen.AddRange(GrundSchienen)
            r_roofElemente.RafterPoints.AddRange(BefestigungsPunkte)

            r_bedarfsListe.AnzahlEndklemmen_St += anzahlEndklemmen
            r_bedarfsListe.AnzahlMittelklemmen_St += anzahlMittelklemmen
            r_bedarfsListe.AnzahlBefestigungsmittel_St += anzahlBefestigungsmittel
            r_bedarfsListe.AnzahlDerSchnittpunkteDerSchienen += anzahlKreuzungspunkte
            r_bedarfsListe.AnzahlAufstaenderungsStuetzen_St += anzahlModulhalter
        End Sub

        ''' <summary>
        ''' Sorts loaded rails by kind: Grundschiene goes to the base rails and every other kind to
        ''' the carrier rails. Existing entries are kept and the new ones are appended.
        ''' </summary>
        Public Overrides Sub setzeGestellsystemInModulfeld(p_schienen As List(Of Galnelio.Dachzeichnung.Controls.Rail), p_bfm As List(Of Galnelio.Dachzeichnung.Controls.RafterPoint))
            For Each schiene As Galnelio.Dachzeichnung.Controls.Rail In p_schienen
                If schiene.ArtDerSchiene = enumArtDerSchiene.Grundschiene Then
                    GrundSchienen.Add(schiene)
                Else
                    ModultraegerSchienen.Add(schiene)
                End If
            Next

            BefestigungsPunkte.AddRange(p_bfm)
        End Sub


#Region "Berechnung"

        ''' <summary>
        ''' Standing-seam spacing applies only when the constructions run vertically, seams are
        ''' shown and the system fastens on the roof covering. Otherwise the roof construction
        ''' spacing is used. BreiteDK_cm follows the same rule.
        ''' </summary>
        Private ReadOnly Property AbstandDK_cm As Double
            Get
                Dim abstand_cm As Double
                Dim istHochsicke As Boolean

                istHochsicke = DachKonstruktionenAusrichtungVertikal

                If istHochsicke Then
                    ' The inner test repeats the first branch of
                    ' DachKonstruktionenAusrichtungVertikal, so a rafter roof that is vertical
                    ' without that condition still uses the construction spacing.
                    abstand_cm = If(DatenZeichnung.HochsickenAnzeigen AndAlso DatenZeichnung.BaseGestellsystem.istBefestiungAufDachEindeckung, DatenZeichnung.AbstandHochSicken_cm, DatenZeichnung.AbstandDachkonstruktion_cm)
                Else
                    abstand_cm = DatenZeichnung.AbstandDachkonstruktion_cm
                End If
                Return abstand_cm
            End Get
        End Property

        Private ReadOnly Property BreiteDK_cm As Double
            Get
                Dim breite_cm As Double
                Dim istHochsicke As Boolean

                istHochsicke = DachKonstruktionenAusrichtungVertikal

                If istHochsicke Then
                    breite_cm = If(DatenZeichnung.HochsickenAnzeigen AndAlso DatenZeichnung.BaseGestellsystem.istBefestiungAufDachEindeckung, DatenZeichnung.BreiteHochSicke_cm, DatenZeichnung.BreiteDachkonstruktion_cm)
                Else
                    breite_cm = DatenZeichnung.BreiteDachkonstruktion_cm
                End If
                Return breite_cm
            End Get
        End Property

        ''' <summary>
        ''' Lays base rails along the constructions with the full first-dimension spacing. If that
        ''' leaves fewer base rails than constructions, trial fastening points are placed and the
        ''' largest gap between selected points along any base rail is measured. A largest gap under
        ''' 40 cm makes the rails be laid again with half the spacing.
        ''' </summary>
        Private Sub setzeGrundSchienenParalellZurDk(DkUnter As List(Of Galnelio.Dachzeichnung.Controls.Dachkonstruktion))
            GestellsystemFunktionen.setzeGrundSchienenParalellZurDk(GrundSchienen, PvModule, DkUnter, MaximaleBreite_m, MaximaleHoehe_m, Gestellsystem.MaximalerBefestigungsMittelabstandErsteDimension_m(ModulausrichtungHochkant), Gestellsystem.SchienenbreiteZweindimensional_m, BreiteDK_cm, Skalierungsfaktor, RoofElemente, DachKonstruktionenAusrichtungVertikal, 0)
            If Me.GrundSchienen.Count < Me.DachKonstruktionen.Count Then
                Me.setzeBefestigungsmittel()

                Dim groessterAbstandBefestigungspunkt As Double = 0
                For Each grund As Galnelio.Dachzeichnung.Controls.Rail In Me.GrundSchienen
                    Dim bfmPunkte As List(Of Galnelio.Dachzeichnung.Controls.RafterPoint)
                    Dim kordinatenPunkte As New List(Of Double)
                    If grund.istHorizontal Then
                        ' A point belongs to a horizontal rail when its top lies within 10 cm of
                        ' the rail's top and it overlaps the rail's extent; its centre is Left_cm
                        ' plus half of PointSize.
                        bfmPunkte = BefestigungsPunkte.FindAll(Function(bfm) bfm.Selected AndAlso Math.Abs(bfm.Top_cm - grund.Top_cm) < 10 AndAlso bfm.Right_cm > grund.Left_cm AndAlso bfm.Left_cm < grund.Right_cm)
                        For Each bfmPunkt As Galnelio.Dachzeichnung.Controls.RafterPoint In bfmPunkte
                            If bfmPunkt.Selected Then
                                kordinatenPunkte.Add(bfmPunkt.Left_cm + bfmPunkt.PointSize * 0.5)
                            End If

                        Next
                        ' Sorting puts the centres in rail order, so the largest array gap is the
                        ' largest distance between neighbouring points.
                        kordinatenPunkte.Sort()
                        groessterAbstandBefestigungspunkt = Math.Max(GestellsystemFunktionen.findeGroesstenArrayAbstand(kordinatenPunkte.ToArray), groessterAbstandBefestigungspunkt)

                    Else
                        ' Same test for vertical rails, using left edges and the vertical extent;
                        ' the centre is Top_cm plus half of PointSize.
                        bfmPunkte = BefestigungsPunkte.FindAll(Function(bfm) bfm.Selected AndAlso Math.Abs(bfm.Left_cm - grund.Left_cm) < 10 AndAlso bfm.Bottom_cm > grund.Top_cm AndAlso bfm.Top_cm < grund.Bottom_cm)
                        For Each bfmPunkt As Galnelio.Dachzeichnung.Controls.RafterPoint In bfmPunkte
                            If bfmPunkt.Selected Then
                                kordinatenPunkte.Add(bfmPunkt.Top_cm + bfmPunkt.PointSize * 0.5)
                            End If

                        Next
                        kordinatenPunkte.Sort()
                        groessterAbstandBefestigungspunkt = Math.Max(GestellsystemFunktionen.findeGroesstenArrayAbstand(kordinatenPunkte.ToArray), groessterAbstandBefestigungspunkt)

                    End If
                Next

                ' The trial points are only for measuring; setzeGestellsystem places the real ones
                ' after the rails are final.
                BefestigungsPunkte.Clear()

                ' For example, gaps of 30 cm and 35 cm give a maximum of 35 cm, below 40, so the
                ' rails are rebuilt with half the spacing; a maximum of 45 cm keeps the first
                ' layout.
                If groessterAbstandBefestigungspunkt < 40 Then
                    GrundSchienen.Clear()
                    GestellsystemFunktionen.setzeGrundSchienenParalellZurDk(GrundSchienen, PvModule, DkUnter, MaximaleBreite_m, MaximaleHoehe_m, Gestellsystem.MaximalerBefestigungsMittelabstandErsteDimension_m(ModulausrichtungHochkant) / 2, Gestellsystem.SchienenbreiteZweindimensional_m, BreiteDK_cm, Skalierungsfaktor, RoofElemente, DachKonstruktionenAusrichtungVertikal, 0)
                End If
            End If
        End Sub

        ''' <summary>
        ''' Lays base rails freely across the constructions. Trapezoidal sheet uses two screw rows
        ''' and clears the standing-seam flag; otherwise one row is used and the flag follows
        ''' portrait orientation.
        ''' </summary>
        Private Sub setzeGrundSchienenFrei()
            Dim istHochsicke As Boolean
            Dim kantenabstand_cm As Double
            Dim kantenabstandSchraubenreihe As Integer
            Dim kantenabstandBefestigungsmittel As Decimal

            kantenabstandBefestigungsmittel = Gestellsystem.MaximalerBefestigungsMittelabstandErsteDimension_m(ModulausrichtungHochkant)
            kantenabstandSchraubenreihe = 1
            kantenabstand_cm = 0
            istHochsicke = ModulausrichtungHochkant

            If DatenZeichnung IsNot Nothing AndAlso DatenZeichnung.Dacheindeckung IsNot Nothing AndAlso DatenZeichnung.Dacheindeckung = Galnelio.Typ.Dacheindeckung.TRAPEZBLECH Then
                kantenabstandSchraubenreihe = 2
                istHochsicke = False

                If ModulausrichtungHochkant Then
                    kantenabstand_cm = CDbl(UserRoofComplete.PVModul.Laenge_mm / 10) * 0.2
                Else
                    kantenabstand_cm = CDbl(UserRoofComplete.PVModul.Breite_mm / 10) * 0.2
                End If
            End If

            ' BreiteDK_cm is divided by 100 to pass metres, while the rail width and the spacings
            ' are already in metres.
            GestellsystemFunktionen.setzeGrundSchienenFrei(GrundSchienen, PvModule, DachKonstruktionen, MaximaleBreite_m, MaximaleHoehe_m, kantenabstandBefestigungsmittel, _
                                                           Gestellsystem.KragarmEindimensional_m, GeneratorFlaeche_m2, getHakenProQmTheoretisch(), _
                                                           Gestellsystem.SchienenbreiteZweindimensional_m, Links_m, Oben_m, BreiteDK_cm / 100, Skalierungsfaktor, RoofElemente, DachKonstruktionenAusrichtungVertikal, _
                                                           istHochsicke, kantenabstandSchraubenreihe, 0)
        End Sub

        ''' <summary>
        ''' GrundschieneParallelDachkonstruktion decides between free placement and rails along the
        ''' constructions.
        ''' </summary>
        Private Sub setzeGrundSchienen()
            If Not GrundschieneParallelDachkonstruktion(DatenZeichnung, ModulausrichtungHochkant) Then

                Call setzeGrundSchienenFrei()
            Else
                Dim dksUnterFeld As New List(Of Galnelio.Dachzeichnung.Controls.Dachkonstruktion)

                For Each dk As Galnelio.Dachzeichnung.Controls.Dachkonstruktion In DachKonstruktionen
                    If DachKonstruktionenAusrichtungVertikal Then
                        ' Keeps only constructions within the field's extent, converted from
                        ' metres to centimetres, with 2 cm tolerance per side. For a field
                        ' starting at 3.00 m, a vertical construction at 298.5 cm gives 300.5 >=
                        ' 300 and is kept.
                        If dk.left_cm + 2 >= Links_m * 100 _
                            AndAlso Rechts_m * 100 >= dk.right_cm - 2 _
                            AndAlso dk.IstVertikal() Then
                            dksUnterFeld.Add(dk)
                        End If
                    Else
                        If dk.top_cm(True) + 2 >= Oben_m * 100 _
                            AndAlso Unten_m * 100 >= dk.Bottom_cm(True) - 2 _
                            AndAlso dk.istHorizontal() Then
                            dksUnterFeld.Add(dk)
                        End If
                    End If
                Next

                setzeGrundSchienenParalellZurDk(dksUnterFeld)
            End If
        End Sub

        ''' <summary>
        ''' With rails along the constructions, points are placed freely on them; otherwise points
        ''' go where base rails cross constructions. Both cases then end in the same selection step,
        ''' which picks the points that are used.
        ''' </summary>
        Private Sub setzeBefestigungsmittel()
            If GrundschieneParallelDachkonstruktion(DatenZeichnung, ModulausrichtungHochkant) Then
                GestellsystemFunktionen.setzeBefestigungspunkteFreiAufDk(BefestigungsPunkte, GrundSchienen, RoofElemente, DachKonstruktionenAusrichtungVertikal, BreiteDK_cm, _
                  Gestellsystem.KragarmZweidimensional_m, getHakenProQmTheoretisch(), Gestellsystem.MaximalerBefestigungsMittelabstandZweiteDimension_m(ModulausrichtungHochkant), _
                    GeneratorFlaeche_m2, getBreiteRandbereichVertikal_m(), getHoeheRandbereichHorizontal_m())
            Else
                Dim leere_dks As New List(Of Galnelio.Dachzeichnung.Controls.Dachkonstruktion)

                ' Searches the whole roof, not only DachKonstruktionen, keeping constructions of
                ' the same kind as the first one; this branch therefore needs at least one entry
                ' in DachKonstruktionen.
                For Each dk As Galnelio.Dachzeichnung.Controls.Dachkonstruktion In RoofElemente.GesamteDachkonstruktionAufDach
                    If dk.ArtDerDachkonstruktion <> DachKonstruktionen(0).ArtDerDachkonstruktion Then
                        Continue For
                    End If

                    If DachKonstruktionenAusrichtungVertikal Then
                        ' The field's extent is widened by one construction spacing on each side
                        ' plus 1 cm tolerance, so a construction just outside the field edge can
                        ' still carry a crossing point.
                        If dk.left_cm + 1 >= Links_m * 100 - AbstandDK_cm _
                            AndAlso Rechts_m * 100 + AbstandDK_cm >= dk.right_cm - 1 _
                            AndAlso dk.IstVertikal() Then
                            leere_dks.Add(dk)
                        End If
                    Else
                        If dk.top_cm(True) + 1 >= Oben_m * 100 - AbstandDK_cm _
                            AndAlso Unten_m * 100 + AbstandDK_cm >= dk.Bottom_cm(True) - 1 _
                            AndAlso dk.istHorizontal() Then
                            leere_dks.Add(dk)
                        End If
                    End If
                Next

                GestellsystemFunktionen.setzeBefestigungspunkteDkKreuzungsPunkt(BefestigungsPunkte, GrundSchienen, leere_dks, RoofElemente, DachKonstruktionenAusrichtungVertikal, BreiteDK_cm)
            End If

            GestellsystemFunktionen.selectiereBefestigungspunkte(BefestigungsPunkte, GrundSchienen, DachKonstruktionen, RoofElemente, AbstandDK_cm, HakenProQm, Gestellsystem.MaximalerBefestigungsMittelabstandZweiteDimension_m(ModulausrichtungHochkant), _
                                         GeneratorFlaeche_m2, getBreiteRandbereichVertikal_m(), getHoeheRandbereichHorizontal_m(), True, True, False)
        End Sub

        Private Sub kragArmPruefen()
            Dim SchraubenMussOberhalbDerGrundSchieneSein As Boolean
            Dim listAlleSchienen As List(Of Galnelio.Dachzeichnung.Controls.Rail)

            listAlleSchienen = New List(Of Galnelio.Dachzeichnung.Controls.Rail)
            listAlleSchienen.AddRange(GrundSchienen)
            listAlleSchienen.AddRange(ModultraegerSchienen)

            SchraubenMussOberhalbDerGrundSchieneSein = True

            ' Screws may lie below the base rail only on a purlin roof where the system is not
            ' fastened on the roof covering with standing seams shown; every other case keeps the
            ' requirement.
            If DatenZeichnung.HochsickenAnzeigen _
                AndAlso DatenZeichnung.DachKonstruktion = Galnelio.Typ.Dachkonstruktion.PFETTENDACH _
                AndAlso Not DatenZeichnung.BaseGestellsystem.istBefestiungAufDachEindeckung Then
                SchraubenMussOberhalbDerGrundSchieneSein = False
            ElseIf DatenZeichnung.DachKonstruktion = Galnelio.Typ.Dachkonstruktion.PFETTENDACH _
                AndAlso Not DatenZeichnung.HochsickenAnzeigen Then
                SchraubenMussOberhalbDerGrundSchieneSein = False
            End If

            ' Cantilever and end-clamp distances are converted from metres to millimetres; base
            ' and carrier rails are checked together.
            Galnelio.Dachzeichnung.RoofElemente.UeberschrittenenKragarmPruefen(Gestellsystem.KragarmEindimensional_m * 1000, Gestellsystem.EndklemmAbstand_m * 1000, PvModule, listAlleSchienen, BefestigungsPunkte, RoofElemente, SchraubenMussOberhalbDerGrundSchieneSein)

        End Sub

#End Region

        ''' <summary>
        ''' Links modules that lie within the given gaps into four neighbour lists, then splits them
        ''' into connected fields. With no modules the loop never runs and Nothing is returned,
        ''' which the public overload checks for.
        ''' </summary>
        Private Overloads Shared Function erzeugeZusammenGefassteModulFelder(p_ListeModule As ICollection(Of Galnelio.Dachzeichnung.Controls.PVModul), p_AbstandHorizontal_mm As Double, p_AbstandVertikal_mm As Double, ByRef r_dach As Galnelio.Dachzeichnung.UserRoofComplete) As ICollection(Of IModulFeld)
            ' A 1% margin absorbs rounding, so a 20 mm gap is searched up to 20.2 mm.
            Dim margin As Double = 0.01
            Dim horizontalAbstandFuerBerechnung_mm = p_AbstandHorizontal_mm * (1 + margin)
            Dim vertikalAbstandFuerBerechnung_mm = p_AbstandVertikal_mm * (1 + margin)

            ' Neighbour lists are reset first, because the loops below only add entries and
            ' earlier groupings must not carry over.
            For Each modul As Galnelio.Dachzeichnung.Controls.PVModul In p_ListeModule
                modul.LinkeNachbarn = New List(Of Galnelio.Dachzeichnung.Controls.PVModul)
                modul.RechteNachbarn = New List(Of Galnelio.Dachzeichnung.Controls.PVModul)
                modul.ObereNachbarn = New List(Of Galnelio.Dachzeichnung.Controls.PVModul)
                modul.UntereNachbarn = New List(Of Galnelio.Dachzeichnung.Controls.PVModul)
            Next

            For Each modul As Galnelio.Dachzeichnung.Controls.PVModul In p_ListeModule
                Dim moduleLeft As Double
                Dim moduleRight As Double
                Dim moduleTop As Double
                Dim moduleBottom As Double

                moduleLeft = modul.PositionInMM.X
                moduleRight = modul.PositionInMM.X + modul.sizeInMM.Width
                moduleTop = modul.PositionInMM.Y
                moduleBottom = modul.PositionInMM.Y + modul.sizeInMM.Height

                For Each curModul As Galnelio.Dachzeichnung.Controls.PVModul In p_ListeModule
                    Dim currModulLeft As Double
                    Dim currModulTop As Double
                    Dim currModulRight As Double
                    Dim currModulBottom As Double

                    ' A module is never its own neighbour.
                    If modul Is curModul Then
                        Continue For
                    End If

                    currModulLeft = curModul.PositionInMM.X
                    currModulRight = curModul.PositionInMM.X + curModul.sizeInMM.Width
                    currModulTop = curModul.PositionInMM.Y
                    currModulBottom = curModul.PositionInMM.Y + curModul.sizeInMM.Height

                    ' Left neighbour: its right edge is left of this module's left edge, within
                    ' the gap, and its top or bottom edge lies in this module's vertical span. The
                    ' link is recorded on both modules, and Contains prevents duplicates when the
                    ' pair is met again from the other side.
                    If ((currModulRight + horizontalAbstandFuerBerechnung_mm >= moduleLeft) AndAlso (currModulRight < moduleLeft)) AndAlso _
                       (((currModulTop >= moduleTop) AndAlso (currModulTop <= moduleBottom)) OrElse _
                        ((currModulBottom >= moduleTop) AndAlso (currModulBottom <= moduleBottom))) Then
                        If Not modul.LinkeNachbarn.Contains(curModul) Then
                            modul.LinkeNachbarn.Add(curModul)
                        End If
                        If Not curModul.RechteNachbarn.Contains(modul) Then
                            curModul.RechteNachbarn.Add(modul)
                        End If
                    End If

                    ' Right neighbour, mirroring the left test with the other module's left edge
                    ' to the right of this module's right edge.
                    If ((currModulLeft - horizontalAbstandFuerBerechnung_mm <= moduleRight) AndAlso (currModulLeft > moduleRight)) AndAlso _
                       (((currModulTop >= moduleTop) AndAlso (currModulTop <= moduleBottom)) OrElse _
                        ((currModulBottom >= moduleTop) AndAlso (currModulBottom <= moduleBottom))) Then
                        If Not modul.RechteNachbarn.Contains(curModul) Then
                            modul.RechteNachbarn.Add(curModul)
                        End If
                        If Not curModul.LinkeNachbarn.Contains(modul) Then
                            curModul.LinkeNachbarn.Add(modul)
                        End If
                    End If

                    ' Upper neighbour: its bottom edge is above this module's top within the gap,
                    ' with horizontal overlap judged by its left or right edge.
                    If ((currModulBottom + vertikalAbstandFuerBerechnung_mm >= moduleTop) AndAlso (currModulBottom < moduleTop)) AndAlso _
                       (((currModulLeft >= moduleLeft) AndAlso (currModulLeft <= moduleRight)) OrElse _
                        ((currModulRight >= moduleLeft) AndAlso (currModulRight <= moduleRight))) Then
                        If Not modul.ObereNachbarn.Contains(curModul) Then
                            modul.ObereNachbarn.Add(curModul)
                        End If
                        If Not curModul.UntereNachbarn.Contains(modul) Then
                            curModul.UntereNachbarn.Add(modul)
                        End If
                    End If

                    ' Lower neighbour; here >= lets a module whose top exactly meets this module's
                    ' bottom count as a neighbour.
                    If ((currModulTop - vertikalAbstandFuerBerechnung_mm <= moduleBottom) AndAlso (currModulTop >= moduleBottom)) AndAlso _
                       (((currModulLeft >= moduleLeft) AndAlso (currModulLeft <= moduleRight)) OrElse _
                        ((currModulRight >= moduleLeft) AndAlso (currModulRight <= moduleRight))) Then
                        If Not modul.UntereNachbarn.Contains(curModul) Then
                            modul.UntereNachbarn.Add(curModul)
                        End If
                        If Not curModul.ObereNachbarn.Contains(modul) Then
                            curModul.ObereNachbarn.Add(modul)
                        End If
                    End If
                Next
            Next

            Dim listModulFelder = New List(Of Galnelio.Dachzeichnung.Controls.PVModul)

            listModulFelder.AddRange(p_ListeModule)
            Dim _block As List(Of IModulFeld) = Nothing

            ' Each pass takes the first remaining module, collects its connected field, wraps it
            ' in a new instance and removes its members, so every module ends up in exactly one
            ' field.
            Do While listModulFelder.Count > 0
                Dim modulFeldZusammen = New List(Of Galnelio.Dachzeichnung.Controls.PVModul)

                modulFeldZusammen = erzeugeZusammenhaengendesFeld(listModulFelder(0), modulFeldZusammen)

                If _block Is Nothing Then _block = New List(Of IModulFeld)
                _block.Add(New KlemmsystemZweilagig(modulFeldZusammen, r_dach.RoofElemente1, r_dach.DatenZeichnung))
                For Each modul As Galnelio.Dachzeichnung.Controls.PVModul In modulFeldZusammen
                    listModulFelder.Remove(modul)
                Next
            Loop

            Return _block
        End Function

        ''' <summary>
        ''' Depth-first collection of a connected field. A direction's neighbours are followed only
        ''' when the module's matching LiegtNachbarExakInDerFlucht property is True. Modules are
        ''' added before the recursive call, so cycles in the neighbour graph end; the same list is
        ''' filled and returned, and the recursion depth can reach the field size.
        ''' </summary>
        Protected Shared Function erzeugeZusammenhaengendesFeld(p_PVMdul As Galnelio.Dachzeichnung.Controls.PVModul, p_ZusamemnHaengendeModule As List(Of Galnelio.Dachzeichnung.Controls.PVModul)) As List(Of Galnelio.Dachzeichnung.Controls.PVModul)
            If Not p_ZusamemnHaengendeModule.Contains(p_PVMdul) Then
                p_ZusamemnHaengendeModule.Add(p_PVMdul)
            End If

            If p_PVMdul.LiegtLinkerNachbarExakInDerFlucht Then

                For Each linkerModul As Galnelio.Dachzeichnung.Controls.PVModul In p_PVMdul.LinkeNachbarn
                    If Not p_ZusamemnHaengendeModule.Contains(linkerModul) Then
                        p_ZusamemnHaengendeModule.Add(linkerModul)
                        p_ZusamemnHaengendeModule = erzeugeZusammenhaengendesFeld(linkerModul, p_ZusamemnHaengendeModule)
                    End If
                Next

            End If

            If p_PVMdul.LiegtRechterNachbarExakInDerFlucht Then

                For Each rechterModul As Galnelio.Dachzeichnung.Controls.PVModul In p_PVMdul.RechteNachbarn
                    If Not p_ZusamemnHaengendeModule.Contains(rechterModul) Then
                        p_ZusamemnHaengendeModule.Add(rechterModul)
                        p_ZusamemnHaengendeModule = erzeugeZusammenhaengendesFeld(rechterModul, p_ZusamemnHaengendeModule)
                    End If
                Next

            End If

            If p_PVMdul.LiegtObererNachbarExakInDerFlucht Then
                For Each oberModul As Galnelio.Dachzeichnung.Controls.PVModul In p_PVMdul.ObereNachbarn
                    If Not p_ZusamemnHaengendeModule.Contains(oberModul) Then
                        p_ZusamemnHaengendeModule.Add(oberModul)
                        p_ZusamemnHaengendeModule = erzeugeZusammenhaengendesFeld(oberModul, p_ZusamemnHaengendeModule)
                    End If
                Next
            End If

            If p_PVMdul.LiegtUntererNachbarExakInDerFlucht Then
                For Each unterModul As Galnelio.Dachzeichnung.Controls.PVModul In p_PVMdul.UntereNachbarn
                    If Not p_ZusamemnHaengendeModule.Contains(unterModul) Then
                        p_ZusamemnHaengendeModule.Add(unterModul)
                        p_ZusamemnHaengendeModule = erzeugeZusammenhaengendesFeld(unterModul, p_ZusamemnHaengendeModule)
                    End If
                Next
            End If

            Return p_ZusamemnHaengendeModule
        End Function

        ''' <summary>
        ''' Portrait and landscape modules are grouped separately, each with its own gaps, so a
        ''' field never mixes orientations; portrait fields come first in the result.
        ''' </summary>
        Public Overrides Function erzeugeZusammenGefassteModulFelder(p_ListeModule As ICollection(Of Galnelio.Dachzeichnung.Controls.PVModul), p_HochkantAbstandHorizontal_mm As Double, p_HochkantAbstandVertikal_mm As Double, p_QuerAbstandHorizontal_mm As Double, p_QuerAbstandVertikal_mm As Double, ByRef r_Dach As Galnelio.Dachzeichnung.UserRoofComplete, p_EinrueckungMontageschieneProzent As Double) As ICollection(Of IModulFeld)
            Dim querModule As New List(Of Galnelio.Dachzeichnung.Controls.PVModul)
            Dim hochkantModule As New List(Of Galnelio.Dachzeichnung.Controls.PVModul)
            Dim hochKantFelder As ICollection(Of IModulFeld)
            Dim querFelder As ICollection(Of IModulFeld)

            For Each module1 As Galnelio.Dachzeichnung.Controls.PVModul In p_ListeModule
                If module1.Hochkant Then
                    hochkantModule.Add(module1)
                Else
                    querModule.Add(module1)
                End If
            Next

            Dim Modulfelder As List(Of IModulFeld) = New List(Of IModulFeld)
            hochKantFelder = erzeugeZusammenGefassteModulFelder(hochkantModule, p_HochkantAbstandHorizontal_mm, p_HochkantAbstandVertikal_mm, r_Dach)
            If hochKantFelder IsNot Nothing Then
                Modulfelder.AddRange(hochKantFelder)
            End If

            querFelder = erzeugeZusammenGefassteModulFelder(querModule, p_QuerAbstandHorizontal_mm, p_QuerAbstandVertikal_mm, r_Dach)
            If querFelder IsNot Nothing Then
                Modulfelder.AddRange(querFelder)
            End If


            Return Modulfelder
        End Function

        ''' <summary>
        ''' The standing-seam case is checked first and overrides the roof type. A rafter roof with
        ''' portrait modules or a purlin roof with landscape modules gives rails along the
        ''' constructions; for example, a rafter roof with landscape modules returns False and gets
        ''' free placement.
        ''' </summary>
        Public Shared Function GrundschieneParallelDachkonstruktion(DatenZeichnung As PVscout.Dachzeichnung.DatenDachzeichnung, p_ModuleHochkantMontiert As Boolean) As Boolean
            Select Case True
                Case DatenZeichnung.HochsickenAnzeigen _
                    AndAlso DatenZeichnung.BaseGestellsystem.istBefestiungAufDachEindeckung
                    Return False

                Case DatenZeichnung.DachKonstruktion = Galnelio.Typ.Dachkonstruktion.SPARRENDACH _
                 AndAlso p_ModuleHochkantMontiert
                    Return True

                Case DatenZeichnung.DachKonstruktion = Galnelio.Typ.Dachkonstruktion.PFETTENDACH _
                    AndAlso Not p_ModuleHochkantMontiert

                    Return True

                Case Else
                    Return False
            End Select
        End Function

    End Class

End Namespace
