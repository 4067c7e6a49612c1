' Plans a two-layer clamp mounting for one field of PV modules: base rails on the roof structure,
' mounting rails for the modules on top of them, and fastening points where the load goes into the
' roof. setzeGestellsystem clears the three shared rail and point lists and rebuilds them in a
' fixed order. The count properties then read those lists and add them into the roof elements and
' the bill of materials. The shared grouping functions split a module collection into connected
' fields, one instance per field. Which roof structures apply, and whether base rails run parallel
' to them, depends on the seam display, the fastening type and the module orientation.
Imports Galnelio.Dachzeichnung.Controls
Imports Galnelio.Dachzeichnung
Imports PVscout.Gestellsystem.Lanvotra
Imports PVscout.Gestellsystem
Imports Typ = Galnelio.Typ
Imports PVscout.Modulfeld
Imports PVscout.Dachzeichnung

Namespace Lanvotra.Modulfeld

    ''' <summary>
    ''' One instance holds the rails and fastening points of a single connected module field. Every
    ''' list is filled from scratch by setzeGestellsystem or appended to by
    ''' setzeGestellsystemInModulfeld, and all count properties are derived from those lists on each
    ''' access.
    ''' </summary>
    Public Class KlemmsystemZweilagig
        Inherits StatischesModulfeld

#Region "Privater Variablen"
        ''' <summary>
        ''' Liste der Grundschienen
        ''' </summary>
        ''' <remarks></remarks>
        Private m_GrundSchienen As List(Of Rail)

        ''' <summary>
        ''' Rails the modules are clamped to, lying across the base rails; their count sets the end
        ''' clamps and their overlaps with base rails set the crossing points.
        ''' </summary>
        Private m_ModultraegerSchienen As List(Of Rail)

        ''' <summary>
        ''' Fastening points of the base rails on the roof structure; cleared and rebuilt whenever
        ''' the base rails or a rail extension change.
        ''' </summary>
        Private m_BefestigungsPunkte As List(Of RafterPoint)

#End Region


#Region "Konstruktor"
        ''' <summary>Ein leeres Modulfeld, wie es der Getter IModulfeld des Gestellsystems anlegt.</summary>
        Public Sub New()
            MyBase.New()
        End Sub

        ''' <summary>
        ''' stellt ein Feld von PV-Modulen dar.
        ''' </summary>
        ''' <param name="p_Module"></param>
        ''' <param name="p_Roofelemente"></param>
        ''' <remarks></remarks>
        Private Sub New(ByVal p_Module As List(Of PVModul), ByVal p_Roofelemente As RoofElemente, ByVal p_DatenZeichnung As DatenDachzeichnung)
            ' Builds a field from an already grouped module list; in this file it is called only
            ' by the grouping function for each connected set of modules.
            MyBase.New(p_Module, p_Roofelemente, p_DatenZeichnung)
        End Sub
#End Region

#Region "Properties"

        ''' <summary>
        ''' Like the other two list properties, the getter creates an empty list on first access, so
        ''' callers never get Nothing even after the setter was given Nothing.
        ''' </summary>
        Public Property GrundSchienen() As List(Of Rail)
            Get
                If m_GrundSchienen Is Nothing Then
                    m_GrundSchienen = New List(Of Rail)
                End If
                Return m_GrundSchienen
            End Get
            Set(ByVal Value As List(Of Rail))
                m_GrundSchienen = Value
            End Set
        End Property

        Public Property ModultraegerSchienen() As List(Of Rail)
            Get
                If m_ModultraegerSchienen Is Nothing Then
                    m_ModultraegerSchienen = New List(Of Rail)
                End If
                Return m_ModultraegerSchienen
            End Get
            Set(ByVal Value As List(Of Rail))
                m_ModultraegerSchienen = Value
            End Set
        End Property

        Public Property BefestigungsPunkte() As List(Of RafterPoint)
            Get
                If m_BefestigungsPunkte Is Nothing Then
                    m_BefestigungsPunkte = New List(Of RafterPoint)
                End If
                Return m_BefestigungsPunkte
            End Get
            Set(ByVal Value As List(Of RafterPoint))
                m_BefestigungsPunkte = Value
            End Set
        End Property

        ''' <summary>
        ''' Typed access to the mounting system stored in the drawing data; the properties and
        ''' methods below read rail widths, spacings, loads and fastener data from it.
        ''' </summary>
        Public ReadOnly Property Gestellsystem() As ZweilagigesKlemmsystem
            Get
                Return DatenZeichnung.Gestellsystem
            End Get
        End Property

        Private ReadOnly Property BaseGestellsystem() As PVscout.BaseGestellsystem.LANNELIA
            Get
                Return DatenZeichnung.BaseGestellsystem
            End Get
        End Property

        ''' <summary>
        ''' Recomputed on every read from the static value table, so it follows changes to roof
        ''' slope, module size or loads without caching.
        ''' </summary>
        Public ReadOnly Property HakenProQm() As Double
            Get
                Return getHakenProQmTheoretisch()
            End Get
        End Property

        ''' <summary>
        ''' Stellt eine Liste mit allen Dachkonstruktionen die fuer das Selektierten Modulfeld auf die Grundschiene bzw. mein der Stoerung montiert werden sollen
        ''' entsprechend der aktuellen Dachkonstruktion und der aktuellen Modulausrichtung wird hier die korrekte Liste zurueckgegeben
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public ReadOnly Property DachKonstruktionen() As List(Of Dachkonstruktion)
            Get
                ' Seam display together with fastening on the roof covering takes precedence over
                ' the roof type: the seams of a sheet roof are used as vertical structures even on
                ' a rafter or purlin roof.
                If DatenZeichnung.HochsickenAnzeigen AndAlso DatenZeichnung.BaseGestellsystem.istBefestiungAufDachEindeckung Then
                    Return getVertikaleDk(Galnelio.Typ.Dachkonstruktion.BLECHDACH)
                End If
                ' A rafter roof gives vertical structures; every other case, purlin roof included,
                ' falls through to the horizontal list.
                If DatenZeichnung.DachKonstruktion = Galnelio.Typ.Dachkonstruktion.SPARRENDACH Then
                    Return getVertikaleDk(Galnelio.Typ.Dachkonstruktion.SPARRENDACH)
                End If
                Return getHorizontaleDk()
            End Get
        End Property


        ''' <summary>
        ''' Must stay in step with the branches of DachKonstruktionen, because rail generation,
        ''' fastening and the overhang correction receive both the list and this flag and expect
        ''' them to agree.
        ''' </summary>
        Public ReadOnly Property DachKonstruktionenAusrichtungVertikal() As Boolean
            Get
                If DatenZeichnung.HochsickenAnzeigen AndAlso DatenZeichnung.BaseGestellsystem.istBefestiungAufDachEindeckung Then Return True
                If DatenZeichnung.DachKonstruktion = Galnelio.Typ.Dachkonstruktion.SPARRENDACH Then Return True
                Return False
            End Get
        End Property

        Public ReadOnly Property anzahlEndklemmen() As Integer
            Get
                ' Two end clamps per mounting rail, one at each end; for example 6 mounting rails
                ' give 12 end clamps.
                Return ModultraegerSchienen.Count * 2
            End Get
        End Property

        Public ReadOnly Property anzahlMittelklemmen() As Integer
            Get
                Dim mittelklemmen As Integer = 0
                ' Middle clamps sit between neighbouring modules along the clamped direction: rows
                ' for portrait modules, columns for landscape modules. Each gap needs two clamps,
                ' so a row of 4 modules gives (4 - 1) * 2 = 6.
                If ModulausrichtungHochkant Then
                    For Each Reihe As List(Of ModulReihe) In ModulReihenVonOben.Values
                        For Each mR As ModulReihe In Reihe
                            mittelklemmen += (mR.ModuleDerReihe.Count - 1) * 2
                        Next
                    Next
                Else
                    For Each Spalte As List(Of ModulSpalte) In ModulSpaltenVonLinks.Values
                        For Each mS As ModulSpalte In Spalte
                            mittelklemmen += (mS.PVModule.Count - 1) * 2
                        Next
                    Next
                End If

                Return mittelklemmen
            End Get
        End Property

        Public ReadOnly Property anzahlBefestigungsmittel() As Integer
            Get
                Return BefestigungsPunkte.Count
            End Get
        End Property

        Public ReadOnly Property anzahlKreuzungspunkte() As Integer
            Get
                Dim Kreuzungspunkte As Integer = 0
                ' A crossing is counted for each base rail whose rectangle overlaps the mounting
                ' rail's rectangle in both axes. The comparisons are strict, so rails that only
                ' touch at an edge do not count.
                For Each modultraegerSchiene As Rail In ModultraegerSchienen
                    Dim grundSchienenCollection As New List(Of Rail)
                    grundSchienenCollection = GrundSchienen.FindAll(Function(gt) gt.Right_cm > modultraegerSchiene.Left_cm AndAlso _
                                                                        gt.Left_cm < modultraegerSchiene.Right_cm AndAlso _
                                                                        modultraegerSchiene.Bottom_cm > gt.Top_cm AndAlso _
                                                                        modultraegerSchiene.Top_cm < gt.Bottom_cm)
                    Kreuzungspunkte += grundSchienenCollection.Count
                Next
                Return Kreuzungspunkte
            End Get
        End Property

        ''' <summary>
        ''' Gibt die Anzahl der Modulhalter zurueck
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public ReadOnly Property anzahlModulhalter() As Integer
            Get
                Dim anzahl As Integer = 0
                Dim schieneHorizontal As Boolean = True
                ' With no mounting rails the orientation defaults to horizontal, so landscape
                ' modules then count no holders.
                If ModultraegerSchienen.Count > 0 Then
                    schieneHorizontal = ModultraegerSchienen(0).istHorizontal
                End If
                ' Holders are counted only when the module orientation matches the rail
                ' orientation, portrait with horizontal rails or landscape with vertical rails. In
                ' both cases one holder is counted for each module without a lower neighbour, so a
                ' field of 3 rows by 4 columns gives 4; any other combination gives 0.
                If ModulausrichtungHochkant AndAlso schieneHorizontal Then
                    For Each modul As PVModul In PvModule
                        If Not modul.hatUnterenNachbar Then
                            anzahl += 1
                        End If
                    Next
                ElseIf Not ModulausrichtungHochkant AndAlso Not schieneHorizontal Then
                    For Each modul As PVModul In PvModule
                        If Not modul.hatUnterenNachbar Then
                            anzahl += 1
                        End If
                    Next
                End If
                Return anzahl
            End Get
        End Property

        Public ReadOnly Property FehlerhafteModule() As List(Of PVModul)
            Get
                ' Built anew on each read from the HasError flags that setzeGestellsystem and
                ' schienenVerlaengern set, so it reflects the last calculation.
                Dim FehlerFeld As New List(Of PVModul)
                For Each m As PVModul In PvModule
                    If m.HasError Then FehlerFeld.Add(m)
                Next
                Return FehlerFeld
            End Get
        End Property


        Private ReadOnly Property AbstandDK_cm() As Double
            Get
                ' Seam spacing applies only to vertical structures with seams shown and fastening
                ' on the roof covering; every other case uses the roof-structure spacing.
                If DachKonstruktionenAusrichtungVertikal Then
                    If DatenZeichnung.HochsickenAnzeigen AndAlso DatenZeichnung.BaseGestellsystem.istBefestiungAufDachEindeckung Then
                        Return DatenZeichnung.AbstandHochSicken_cm
                    Else
                        Return DatenZeichnung.AbstandDachkonstruktion_cm
                    End If
                Else
                    Return DatenZeichnung.AbstandDachkonstruktion_cm
                End If

            End Get
        End Property

        ''' <summary>
        ''' Stellt die hohe/Breite des Profils dar, auf welches das Modul-Feld montiert wird. 
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Private ReadOnly Property BreiteDK_cm() As Double
            Get
                ' Uses the same case selection as AbstandDK_cm, with seam width in place of seam
                ' spacing.
                If DachKonstruktionenAusrichtungVertikal Then
                    If DatenZeichnung.HochsickenAnzeigen AndAlso DatenZeichnung.BaseGestellsystem.istBefestiungAufDachEindeckung Then
                        Return DatenZeichnung.BreiteHochSicke_cm
                    Else
                        Return DatenZeichnung.BreiteDachkonstruktion_cm
                    End If
                Else
                    Return DatenZeichnung.BreiteDachkonstruktion_cm
                End If
            End Get
        End Property


#End Region

#Region "Methoden"

        ''' <summary>
        ''' Hands the current rails, the roof structures, and the rail and structure widths to the
        ''' shared cross-bond check that flags modules needing a rail extension.
        ''' DachKonstruktionen(0) requires at least one roof structure, which setzeGestellsystem
        ''' checks before calling.
        ''' </summary>
        Protected Overrides Sub fehlerhafteModuleAufVerlaengernPruefen()
            GestellsystemFunktionen.fehlerhafteModuleAufVerlaengernPruefenKreuzverbund(PvModule, GrundSchienen, ModultraegerSchienen, RoofElemente.GesamteDachkonstruktionAufDach, ModulausrichtungHochkant, DachKonstruktionenAusrichtungVertikal, DachKonstruktionen(0).ArtDerDachkonstruktion, Gestellsystem.SchienenbreiteEindimensional_m, BreiteDK_cm, Skalierungsfaktor, RoofElemente, outofroof)
        End Sub

        ''' <summary>
        ''' Looks up the required hooks per square metre from the fastener's static table, using
        ''' roof slope, module height in metres, wind pressure and ground snow load. Without a table
        ''' the value is 1.
        ''' </summary>
        Protected Overrides Function getHakenProQmTheoretisch() As Double
            Dim anzahlHaken As Double
            Dim dachneigung As Double = UserRoofComplete.DachNeigung_grad
            ' The module height across the rails is its length for portrait and its width for
            ' landscape; for example 1650 mm becomes 1.65 m.
            Dim modulhoehe As Double = UserRoofComplete.PVModul.Laenge_mm / 1000
            If Not ModulausrichtungHochkant Then
                modulhoehe = UserRoofComplete.PVModul.Breite_mm / 1000
            End If
            Dim winddruck As Double = Gestellsystem.Winddruck_kN_pro_m2
            Dim schneelast As Double = Gestellsystem.SchneelastAmBoden_kN_pro_m2
            anzahlHaken = 1
            If Gestellsystem.Befestigungsmittel.StatikWerteTabelle IsNot Nothing Then
                anzahlHaken = Gestellsystem.Befestigungsmittel.StatikWerteTabelle.getTabellenwert(dachneigung, modulhoehe, winddruck, schneelast)
            End If
            ' Hooks and stock screws return the table value unchanged, even below 1; all other
            ' fasteners are raised to at least 1 per square metre.
            If Gestellsystem.Befestigungsmittel.istHaken Then Return anzahlHaken
            If Gestellsystem.Befestigungsmittel.istStockSchraube Then Return anzahlHaken
            If anzahlHaken < 1 Then Return 1
            Return anzahlHaken
        End Function

        ''' <summary>
        ''' Extends the rails under a module edge in one direction. A module already listed for that
        ''' direction is skipped by its ID, so repeated clicks do not extend twice. After the
        ''' extension the fastening points are rebuilt and the overhang check runs again.
        ''' </summary>
        Public Overrides Sub schienenVerlaengern(ByVal p_Modul As PVModul, ByVal p_Richtung As Galnelio.Typ.Richtung)
            Dim schonVerlaengert As Boolean = False
            Select Case p_Richtung
                Case Galnelio.Typ.Richtung.LINKS
                    For Each m As PVModul In nachLinksVerlaengertePvms
                        If m.ID = p_Modul.ID Then
                            schonVerlaengert = True
                            Exit For
                        End If
                    Next
                Case Galnelio.Typ.Richtung.RECHTS
                    For Each m As PVModul In nachRechtsVerlaengertePvms
                        If m.ID = p_Modul.ID Then
                            schonVerlaengert = True
                            Exit For
                        End If
                    Next
                Case Galnelio.Typ.Richtung.UNTEN
                    For Each m As PVModul In nachUntenVerlaengertePvms
                        If m.ID = p_Modul.ID Then
                            schonVerlaengert = True
                            Exit For
                        End If
                    Next
                Case Galnelio.Typ.Richtung.OBEN
                    For Each m As PVModul In nachObenVerlaengertePvms
                        If m.ID = p_Modul.ID Then
                            schonVerlaengert = True
                            Exit For
                        End If
                    Next
            End Select
            If schonVerlaengert Then Return

            ' Fills both lists with the modules sharing the reference module's edge in that
            ' direction and the modules facing it; only the first list is used below.
            Dim moduleGegenueber As New List(Of PVModul)
            Dim moduleGleicherKante As New List(Of PVModul)
            RoofElemente.setListenMitModulenGleicherKanteVonRefModulAbhaengigRichtung(p_Modul, p_Richtung, moduleGleicherKante, moduleGegenueber)

            Dim relevanteModule As New List(Of PVModul)
            For Each m As PVModul In moduleGleicherKante
                ' The module is looked up again by ID in this field, so the objects changed below
                ' are this field's own modules and not the copies returned by the roof elements.
                Dim modul As PVModul = getModul(m.ID)
                If istModulRelevantZumVerlaengern(modul, p_Richtung) Then
                    relevanteModule.Add(modul)
                End If
            Next

            Dim modulFeld As ModulField = Nothing
            ' The field is taken from the first relevant module's field ID; it stays Nothing when
            ' no module qualified.
            If relevanteModule IsNot Nothing AndAlso relevanteModule.Count > 0 Then
                Dim modulFeldID As Integer = -1
                modulFeldID = RoofElemente.getModulFeldID(relevanteModule(0).ID)
                Try
                    modulFeld = RoofElemente.ListeModulFelder(modulFeldID)
                Catch ex As Exception
                End Try
            End If

            ' The mounting rails go in as the backing field instead of the property, and the four
            ' per-direction lists go in next to the rails.
            GestellsystemFunktionen.UeberkragungKoriegierenKreuzverbund(relevanteModule, p_Richtung, GrundSchienen, m_ModultraegerSchienen, RoofElemente.GesamteDachkonstruktionAufDach, ModulausrichtungHochkant, DachKonstruktionenAusrichtungVertikal, DachKonstruktionen(0).ArtDerDachkonstruktion, Gestellsystem.SchienenbreiteEindimensional_m, BreiteDK_cm, Skalierungsfaktor, RoofElemente, nachLinksVerlaengertePvms, nachRechtsVerlaengertePvms, nachUntenVerlaengertePvms, nachObenVerlaengertePvms, modulFeld)

            ' Extended modules are treated as fixed, so their error flags are cleared before the
            ' fastening points and overhangs are recalculated.
            For Each modul As PVModul In relevanteModule
                modul.HasError = False
            Next
            ' Cleared before re-setting, because setzeBefestigungsmittel adds to the list and
            ' would otherwise keep the points of the old rail layout.
            BefestigungsPunkte.Clear()
            setzeBefestigungsmittel()
            kragArmPruefen()
        End Sub

        ''' <summary>
        ''' All three lists are cleared first so repeated calls do not pile up rails and points. The
        ''' order matters: fastening points need the base rails, the overhang check needs rails and
        ''' points, and the error check comes last. After an exception the lists are emptied and
        ''' every module of the field is marked as faulty.
        ''' </summary>
        Public Overrides Sub setzeGestellsystem()
            Try
                GrundSchienen.Clear()
                ModultraegerSchienen.Clear()
                BefestigungsPunkte.Clear()
                ' If the module cannot be calculated, the method returns with all three lists left
                ' empty and the error flags unchanged.
                If Not BerechnungMoeglich(Gestellsystem.Modul) Then Return
                If DachKonstruktionen.Count > 0 Then
                    setzeGrundSchienen()
                    ' Mounting rails are laid along the module columns or rows, using end-clamp
                    ' distance, rail width, tolerance and the indent percentage; they do not
                    ' depend on the base rails set just before.
                    GestellsystemFunktionen.setzeSchienenMontageSchiene(ModultraegerSchienen, ModulSpaltenVonLinks, ModulReihenVonOben, Gestellsystem.EndklemmAbstand_m, Gestellsystem.SchienenbreiteEindimensional_m, Skalierungsfaktor, RoofElemente, ModulausrichtungHochkant, Gestellsystem.Toleranz_m, EinrueckungMontageschieneProzent)
                    setzeBefestigungsmittel()
                    kragArmPruefen()
                    fehlerhafteModuleAufVerlaengernPruefen()
                Else
                    ' Without any roof structure to fasten to, no rails are placed and every
                    ' module of the field is flagged.
                    For Each modul As PVModul In PvModule
                        modul.HasError = True
                    Next
                End If
            Catch ex As Exception
                Console.WriteLine(ex.ToString())
                GrundSchienen.Clear()
                ModultraegerSchienen.Clear()
                BefestigungsPunkte.Clear()
                For Each modul As PVModul In PvModule
                    modul.HasError = True
                Next
            End Try
        End Sub

        Public Overrides Sub setzeGestellsystemInRoofelemente(ByRef r_roofElemente As RoofElemente, ByRef r_bedarfsListe As Galnelio.Dachzeichnung.BedarfsListe.BedarfsListe)
            ' Appends to the roof-wide collections and adds to the running totals of the demand
            ' list, so calling it twice for the same field counts its rails, points and clamps
            ' twice.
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
        ''' Restores a saved layout: rails are sorted by kind, any kind other than base rail goes to
        ''' the mounting rails, and the fastening points are appended as given. Existing list
        ''' contents are kept.
        ''' </summary>
        Public Overrides Sub setzeGestellsystemInModulfeld(ByVal p_schienen As List(Of Rail), ByVal p_bfm As List(Of RafterPoint))
            For Each schiene As Rail In p_schienen
                If schiene.ArtDerSchiene = enumArtDerSchiene.Grundschiene Then
                    GrundSchienen.Add(schiene)
                Else
                    ModultraegerSchienen.Add(schiene)
                End If
            Next
            BefestigungsPunkte.AddRange(p_bfm)
        End Sub

        ''' <summary>
        ''' Generiert Grundschienen aus Stuetzen auf Dachkonstruktionen
        ''' </summary>
        ''' <remarks></remarks>
        Private Sub setzeGrundSchienenParalellZurDk(ByVal DkUnter As List(Of Dachkonstruktion))
            ' The first pass uses the full maximum fastener spacing of the first dimension for the
            ' current orientation.
            GestellsystemFunktionen.setzeGrundSchienenParalellZurDk(GrundSchienen, PvModule, DkUnter, MaximaleBreite_m, MaximaleHoehe_m, Gestellsystem.MaximalerBefestigungsMittelabstandErsteDimension_m(ModulausrichtungHochkant), Gestellsystem.SchienenbreiteZweindimensional_m, BreiteDK_cm, Skalierungsfaktor, RoofElemente, DachKonstruktionenAusrichtungVertikal, 0)

            ' Fewer base rails than roof structures triggers a denser second try. The full
            ' structure list of the field is the comparison, not only the structures passed in.
            If GrundSchienen.Count < DachKonstruktionen.Count Then
                ' Vor der Pruefung muessen die Befestigungspunkte gesetzt sein
                setzeBefestigungsmittel()
                Dim maxAbstand As Double = 0
                ' Für alle Grundschienen...
                For Each gt As Rail In GrundSchienen
                    ' Befestigungspunkte an dieser Grundschiene
                    Dim bfms As List(Of RafterPoint)
                    ' For a horizontal rail the points taken are selected ones within 10 cm of its
                    ' top edge and inside its left and right span; their horizontal centres are
                    ' collected, sorted, and the largest gap between neighbours is kept across all
                    ' rails.
                    If gt.istHorizontal Then
                        bfms = BefestigungsPunkte.FindAll(Function(bfm) bfm.Selected AndAlso _
                                                              Math.Abs(bfm.Top_cm - gt.Top_cm) < 10 AndAlso _
                                                              bfm.Right_cm > gt.Left_cm AndAlso _
                                                              bfm.Left_cm < gt.Right_cm)
                        ' Sortieren
                        Dim bfmTops As New List(Of Double)
                        For Each p As RafterPoint In bfms
                            If p.Selected Then bfmTops.Add(p.Left_cm + p.PointSize * 0.5)
                        Next
                        bfmTops.Sort()
                        maxAbstand = Math.Max(GestellsystemFunktionen.findeGroesstenArrayAbstand(bfmTops.ToArray), maxAbstand)
                    Else
                        ' For a vertical rail the same is done with the left edge and the vertical
                        ' span, collecting vertical centres.
                        bfms = BefestigungsPunkte.FindAll(Function(bfm) bfm.Selected AndAlso _
                                                              Math.Abs(bfm.Left_cm - gt.Left_cm) < 10 AndAlso _
                                                              bfm.Bottom_cm > gt.Top_cm AndAlso _
                                                              bfm.Top_cm < gt.Bottom_cm)
                        ' Sortieren
                        Dim bfmLefts As New List(Of Double)
                        For Each p As RafterPoint In bfms
                            If p.Selected Then bfmLefts.Add(p.Top_cm + p.PointSize * 0.5)
                        Next
                        bfmLefts.Sort()
                        maxAbstand = Math.Max(GestellsystemFunktionen.findeGroesstenArrayAbstand(bfmLefts.ToArray), maxAbstand)
                    End If
                Next
                ' The points were only needed for the spacing test and are cleared;
                ' setzeGestellsystem sets them again afterwards.
                BefestigungsPunkte.Clear()
                ' Prüfen
                If maxAbstand < 40 Then
                    GrundSchienen.Clear()
                    GestellsystemFunktionen.setzeGrundSchienenParalellZurDk(GrundSchienen, PvModule, DkUnter, MaximaleBreite_m, MaximaleHoehe_m, Gestellsystem.MaximalerBefestigungsMittelabstandErsteDimension_m(ModulausrichtungHochkant) / 2, Gestellsystem.SchienenbreiteZweindimensional_m, BreiteDK_cm, Skalierungsfaktor, RoofElemente, DachKonstruktionenAusrichtungVertikal, 0)
                End If
            End If
        End Sub

        Private Sub setzeGrundSchienenFrei()
            ' Used when the base rails need not follow the roof structure. The field's area, the
            ' hooks per square metre, the overhang limit and the field's left and top position in
            ' metres are passed, with the structure width converted from centimetres to metres.
            GestellsystemFunktionen.setzeGrundSchienenFrei(GrundSchienen, PvModule, DachKonstruktionen, MaximaleBreite_m, MaximaleHoehe_m, Gestellsystem.MaximalerBefestigungsMittelabstandErsteDimension_m(ModulausrichtungHochkant), Gestellsystem.KragarmEindimensional_m, GeneratorFlaeche_m2, getHakenProQmTheoretisch(), Gestellsystem.SchienenbreiteZweindimensional_m, Links_m, Oben_m, BreiteDK_cm / 100, Skalierungsfaktor, RoofElemente, DachKonstruktionenAusrichtungVertikal, ModulausrichtungHochkant, 1, 0)
        End Sub

        ''' <summary>
        ''' setzt die Grundschienen
        ''' </summary>
        ''' <remarks></remarks>
        Private Sub setzeGrundSchienen()
            ' In the parallel case only structures lying within the field's extent are used, with
            ' 2 cm tolerance at each side. For example, with Links_m 3.0 (300 cm) a rafter whose
            ' left edge is at 298.5 cm still passes, because 298.5 + 2 >= 300.
            If GrundschieneParallelDachkonstruktion(DatenZeichnung, ModulausrichtungHochkant) Then
                ' nur die Dachkonstruktionen unter dem Modulfeld beruecksichtigen
                Dim dachkonstruktionenUnterFeld As New List(Of Dachkonstruktion)
                For Each dk As Dachkonstruktion In DachKonstruktionen
                    ' Vertical structures are tested against the field's left and right edges,
                    ' horizontal ones against its top and bottom edges, and each must also have
                    ' the matching orientation.
                    If DachKonstruktionenAusrichtungVertikal Then
                        If dk.left_cm + 2 >= Links_m * 100 AndAlso Rechts_m * 100 >= dk.right_cm - 2 AndAlso dk.IstVertikal Then
                            dachkonstruktionenUnterFeld.Add(dk)
                        End If
                    Else
                        If dk.top_cm(True) + 2 >= Oben_m * 100 AndAlso Unten_m * 100 >= dk.Bottom_cm(True) - 2 AndAlso dk.istHorizontal Then
                            dachkonstruktionenUnterFeld.Add(dk)
                        End If
                    End If
                Next
                setzeGrundSchienenParalellZurDk(dachkonstruktionenUnterFeld)
            Else
                setzeGrundSchienenFrei()
            End If
        End Sub



        ''' <summary>
        ''' Creates candidate fastening points and then selects which of them are used. The
        ''' candidates come from the spacing rules along each base rail in the parallel case, and
        ''' from the crossings of base rails with roof structures otherwise.
        ''' </summary>
        Private Sub setzeBefestigungsmittel()
            If GrundschieneParallelDachkonstruktion(DatenZeichnung, ModulausrichtungHochkant) Then
                GestellsystemFunktionen.setzeBefestigungspunkteFreiAufDk(BefestigungsPunkte, GrundSchienen, RoofElemente, DachKonstruktionenAusrichtungVertikal, BreiteDK_cm, Gestellsystem.KragarmZweidimensional_m, getHakenProQmTheoretisch(), Gestellsystem.MaximalerBefestigungsMittelabstandZweiteDimension_m(ModulausrichtungHochkant), GeneratorFlaeche_m2, getBreiteRandbereichVertikal_m(), getHoeheRandbereichHorizontal_m())
            Else
                Dim dachkonstruktionenUnterFeld As New List(Of Dachkonstruktion)
                For Each dk As Dachkonstruktion In RoofElemente.GesamteDachkonstruktionAufDach
                    ' Only structures of the same kind as the first applicable structure are
                    ' considered, so seams and rafters, for example, are never mixed.
                    If dk.ArtDerDachkonstruktion <> DachKonstruktionen(0).ArtDerDachkonstruktion Then Continue For
                    If DachKonstruktionenAusrichtungVertikal Then
                        ' Here the field's extent is widened by one structure spacing on each
                        ' side, with 1 cm tolerance. For example, with Links_m 3.0 and a spacing
                        ' of 70 cm a rafter with its left edge at 230 cm is included, since 231 >=
                        ' 230.
                        If dk.left_cm + 1 >= Links_m * 100 - AbstandDK_cm AndAlso Rechts_m * 100 + AbstandDK_cm >= dk.right_cm - 1 AndAlso dk.IstVertikal Then
                            dachkonstruktionenUnterFeld.Add(dk)
                        End If
                    Else
                        If dk.top_cm(True) + 1 >= Oben_m * 100 - AbstandDK_cm AndAlso Unten_m * 100 + AbstandDK_cm >= dk.Bottom_cm(True) - 1 AndAlso dk.istHorizontal Then
                            dachkonstruktionenUnterFeld.Add(dk)
                        End If
                    End If
                Next
                GestellsystemFunktionen.setzeBefestigungspunkteDkKreuzungsPunkt(BefestigungsPunkte, GrundSchienen, dachkonstruktionenUnterFeld, RoofElemente, DachKonstruktionenAusrichtungVertikal, BreiteDK_cm)
            End If

            ' Selection uses the structure spacing, the hooks per square metre, the maximum
            ' spacing of the second dimension and the edge-zone sizes, so it must run after the
            ' candidates exist.
            GestellsystemFunktionen.selectiereBefestigungspunkte(BefestigungsPunkte, GrundSchienen, DachKonstruktionen, RoofElemente, AbstandDK_cm, HakenProQm, Gestellsystem.MaximalerBefestigungsMittelabstandZweiteDimension_m(ModulausrichtungHochkant), GeneratorFlaeche_m2, getBreiteRandbereichVertikal_m(), getHoeheRandbereichHorizontal_m(), False, True, False)
        End Sub

        ''' <summary>
        ''' Prueft aller Frei-Auskragungen ob eine Entlastung noetig ist 
        ''' </summary>
        ''' <remarks></remarks>
        Private Sub kragArmPruefen()
            ' Base and mounting rails are checked together against the fastening points, so the
            ' points must be current before this runs.
            Dim schienen As New List(Of Rail)
            schienen.AddRange(GrundSchienen)
            schienen.AddRange(ModultraegerSchienen)
            Dim kraftEntlasten As Boolean = True
            ' Load relief is switched off for purlin roofs except when seams are shown and the
            ' fastening sits on the roof covering; every other roof type keeps it on.
            If DatenZeichnung.HochsickenAnzeigen AndAlso DatenZeichnung.DachKonstruktion = Galnelio.Typ.Dachkonstruktion.PFETTENDACH AndAlso Not DatenZeichnung.BaseGestellsystem.istBefestiungAufDachEindeckung Then
                kraftEntlasten = False
            ElseIf DatenZeichnung.DachKonstruktion = Galnelio.Typ.Dachkonstruktion.PFETTENDACH AndAlso Not DatenZeichnung.HochsickenAnzeigen Then
                kraftEntlasten = False
            End If

            ' The shared check expects millimetres, so the overhang limit and end-clamp distance
            ' are converted; for example 0.3 m becomes 300 mm.
            Dim kragarmEindimensional_mm As Decimal = Gestellsystem.KragarmEindimensional_m * 1000
            Dim endklemmAbstand_mm As Decimal = Gestellsystem.EndklemmAbstand_m * 1000
            Galnelio.Dachzeichnung.RoofElemente.UeberschrittenenKragarmPruefen( _
                kragarmEindimensional_mm, _
                endklemmAbstand_mm, _
                PvModule, _
                schienen, _
                BefestigungsPunkte, _
                RoofElemente, _
                kraftEntlasten)
        End Sub
#End Region

#Region "Erzeuge Zusammen gefasste Modul Felder"

#Region "allgemeine zusammenfassung"

        ''' <summary>
        ''' Methode stellt alle zusamengefassten ModulFelder zusammen, die es geben kann, 
        ''' beachtet hierbei die Ausrichtung der Module zueinander
        ''' </summary>
        ''' <param name="p_ListeModule">die ModulListe die zusammengefasst werden soll</param>
        ''' <returns>Liste mit den zu erzeugenden Modulfeldern</returns>
        ''' <remarks></remarks>
        Public Overrides Function erzeugeZusammenGefassteModulFelder(ByVal p_ListeModule As System.Collections.Generic.ICollection(Of PVModul), _
                                                                     ByVal p_HochkantAbstandHorizontal_mm As Double, _
                                                                     ByVal p_HochkantAbstandVertikal_mm As Double, _
                                                                     ByVal p_QuerAbstandHorizontal_mm As Double, _
                                                                     ByVal p_QuerAbstandVertikal_mm As Double, _
                                                                     ByRef r_Dach As UserRoofComplete, _
                                                                     ByVal p_EinrueckungMontageschieneProzent As Double _
                                                                     ) As ICollection(Of IModulFeld)

            ' Portrait and landscape modules are grouped separately, each with its own spacing
            ' values, so a field never mixes both orientations. Portrait fields come first in the
            ' result.
            Dim qreihe As New List(Of PVModul)
            Dim hreihe As New List(Of PVModul)
            For Each m As PVModul In p_ListeModule
                If m.Hochkant Then
                    hreihe.Add(m)
                Else
                    qreihe.Add(m)
                End If
            Next
            Dim ModulFelder As New List(Of IModulFeld)

            Dim helper As ICollection(Of IModulFeld) = erzeugeZusammenGefassteModulFelder(hreihe, p_HochkantAbstandHorizontal_mm, p_HochkantAbstandVertikal_mm, r_Dach)
            ' The grouping overload returns Nothing for an empty group, so only non-empty results
            ' are added; the returned list itself is never Nothing.
            If helper IsNot Nothing Then ModulFelder.AddRange(helper)

            helper = erzeugeZusammenGefassteModulFelder(qreihe, p_QuerAbstandHorizontal_mm, p_QuerAbstandVertikal_mm, r_Dach)
            If helper IsNot Nothing Then ModulFelder.AddRange(helper)

            Return ModulFelder
        End Function



        ''' <summary>
        ''' kernlogik
        ''' </summary>
        ''' <param name="p_ListeModule">die ModulListe die zusammengefasst werden soll</param>
        ''' <param name="p_AbstandHorizontal_mm">der Horizontale Mindestabstand bei welchem es zu keiner überkreutzung mehr kommen kann</param>
        ''' <param name="p_AbstandVertikal_mm">der vertikale mindestAbstand bei welchem es zu keiner überkreuzung kommt</param>
        ''' <returns>Liste mit den zu erzeugenden Modulfeldern</returns>
        ''' <remarks></remarks>
        Private Overloads Shared Function erzeugeZusammenGefassteModulFelder(ByVal p_ListeModule As System.Collections.Generic.ICollection(Of PVModul), _
                       ByVal p_AbstandHorizontal_mm As Double, _
                       ByVal p_AbstandVertikal_mm As Double, _
                       ByRef r_dach As UserRoofComplete) As ICollection(Of IModulFeld)

            ' Die Abstaende werden um 1 % vergroessert
            Dim zuleaendernderFaktor As Double = 1 / 100
            ' Both spacings are widened by 1 %, so a gap measured exactly at the limit still
            ' counts as adjacent; for example 20 mm becomes 20.2 mm.
            p_AbstandHorizontal_mm *= 1 + zuleaendernderFaktor
            p_AbstandVertikal_mm *= 1 + zuleaendernderFaktor


            ' PV-Modulfeld bilden:
            ' Module in Felder auftrennen, d.h. zusammenhängende Modulbereiche werden als zusammenhängend erkannt

            ' 1. Schritt:
            ' Oberen, unteren, linken und rechten Nachbarn als (Property) lokale Liste in der Modulklasse anlegen
            For Each m As PVModul In p_ListeModule
                ' Neighbour lists are replaced, not cleared in place, so neighbours from an
                ' earlier grouping of the same modules do not carry over.
                m.LinkeNachbarn = New List(Of PVModul)
                m.RechteNachbarn = New List(Of PVModul)
                m.ObereNachbarn = New List(Of PVModul)
                m.UntereNachbarn = New List(Of PVModul)
            Next

            ' 2. Schritt:
            ' Alle Nachbar-Listen für alle Module füllen
            Dim mLeft As Double
            Dim mRight As Double
            Dim mTop As Double
            Dim mBottom As Double
            ' Every pair of modules is compared, so the work grows with the square of the module
            ' count. Each relation found is stored on both modules, with Contains checks against
            ' duplicates.
            For Each vergleichsModul As PVModul In p_ListeModule
                ' 2.1. Überprüfen, ob andere Module in der Nähe sind
                mLeft = vergleichsModul.PositionInMM.X
                mRight = vergleichsModul.PositionInMM.X + vergleichsModul.sizeInMM.Width
                mTop = vergleichsModul.PositionInMM.Y
                mBottom = vergleichsModul.PositionInMM.Y + vergleichsModul.sizeInMM.Height
                For Each betrachteteModul As PVModul In p_ListeModule
                    If vergleichsModul Is betrachteteModul Then
                        Continue For ' Gleiches Feld
                    End If
                    ' Daten des weiteren Moduls holen
                    Dim eLeft As Double = betrachteteModul.PositionInMM.X
                    Dim eRight As Double = betrachteteModul.PositionInMM.X + betrachteteModul.sizeInMM.Width
                    Dim eTop As Double = betrachteteModul.PositionInMM.Y
                    Dim eBottom As Double = betrachteteModul.PositionInMM.Y + betrachteteModul.sizeInMM.Height
                    ' 2.2 Linker Nachbar:
                    If eRight + p_AbstandHorizontal_mm >= mLeft AndAlso eRight < mLeft Then
                        If (eTop >= mTop AndAlso eTop <= mBottom) OrElse (eBottom >= mTop AndAlso eBottom <= mBottom) Then
                            If Not vergleichsModul.LinkeNachbarn.Contains(betrachteteModul) Then
                                vergleichsModul.LinkeNachbarn.Add(betrachteteModul)
                            End If
                            If Not betrachteteModul.RechteNachbarn.Contains(vergleichsModul) Then
                                betrachteteModul.RechteNachbarn.Add(vergleichsModul)
                            End If
                        End If
                    End If
                    ' 2.3 Rechter Nachbar:
                    If eLeft - p_AbstandHorizontal_mm <= mRight AndAlso eLeft > mRight Then
                        If (eTop >= mTop AndAlso eTop <= mBottom) OrElse (eBottom >= mTop AndAlso eBottom <= mBottom) Then
                            If Not vergleichsModul.RechteNachbarn.Contains(betrachteteModul) Then
                                vergleichsModul.RechteNachbarn.Add(betrachteteModul)
                            End If
                            If Not betrachteteModul.LinkeNachbarn.Contains(vergleichsModul) Then
                                betrachteteModul.LinkeNachbarn.Add(vergleichsModul)
                            End If
                        End If
                    End If
                    ' 2.4 Oberer Nachbar:
                    If eBottom + p_AbstandVertikal_mm >= mTop AndAlso eBottom < mTop Then
                        If (eLeft >= mLeft AndAlso eLeft <= mRight) OrElse (eRight >= mLeft AndAlso eRight <= mRight) Then
                            If Not vergleichsModul.ObereNachbarn.Contains(betrachteteModul) Then
                                vergleichsModul.ObereNachbarn.Add(betrachteteModul)
                            End If
                            If Not betrachteteModul.UntereNachbarn.Contains(vergleichsModul) Then
                                betrachteteModul.UntereNachbarn.Add(vergleichsModul)
                            End If
                        End If
                    End If
                    ' 2.5 Unterer Nachbar:
                    If eTop - p_AbstandVertikal_mm <= mBottom AndAlso eTop >= mBottom Then
                        If (eLeft >= mLeft AndAlso eLeft <= mRight) OrElse (eRight >= mLeft AndAlso eRight <= mRight) Then
                            If Not vergleichsModul.UntereNachbarn.Contains(betrachteteModul) Then
                                vergleichsModul.UntereNachbarn.Add(betrachteteModul)
                            End If
                            If Not betrachteteModul.ObereNachbarn.Contains(vergleichsModul) Then
                                betrachteteModul.ObereNachbarn.Add(vergleichsModul)
                            End If
                        End If
                    End If
                Next
            Next


            ' The working copy shrinks as fields are formed. Each pass starts from the first
            ' remaining module, gathers everything connected to it, creates one field and removes
            ' those modules. An empty input leaves ModulFelder as Nothing.
            Dim modulListeInt As New List(Of PVModul)
            modulListeInt.AddRange(p_ListeModule)
            Dim ModulFelder As List(Of IModulFeld) = Nothing

            While modulListeInt.Count > 0
                Dim ModuleFeld As New List(Of PVModul)
                ModuleFeld = erzeugeZusammenhaengendesFeld(modulListeInt(0), ModuleFeld)

                If ModulFelder Is Nothing Then
                    ModulFelder = New List(Of IModulFeld)
                End If
                ' The new field gets the roof's elements and drawing data, so all fields of one
                ' roof share them.
                ModulFelder.Add(New KlemmsystemZweilagig(ModuleFeld, r_dach.RoofElemente1, CType(r_dach.DatenZeichnung, DatenDachzeichnung)))
                For Each mr As PVModul In ModuleFeld
                    modulListeInt.Remove(mr)
                Next
            End While
            Return ModulFelder
        End Function

        ''' <summary>
        ''' hilfsmethode zu obriger Mathode. Interne Modul Funktion die die Module die schon mal drankamen
        ''' nicht erneut angehen
        ''' </summary>
        ''' <param name="p_PVMdul">momentaner Modul</param>
        ''' <param name="p_ZusamemnHaengendeModule">liste in welcher die schon geprüften gesammelt sind</param>
        ''' <returns></returns>
        Protected Shared Function erzeugeZusammenhaengendesFeld(ByVal p_PVMdul As PVModul, ByVal p_ZusamemnHaengendeModule As List(Of PVModul)) As List(Of PVModul)
            ' Depth-first walk over the neighbour lists. Each module is added before its
            ' recursion, so cycles end, and a direction is followed only when the current module
            ' reports its neighbour there as exactly aligned. The walk goes as deep as the longest
            ' chain, so a very large field means deep recursion.
            If Not p_ZusamemnHaengendeModule.Contains(p_PVMdul) Then
                p_ZusamemnHaengendeModule.Add(p_PVMdul)
            End If

            If p_PVMdul.LiegtLinkerNachbarExakInDerFlucht Then
                For Each m As PVModul In p_PVMdul.LinkeNachbarn
                    If Not p_ZusamemnHaengendeModule.Contains(m) Then
                        p_ZusamemnHaengendeModule.Add(m)
                        p_ZusamemnHaengendeModule = erzeugeZusammenhaengendesFeld(m, p_ZusamemnHaengendeModule)
                    End If
                Next
            End If

            If p_PVMdul.LiegtRechterNachbarExakInDerFlucht Then
                For Each m As PVModul In p_PVMdul.RechteNachbarn
                    If Not p_ZusamemnHaengendeModule.Contains(m) Then
                        p_ZusamemnHaengendeModule.Add(m)
                        p_ZusamemnHaengendeModule = erzeugeZusammenhaengendesFeld(m, p_ZusamemnHaengendeModule)
                    End If
                Next
            End If

            If p_PVMdul.LiegtObererNachbarExakInDerFlucht Then
                For Each m As PVModul In p_PVMdul.ObereNachbarn
                    If Not p_ZusamemnHaengendeModule.Contains(m) Then
                        p_ZusamemnHaengendeModule.Add(m)
                        p_ZusamemnHaengendeModule = erzeugeZusammenhaengendesFeld(m, p_ZusamemnHaengendeModule)
                    End If
                Next
            End If

            If p_PVMdul.LiegtUntererNachbarExakInDerFlucht Then
                For Each m As PVModul In p_PVMdul.UntereNachbarn
                    If Not p_ZusamemnHaengendeModule.Contains(m) Then
                        p_ZusamemnHaengendeModule.Add(m)
                        p_ZusamemnHaengendeModule = erzeugeZusammenhaengendesFeld(m, p_ZusamemnHaengendeModule)
                    End If
                Next
            End If
            ' The same list instance that came in is returned, with all reached modules added.
            Return p_ZusamemnHaengendeModule
        End Function
#End Region

#Region "Passende Grundschiene"
        ''' <summary>
        ''' Stellt fest, ob das Montagesystem Grundschienen benoetigt, die parallel zur Dachkonstruktion verlaeuft
        ''' </summary>
        ''' <returns>eine Aussage ueber dei Notwendigkeit der Parallelitaet</returns>
        ''' <remarks></remarks>
        Public Overloads Shared Function GrundschieneParallelDachkonstruktion(ByVal DatenZeichnung As PVscout.Dachzeichnung.DatenDachzeichnung, _
                                        ByVal p_ModuleHochkantMontiert As Boolean _
                                        ) As Boolean
            ' With seams shown and fastening on the covering, only portrait modules get parallel
            ' base rails. Otherwise portrait needs a rafter roof and landscape needs a purlin
            ' roof; every other combination gives free base rails.
            If DatenZeichnung.HochsickenAnzeigen AndAlso DatenZeichnung.BaseGestellsystem.istBefestiungAufDachEindeckung Then
                If p_ModuleHochkantMontiert Then Return True
                Return False
            End If
            If DatenZeichnung.DachKonstruktion = Galnelio.Typ.Dachkonstruktion.SPARRENDACH AndAlso p_ModuleHochkantMontiert Then Return True
            If DatenZeichnung.DachKonstruktion = Galnelio.Typ.Dachkonstruktion.PFETTENDACH AndAlso Not p_ModuleHochkantMontiert Then Return True
            Return False
        End Function

#End Region

#End Region

    End Class


End Namespace
