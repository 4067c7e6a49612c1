' Builds and evaluates a two-layer clamping mounting layout for one field of PV modules. Base
' rails are laid along or across the roof constructions, mounting rails for the modules go on top,
' fixing points are placed on the base rails, and module overhang is checked afterwards.
' setzeGestellsystem runs that sequence in a fixed order, and schienenVerlaengern extends rails
' from one module edge and then recomputes the fixings. The two rail lists and the fixing point
' list are the shared state that each step clears, fills or reads, and the quantity properties
' count clamps, fixings and crossings from them. Shared factory methods group connected modules,
' upright and landscape separately, and create one instance per group.
Imports Galnelio.Dachzeichnung.Controls
Imports Galnelio.Interface.Zeichnung

Namespace Renvotro.Modulfeld

    Public Class KlemmsystemZweilagigChronos
        Inherits PVscout.Gestellsystem.StatischesModulfeld

        ''' <summary>
        ''' Base rails, the lower layer. Filled by setzeGrundSchienen and read by the fixing,
        ''' crossing and overhang steps, so they must exist before any of those run.
        ''' </summary>
        Private m_GrundSchienen As List(Of Rail)
        ''' <summary>
        ''' Mounting rails, the upper layer that carries the modules. Their count alone drives the
        ''' end clamp quantity.
        ''' </summary>
        Private m_ModultraegerSchienen As List(Of Rail)
        ''' <summary>
        ''' Fixing points on the base rails. Cleared and rebuilt whenever the rails change, and
        ''' their Count is the fixing quantity reported to the demand list.
        ''' </summary>
        Private m_BefestigungsPunkte As List(Of RafterPoint)

#Region "Eigenschaften"
        ''' <summary>
        ''' Die Grundschienen. Sollte das Modulfeld keine Schienen enthalten, wird eine neue Liste erstellt
        ''' </summary>
        Public Property GrundSchienen() As List(Of Rail)
            Get
                ' Lazy creation means this getter never returns Nothing, so callers can Clear or
                ' Add without a null check. Assigning Nothing through the setter only means the
                ' next read yields a fresh empty list.
                If m_GrundSchienen Is Nothing Then
                    m_GrundSchienen = New List(Of Rail)
                End If
                Return m_GrundSchienen
            End Get
            Set(value As List(Of Rail))
                ' Stores the given reference itself, so later changes made through either the
                ' caller's reference or this property affect the same list.
                m_GrundSchienen = value
            End Set
        End Property

        ''' <summary>
        ''' Die Modulschienen (Montageschienen). Sollte das Modulfeld keine Schienen enthalten, wird eine neue Liste erstellt
        ''' </summary>
        Public Property ModultraegerSchienen() As List(Of Rail)
            Get
                ' Same lazy rule as GrundSchienen: never Nothing on read, and a fresh empty list
                ' after Nothing is assigned.
                If m_ModultraegerSchienen Is Nothing Then
                    m_ModultraegerSchienen = New List(Of Rail)
                End If
                Return m_ModultraegerSchienen
            End Get
            Set(value As List(Of Rail))
                m_ModultraegerSchienen = value
            End Set
        End Property

        ''' <summary>
        ''' Die Befestigungspunkte. Sollte das Modulfeld keine Befestigungspunkte enthalten, wird eine neue Liste erstellt
        ''' </summary>
        Public Property BefestigungsPunkte() As List(Of RafterPoint)
            Get
                ' Same lazy rule as the rail lists, so the Clear calls in the layout steps are
                ' always possible.
                If m_BefestigungsPunkte Is Nothing Then
                    m_BefestigungsPunkte = New List(Of RafterPoint)
                End If
                Return m_BefestigungsPunkte
            End Get
            Set(value As List(Of RafterPoint))
                m_BefestigungsPunkte = value
            End Set
        End Property

        ''' <summary>
        ''' Das Gestellsystem, welches für die Erstellung verwendet wird.
        ''' </summary>
        Public ReadOnly Property Gestellsystem As Renvotro.Gestellsystem.ZweilagigesKlemmsystemChronos
            Get
                ' DirectCast throws InvalidCastException when the drawing holds another mounting
                ' system type, so every member that reads spacings, loads or rail widths through
                ' this property needs a drawing set up for this system.
                Return DirectCast(DatenZeichnung.Gestellsystem, Renvotro.Gestellsystem.ZweilagigesKlemmsystemChronos)
            End Get
        End Property

        Private ReadOnly Property BaseGestellsystem As PVscout.BaseGestellsystem.Renvotro
            Get
                ' Same cast rule as Gestellsystem, applied to the drawing's base mounting system.
                Return DirectCast(DatenZeichnung.BaseGestellsystem, PVscout.BaseGestellsystem.Renvotro)
            End Get
        End Property

        ''' <summary>
        ''' Der aktuelle Haken/m²
        ''' </summary>
        Public ReadOnly Property HakenProQm() As Double
            Get
                ' Recomputed from the lookup table on each read, with no caching. A change to
                ' pitch, module size, orientation or loads therefore shows up on the next read.
                Return getHakenProQmTheoretisch()
            End Get
        End Property

        ''' <summary>
        ''' Die Dachkonstruktionen, auf denen das Gestellsystem befestigt wird.
        ''' </summary>
        Public ReadOnly Property DachKonstruktionen() As List(Of Dachkonstruktion)
            Get
                ' The check order matters. Shown high ribs with fixing on the roof covering give
                ' vertical sheet-metal constructions even on a rafter roof. Only after that is the
                ' rafter case tested, and everything else falls back to horizontal constructions.
                ' The list is computed again on every read.
                If DatenZeichnung.HochsickenAnzeigen AndAlso DatenZeichnung.BaseGestellsystem.istBefestiungAufDachEindeckung() Then
                    Return getVertikaleDk(Galnelio.Typ.Dachkonstruktion.BLECHDACH)
                End If
                If DatenZeichnung.DachKonstruktion = Galnelio.Typ.Dachkonstruktion.SPARRENDACH Then
                    Return getVertikaleDk(Galnelio.Typ.Dachkonstruktion.SPARRENDACH)
                End If
                Return getHorizontaleDk()
            End Get
        End Property

        ''' <summary>
        ''' Sind die Dachkonstruktionen vertikal ausgerichtet?
        ''' </summary>
        Public ReadOnly Property DachKonstruktionenAusrichtungVertikal() As Boolean
            Get
                ' Uses the same two conditions, in the same order, as DachKonstruktionen. Callers
                ' pair the list with this flag, for example to filter by IstVertikal, so a change
                ' to one getter needs the same change in the other.
                If DatenZeichnung.HochsickenAnzeigen AndAlso DatenZeichnung.BaseGestellsystem.istBefestiungAufDachEindeckung() Then
                    Return True
                End If
                If DatenZeichnung.DachKonstruktion = Galnelio.Typ.Dachkonstruktion.SPARRENDACH Then
                    Return True
                End If
                Return False
            End Get
        End Property
#End Region

        ''' <summary>
        ''' Bestimmt die Haken pro m² anhand der Statikwerte-Tabelle des Befestigungsmittels.
        ''' </summary>
        Protected Overrides Function getHakenProQmTheoretisch() As Double
            ' Roof pitch, module height along the slope, wind pressure and snow load are the four
            ' keys of the fixing's statics table.
            Dim dachneigung_grad As Double = UserRoofComplete.DachNeigung_grad
            ' Upright modules use their length as the height along the slope, and landscape
            ' modules use their width. For example, 1700 mm gives 1.7 m.
            Dim modulhoehe_m As Double = UserRoofComplete.PVModul.Laenge_mm / 1000
            If Not ModulausrichtungHochkant Then
                modulhoehe_m = UserRoofComplete.PVModul.Breite_mm / 1000
            End If
            Dim windlast As Double = Gestellsystem.Winddruck_kN_pro_m2
            Dim schneelast As Double = Gestellsystem.SchneelastAmBoden_kN_pro_m2

            ' Without a statics table the result stays at one fixing per m².
            Dim anzahlHakenProQm As Double = 1.0
            If CType(Gestellsystem.Befestigungsmittel, Renvotro.Artikel.Haken).StatikWerteTabelle IsNot Nothing Then
                ' Each Double key is converted to Decimal before the table lookup.
                anzahlHakenProQm = CType(Gestellsystem.Befestigungsmittel, Renvotro.Artikel.Haken).StatikWerteTabelle.getTabellenwert(New Decimal(dachneigung_grad), New Decimal(modulhoehe_m), New Decimal(windlast), New Decimal(schneelast))
            End If

            ' Hooks and stock screws return the table value unchanged, even below 1. A table value
            ' of 0.6 stays 0.6 here.
            If CType(Gestellsystem.Befestigungsmittel, Galnelio.Artikel.Haken).istHaken() Then
                Return anzahlHakenProQm
            End If

            ' The minimum of one per m² below applies to no fixing that passes this test.
            If CType(Gestellsystem.Befestigungsmittel, Renvotro.Artikel.Haken).istStockSchraube() Then
                Return anzahlHakenProQm
            End If

            'Mindestens ein Haken pro m²
            If anzahlHakenProQm < 1.0 Then
                ' For any other fixing type the result is raised to at least one. A table value of
                ' 0.6 becomes 1.0, and 1.4 passes through unchanged at the final return.
                Return 1.0
            End If

            Return anzahlHakenProQm
        End Function

        ''' <summary>
        ''' Verlängert die Schienen ausgehend vom übergebenen Modul in die angegebene Richtung.
        ''' </summary>
        ''' <param name="p_Modul">Das Ausgangsmodul</param>
        ''' <param name="p_Richtung">Die Richtung der Verlängerung</param>
        Public Overrides Sub schienenVerlaengern(ByVal p_Modul As PVModul, ByVal p_Richtung As Galnelio.Typ.Richtung)
            ' Guards against extending the same module twice in the same direction.
            Dim bereitsVerlaengert As Boolean = False

            'Wurde das Modul in dieser Richtung bereits verlängert?
            Select Case p_Richtung
                ' Each branch scans the list for its direction and compares by ID, not by
                ' reference. A direction outside these four leaves the flag False, so extension
                ' goes ahead.
                Case Galnelio.Typ.Richtung.LINKS
                    For Each modul As PVModul In nachLinksVerlaengertePvms
                        If modul.ID = p_Modul.ID Then
                            bereitsVerlaengert = True
                            Exit For
                        End If
                    Next
                Case Galnelio.Typ.Richtung.RECHTS
                    For Each modul As PVModul In nachRechtsVerlaengertePvms
                        If modul.ID = p_Modul.ID Then
                            bereitsVerlaengert = True
                            Exit For
                        End If
                    Next
                Case Galnelio.Typ.Richtung.UNTEN
                    For Each modul As PVModul In nachUntenVerlaengertePvms
                        If modul.ID = p_Modul.ID Then
                            bereitsVerlaengert = True
                            Exit For
                        End If
                    Next
                Case Galnelio.Typ.Richtung.OBEN
                    For Each modul As PVModul In nachObenVerlaengertePvms
                        If modul.ID = p_Modul.ID Then
                            bereitsVerlaengert = True
                            Exit For
                        End If
                    Next
            End Select

            ' A repeated call for the same module and direction changes nothing. The per-direction
            ' lists are handed to the extension routine below.
            If bereitsVerlaengert Then
                Exit Sub
            End If

#Region "Liste der relevanten Module erstellen"
            Dim moduleUebrige As New List(Of PVModul)
            Dim moduleGleicherKante As New List(Of PVModul)
            ' Splits the field's modules into those sharing p_Modul's edge in the given direction
            ' and the rest. Only the first list is used afterwards.
            RoofElemente.setListenMitModulenGleicherKanteVonRefModulAbhaengigRichtung(p_Modul, p_Richtung, moduleGleicherKante, moduleUebrige)

            Dim zuVerlaengerndeModule As New List(Of PVModul)
            For Each mdl As PVModul In moduleGleicherKante
                ' Maps by ID to this field's own module instances, so the rail changes and the
                ' error reset below act on the modules this field holds.
                Dim modul_Verlaengern As PVModul = Me.getModul(mdl.ID)
                If Me.istModulRelevantZumVerlaengern(modul_Verlaengern, p_Richtung) Then
                    zuVerlaengerndeModule.Add(modul_Verlaengern)
                End If
            Next
#End Region

            Dim dasModulField As ModulField = Nothing
            ' The list is never Nothing here, so only Count decides. When no module qualifies,
            ' dasModulField stays Nothing.
            If zuVerlaengerndeModule IsNot Nothing AndAlso zuVerlaengerndeModule.Count > 0 Then
                Dim modulFeldID As Integer = -1
                ' The field is looked up from the first qualifying module only.
                modulFeldID = RoofElemente.getModulFeldID(zuVerlaengerndeModule(0).ID)
                ' If the lookup throws, the exception is swallowed and Nothing is passed to the
                ' extension routine.
                Try
                    dasModulField = RoofElemente.ListeModulFelder(modulFeldID)
                Catch ex As Exception
                End Try
            End If

            ' Without roof constructions nothing is extended, because DachKonstruktionen(0) is read.
            If DachKonstruktionen.Count = 0 Then Exit Sub
            ' Rails are extended for the selected modules against the whole roof's constructions.
            ' The kind of the first construction, the one-dimensional rail width and the
            ' construction width are passed in, along with the four per-direction lists.
            GestellsystemFunktionen.UeberkragungKoriegierenKreuzverbund(zuVerlaengerndeModule, p_Richtung, GrundSchienen, m_ModultraegerSchienen, RoofElemente.GesamteDachkonstruktionAufDach, ModulausrichtungHochkant, DachKonstruktionenAusrichtungVertikal, DachKonstruktionen(0).ArtDerDachkonstruktion, Gestellsystem.SchienenbreiteEindimensional_m, New Decimal(BreiteDK_cm), Skalierungsfaktor, RoofElemente, nachLinksVerlaengertePvms, nachRechtsVerlaengertePvms, nachUntenVerlaengertePvms, nachObenVerlaengertePvms, dasModulField)

            For Each modul As PVModul In zuVerlaengerndeModule
                ' The extended modules lose their error flags before the fixings and cantilevers
                ' are recomputed on the new geometry.
                modul.HasError = False
            Next

            ' Old points belong to the previous rail geometry, so recomputation starts from an
            ' empty list.
            BefestigungsPunkte.Clear()
            Me.setzeBefestigungsmittel()
            ' Must follow setzeBefestigungsmittel, because the cantilever check reads the fixing
            ' points.
            Me.kragArmPruefen()
        End Sub

        ''' <summary>
        ''' Setzt das Gestellsystem
        ''' </summary>
        Public Overrides Sub setzeGestellsystem()
#Region "Schienen und Befestigungspunkte neu setzen"
            ' Any exception in the layout is handled by the Catch below.
            Try

                ' All three lists are emptied first, so a rerun never stacks new rails or points
                ' on the old ones.
                GrundSchienen.Clear()
                ModultraegerSchienen.Clear()
                BefestigungsPunkte.Clear()

                ' When calculation is not possible the method leaves with empty lists, and module
                ' error flags are not touched.
                If Not BerechnungMoeglich(Gestellsystem.Modul) Then Exit Sub

                'Für die Berechnung muss eine Dachkonstruktion bekannt sein.
                If DachKonstruktionen.Count > 0 Then

                    ' Base rails come first, because fixing placement and the cantilever check
                    ' both read GrundSchienen.
                    Me.setzeGrundSchienen()
                    ' Mounting rails are laid from the module columns and rows using the end clamp
                    ' distance, rail width, tolerance and the indentation percentage.
                    GestellsystemFunktionen.setzeSchienenMontageSchiene(ModultraegerSchienen, ModulSpaltenVonLinks, ModulReihenVonOben, Gestellsystem.EndklemmAbstand_m, Gestellsystem.SchienenbreiteEindimensional_m, Skalierungsfaktor, RoofElemente, ModulausrichtungHochkant, Gestellsystem.Toleranz_m, EinrueckungMontageschieneProzent)

                    ' The order here is base rails, mounting rails, fixings, cantilever check,
                    ' then the overhang check. Each step reads what the previous ones produced.
                    Me.setzeBefestigungsmittel()
                    Me.kragArmPruefen()
                    ' This call reads DachKonstruktionen(0), which the surrounding Count > 0 test
                    ' makes valid.
                    Me.fehlerhafteModuleAufVerlaengernPruefen()

                Else

                    'Ohne Dachkonstruktion sind alle Module fehlerhaft
                    For Each modul As PVModul In Me.PvModule
                        ' No roof construction means no fixing can be placed, so every module of
                        ' the field is marked faulty.
                        modul.HasError = True
                    Next

                End If

            Catch ex As Exception
                ' A failed layout leaves no partial rails or points, and every module of the field
                ' is flagged as faulty.
                Console.WriteLine(ex.ToString())
                GrundSchienen.Clear()
                ModultraegerSchienen.Clear()
                BefestigungsPunkte.Clear()
                For Each modul As PVModul In Me.PvModule
                    modul.HasError = True
                Next
            End Try
#End Region

        End Sub


        ''' <summary>
        ''' Übergibt Schienen und Befestigungspunkte an die Dachelemente und addiert die Bedarfsgrößen in die Bedarfsliste.
        ''' </summary>
        ''' <param name="r_roofElemente"></param>
        ''' <param name="r_bedarfsListe"></param>
        Public Overrides Sub setzeGestellsystemInRoofelemente(ByRef r_roofElemente As Galnelio.Dachzeichnung.RoofElemente, ByRef r_bedarfsListe As Galnelio.Dachzeichnung.BedarfsListe.BedarfsListe)

            ' Appends without clearing, so calling this twice for the same field duplicates rails
            ' and points in the roof elements. Mounting rails are added before base rails.
            r_roofElemente.ListeSchienen.AddRange(ModultraegerSchienen)
            r_roofElemente.ListeSchienen.AddRange(GrundSchienen)
            r_roofElemente.RafterPoints.AddRange(BefestigungsPunkte)

            ' Each quantity is taken from the properties at the moment of the call and added to
            ' the running totals of the demand list.
            r_bedarfsListe.AnzahlEndklemmen_St += Me.anzahlEndklemmen
            r_bedarfsListe.AnzahlMittelklemmen_St += Me.anzahlMittelklemmen
            r_bedarfsListe.AnzahlBefestigungsmittel_St += Me.anzahlBefestigungsmittel
            r_bedarfsListe.AnzahlDerSchnittpunkteDerSchienen += Me.anzahlKreuzungspunkte
            ' The module holder count is added to the support count of the demand list.
            r_bedarfsListe.AnzahlAufstaenderungsStuetzen_St += Me.anzahlModulhalter

        End Sub

        ''' <summary>
        '''  Setzt Schienen und BefestigungsPunkte in die lokale variable
        ''' </summary>
        ''' <param name="p_schienen"></param>
        ''' <param name="p_bfm"></param>
        Public Overrides Sub setzeGestellsystemInModulfeld(p_schienen As List(Of Rail), p_bfm As List(Of RafterPoint))

            ' Only rails of kind GrundSchiene_Drittel become base rails, and every other kind is
            ' treated as a mounting rail.
            For Each rl As Rail In p_schienen
                If rl.ArtDerSchiene = Galnelio.Dachzeichnung.enumArtDerSchiene.GrundSchiene_Drittel Then
                    GrundSchienen.Add(rl)
                Else
                    ModultraegerSchienen.Add(rl)
                End If
            Next

            ' Appends to the existing lists without clearing them first.
            BefestigungsPunkte.AddRange(p_bfm)
        End Sub


        ''' <summary>
        ''' Parameterless constructor that goes straight to the base class.
        ''' </summary>
        Public Sub New()
            MyBase.New()
        End Sub

        ''' <summary>
        ''' Erstellt eine Instanz der Klasse KlemmsystemZweilagigChronos. Vom Typ Statisches Modulfeld
        ''' </summary>
        ''' <param name="p_Module">Liste aller Module für dieses Feld</param>
        ''' <param name="p_Roofelemente">Die Dachelemente für im Editor markierten Gruppe</param>
        ''' <param name="p_DatenZeichnung">Die Daten der Dachzeichnung</param>
        Private Sub New(p_Module As List(Of PVModul), p_Roofelemente As Galnelio.Dachzeichnung.RoofElemente, p_DatenZeichnung As PVscout.Dachzeichnung.DatenDachzeichnung)
            ' Private constructor used by the shared grouping factory, one call per connected
            ' group of modules.
            MyBase.New(p_Module, p_Roofelemente, p_DatenZeichnung)
        End Sub

#Region "Berechnung der Bedarfsmengen je Modulfeld"

        ''' <summary>
        ''' Anzahl Endklemmen
        ''' </summary>
        Public ReadOnly Property anzahlEndklemmen() As Integer
            Get
                ' Two end clamps per mounting rail. For example, 4 mounting rails give 8 end
                ' clamps.
                Return ModultraegerSchienen.Count * 2
            End Get
        End Property

        ''' <summary>
        ''' Anzahl Mittelklemmen
        ''' </summary>
        Public ReadOnly Property anzahlMittelklemmen() As Integer
            Get
                Dim anzahl As Integer = 0
                ' Upright modules count gaps along each row and landscape modules along each
                ' column, with two clamps per gap. A row of 5 modules has 4 gaps, which gives 8
                ' middle clamps.
                If ModulausrichtungHochkant Then
                    For Each col As List(Of ModulReihe) In ModulReihenVonOben.Values
                        For Each row As ModulReihe In col
                            anzahl += (row.ModuleDerReihe.Count - 1) * 2
                        Next
                    Next
                Else
                    For Each col As List(Of ModulSpalte) In ModulSpaltenVonLinks.Values
                        For Each spalte As ModulSpalte In col
                            anzahl += (spalte.PVModule.Count - 1) * 2
                        Next
                    Next
                End If

                Return anzahl
            End Get
        End Property

        ''' <summary>
        ''' Anzahl der Befestigungsmittel
        ''' </summary>
        Public ReadOnly Property anzahlBefestigungsmittel() As Integer
            Get
                Return BefestigungsPunkte.Count
            End Get
        End Property


        ''' <summary>
        ''' Bestimmt die Anzahl der Kreuzungspunkte zwischen Schiene und Grundschiene.
        ''' </summary>
        Public ReadOnly Property anzahlKreuzungspunkte() As Integer
            Get
                Dim anzahl As Integer = 0
                ' For every mounting rail, counts the base rails it crosses.
                For Each schiene As Rail In ModultraegerSchienen

                    Dim schieneLiegtImFeld As New List(Of Rail)
                    ' Overlap is tested with strict inequalities on both axes, so rails whose
                    ' edges only touch are not counted. For example, 3 mounting rails that each
                    ' overlap 4 base rails give 12.
                    schieneLiegtImFeld = GrundSchienen.FindAll(Function(gt As Rail) gt.Right_cm > schiene.Left_cm AndAlso gt.Left_cm < schiene.Right_cm AndAlso schiene.Bottom_cm > gt.Top_cm AndAlso schiene.Top_cm < gt.Bottom_cm)
                    anzahl += schieneLiegtImFeld.Count

                Next

                Return anzahl
            End Get
        End Property


        ''' <summary>
        ''' Anzahl der Modulhalter
        ''' </summary>
        Public ReadOnly Property anzahlModulhalter() As Integer
            Get
                Dim anzahl As Integer = 0

                ' With no mounting rails the orientation defaults to horizontal.
                Dim bool As Boolean = True
                If Me.ModultraegerSchienen.Count > 0 Then
                    bool = Me.ModultraegerSchienen(0).istHorizontal
                End If

                ' Module holders are counted only for upright modules on horizontal mounting
                ' rails, or landscape modules on vertical rails. In those cases there is one per
                ' module whose hatUnterenNachbar is False, and in all other combinations the count
                ' is 0.
                If ModulausrichtungHochkant AndAlso bool Then
                    For Each modul As PVModul In Me.PvModule
                        If modul.hatUnterenNachbar = False Then
                            anzahl += 1
                        End If
                    Next
                ElseIf Not ModulausrichtungHochkant AndAlso Not bool Then
                    ' Landscape modules on vertical rails use the same rule as the upright branch.
                    For Each modul As PVModul In Me.PvModule
                        If modul.hatUnterenNachbar = False Then
                            anzahl += 1
                        End If
                    Next
                End If

                Return anzahl
            End Get
        End Property

#End Region


        ''' <summary>
        ''' Gibt von allen Modulen des Modulfeldes die Module zurück, die einen Fehler haben.
        ''' </summary>
        Public ReadOnly Property FehlerhafteModule As List(Of PVModul)
            Get

                ' Builds a new list on every read, so the caller may change it without touching
                ' the field.
                Dim res As New List(Of PVModul)

                For Each m As PVModul In Me.PvModule
                    If m.HasError Then
                        res.Add(m)
                    End If
                Next

                Return res

            End Get
        End Property


#Region "Dachkonstruktionen"
        ''' <summary>
        ''' Der Abstand der Dachkonstruktionen. Bei vertikalen Dachkonstruktionen, angezeigten Hochsicken und Befestigung auf der Dacheindeckung der Abstand der Hochsicken.
        ''' </summary>
        Private ReadOnly Property AbstandDK_cm() As Double
            Get
                ' Both branches give the construction spacing, except for vertical constructions
                ' with high ribs shown and fixing on the roof covering, where the rib spacing is used.
                If DachKonstruktionenAusrichtungVertikal Then
                    If DatenZeichnung.HochsickenAnzeigen AndAlso DatenZeichnung.BaseGestellsystem.istBefestiungAufDachEindeckung() Then
                        Return DatenZeichnung.AbstandHochSicken_cm
                    End If
                    Return DatenZeichnung.AbstandDachkonstruktion_cm
                End If
                Return DatenZeichnung.AbstandDachkonstruktion_cm
            End Get
        End Property


        ''' <summary>
        ''' Die Breite der Dachkonstruktionen. Bei vertikalen Dachkonstruktionen, angezeigten Hochsicken und Befestigung auf der Dacheindeckung die Breite der Hochsicke.
        ''' </summary>
        Private ReadOnly Property BreiteDK_cm() As Double
            Get
                ' Follows the same branching as AbstandDK_cm. The result is in cm, and
                ' setzeGrundSchienenFrei divides it by 100 to get metres.
                If DachKonstruktionenAusrichtungVertikal Then
                    If DatenZeichnung.HochsickenAnzeigen AndAlso DatenZeichnung.BaseGestellsystem.istBefestiungAufDachEindeckung() Then
                        Return DatenZeichnung.BreiteHochSicke_cm
                    End If
                    Return DatenZeichnung.BreiteDachkonstruktion_cm
                End If
                Return DatenZeichnung.BreiteDachkonstruktion_cm
            End Get
        End Property

        ''' <summary>
        ''' Setzt die Grundschienen anhand der Dachkonstruktionen
        ''' </summary>
        ''' <param name="DkUnter">Die Dachkonstruktionen unter dem Modulfeld</param>
        Private Sub setzeGrundSchienenParalellZurDk(DkUnter As List(Of Dachkonstruktion))
            ' First pass lays base rails parallel to the given constructions, using the full
            ' maximum fixing spacing of the first dimension for the module orientation.
            GestellsystemFunktionen.setzeGrundSchienenParalellZurDk(GrundSchienen, PvModule, DkUnter, _
                                                                    New Decimal(MaximaleBreite_m), _
                                                                    New Decimal(MaximaleHoehe_m), _
                                                                    Gestellsystem.MaximalerBefestigungsMittelabstandErsteDimension_m(ModulausrichtungHochkant), _
                                                                    Gestellsystem.SchienenbreiteZweindimensional_m, _
                                                                    New Decimal(BreiteDK_cm), _
                                                                    Skalierungsfaktor, _
                                                                    RoofElemente, _
                                                                    DachKonstruktionenAusrichtungVertikal, _
                                                                    0.0)

            'Weniger Grundschienen als Dachkonstruktionen: Abstände der Befestigungspunkte prüfen
            If GrundSchienen.Count < DachKonstruktionen.Count Then
                ' Fixing points are computed here only to measure their spacing along the new
                ' rails, and they are discarded again below.
                Me.setzeBefestigungsmittel()

                ' Stays 0.0 when there are no base rails. The value below 40 then triggers the
                ' second pass.
                Dim maximalDistanceTop As Double = 0.0
                For Each rl As Rail In GrundSchienen

                    If rl.istHorizontal Then

                        ' Only selected points within 10 cm of the rail's top line that overlap
                        ' the rail horizontally are counted.
                        Dim points As List(Of RafterPoint) = BefestigungsPunkte.FindAll(Function(bfm As RafterPoint) bfm.Selected AndAlso Math.Abs(bfm.Top_cm - rl.Top_cm) < 10 AndAlso bfm.Right_cm > rl.Left_cm AndAlso bfm.Left_cm < rl.Right_cm)
                        Dim distances As New List(Of Double) 'hält die Positionen der Punkte

                        For Each punkt As RafterPoint In points
                            If punkt.Selected Then
                                ' The middle of each point is used. Left 100 cm with PointSize 4
                                ' gives 102.
                                distances.Add(punkt.Left_cm + punkt.PointSize * 0.5)
                            End If
                        Next

                        distances.Sort()
                        ' Keeps the largest helper result over all rails, with sorted centres as
                        ' input.
                        maximalDistanceTop = Math.Max(GestellsystemFunktionen.findeGroesstenArrayAbstand(distances.ToArray()), maximalDistanceTop)

                    Else 'Die Grundschiene ist vertikal --> die y-Punkte werden relevant

                        ' For vertical rails the same test uses the left line and vertical
                        ' overlap, and the centres are measured along y.
                        Dim points As List(Of RafterPoint) = BefestigungsPunkte.FindAll(Function(bfm As RafterPoint) bfm.Selected AndAlso Math.Abs(bfm.Left_cm - rl.Left_cm) < 10 AndAlso bfm.Bottom_cm > rl.Top_cm AndAlso bfm.Top_cm < rl.Bottom_cm)
                        Dim distances As New List(Of Double) 'hält die Positionen der Punkte
                        For Each punkt As RafterPoint In points
                            If punkt.Selected Then
                                distances.Add(punkt.Top_cm + punkt.PointSize * 0.5)
                            End If
                        Next

                        distances.Sort()
                        maximalDistanceTop = Math.Max(GestellsystemFunktionen.findeGroesstenArrayAbstand(distances.ToArray()), maximalDistanceTop)
                    End If
                Next

                ' The measuring points are removed, so the caller's later setzeBefestigungsmittel
                ' starts from an empty list.
                BefestigungsPunkte.Clear()

                'Wenn der größte Abstand kleiner als 40cm ist, die Grundschienen mit halbem Befestigungsabstand neu setzen
                If maximalDistanceTop < 40 Then
                    ' Rails are re-laid with half the maximum spacing, so 1.2 m becomes 0.6 m.
                    ' This happens when, for example, the measured value is 35 cm.
                    GrundSchienen.Clear()
                    GestellsystemFunktionen.setzeGrundSchienenParalellZurDk(GrundSchienen, PvModule, DkUnter, _
                                                                            New Decimal(MaximaleBreite_m), _
                                                                            New Decimal(MaximaleHoehe_m), _
                                                                            Gestellsystem.MaximalerBefestigungsMittelabstandErsteDimension_m(ModulausrichtungHochkant) / 2, _
                                                                            Gestellsystem.SchienenbreiteZweindimensional_m, _
                                                                            New Decimal(BreiteDK_cm), _
                                                                            Skalierungsfaktor, _
                                                                            RoofElemente, _
                                                                            DachKonstruktionenAusrichtungVertikal, _
                                                                            0.0)
                End If

            End If

        End Sub

        ''' <summary>
        ''' Setzt die Grundschienen frei, unabhängig von der Lage der Dachkonstruktionen.
        ''' </summary>
        Private Sub setzeGrundSchienenFrei()
            ' Free layout ignores construction positions for the rail lines. It is fed with all
            ' constructions, the one-dimensional cantilever, the generator area, the theoretical
            ' fixings per m², the field's top-left corner in metres and the construction width
            ' converted from cm to m.
            GestellsystemFunktionen.setzeGrundSchienenFrei(GrundSchienen, _
                                                           PvModule, _
                                                           DachKonstruktionen, _
                                                           New Decimal(MaximaleBreite_m), _
                                                           New Decimal(MaximaleHoehe_m), _
                                                           Gestellsystem.MaximalerBefestigungsMittelabstandErsteDimension_m(ModulausrichtungHochkant), _
                                                           Gestellsystem.KragarmEindimensional_m, _
                                                           New Decimal(GeneratorFlaeche_m2), _
                                                           New Decimal(getHakenProQmTheoretisch()), _
                                                           Gestellsystem.SchienenbreiteZweindimensional_m, _
                                                           New Decimal(Links_m), _
                                                           New Decimal(Oben_m), _
                                                           New Decimal(BreiteDK_cm / 100), _
                                                           Skalierungsfaktor, _
                                                           RoofElemente, _
                                                           DachKonstruktionenAusrichtungVertikal, _
                                                           ModulausrichtungHochkant, _
                                                           1, _
                                                           0.0)
        End Sub

        ''' <summary>
        ''' Setzt die Grundschienen. Wenn möglich parallel zu den Dachkonstruktionen, sonst frei.
        ''' </summary>
        Private Sub setzeGrundSchienen()

            ' Whether rails run parallel to the constructions depends on the drawing and the
            ' module orientation, as GrundschieneParallelDachkonstruktion decides.
            If GrundschieneParallelDachkonstruktion(DatenZeichnung, ModulausrichtungHochkant) Then

                'Alle Dachkonstruktionen im Bereich des Modulfeldes finden
                Dim DKunten As New List(Of Dachkonstruktion)
                For Each DK As Dachkonstruktion In DachKonstruktionen

                    If DachKonstruktionenAusrichtungVertikal Then
                        ' Keeps vertical constructions lying inside the field's horizontal extent,
                        ' with 2 cm tolerance. For a field from 300 to 800 cm, a rafter from 299
                        ' to 307 cm passes (301 ≥ 300 and 800 ≥ 305), while one starting at 297 cm
                        ' fails (299 < 300).
                        If DK.left_cm + 2 >= Links_m * 100 AndAlso Rechts_m * 100 >= DK.right_cm - 2 AndAlso DK.IstVertikal() Then
                            DKunten.Add(DK)
                        End If
                    Else
                        ' Same 2 cm window for horizontal constructions, applied to the field's
                        ' vertical extent.
                        If DK.top_cm(True) + 2 >= Oben_m * 100 AndAlso Unten_m * 100 >= DK.Bottom_cm(True) - 2 AndAlso DK.istHorizontal() Then
                            DKunten.Add(DK)
                        End If
                    End If

                Next
                setzeGrundSchienenParalellZurDk(DKunten)
            Else
                setzeGrundSchienenFrei()
            End If
        End Sub

        ''' <summary>
        ''' Setzt die Befestigungsmittel
        ''' </summary>
        Private Sub setzeBefestigungsmittel()

            ' Uses the same decision as setzeGrundSchienen, so fixing placement matches how the
            ' base rails were laid.
            If GrundschieneParallelDachkonstruktion(DatenZeichnung, ModulausrichtungHochkant) Then

                ' With parallel rails, points are placed along the base rails on the
                ' constructions, using the two-dimensional cantilever, fixings per m², maximum
                ' second-dimension spacing and the edge zone sizes.
                GestellsystemFunktionen.setzeBefestigungspunkteFreiAufDk(BefestigungsPunkte, GrundSchienen, RoofElemente, DachKonstruktionenAusrichtungVertikal, New Decimal(BreiteDK_cm), Gestellsystem.KragarmZweidimensional_m, New Decimal(getHakenProQmTheoretisch()), Gestellsystem.MaximalerBefestigungsMittelabstandZweiteDimension_m(ModulausrichtungHochkant), New Decimal(GeneratorFlaeche_m2), New Decimal(getBreiteRandbereichVertikal_m()), New Decimal(getHoeheRandbereichHorizontal_m()))

            Else

                'Alle Dachkonstruktionen gleicher Art im Bereich des Modulfeldes finden
                Dim dkListe As New List(Of Dachkonstruktion)
                ' Scans every construction on the roof, not just this field's list. It keeps only
                ' those of the same kind as the first field construction, which needs
                ' DachKonstruktionen to be non-empty.
                For Each dk As Dachkonstruktion In RoofElemente.GesamteDachkonstruktionAufDach
                    If dk.ArtDerDachkonstruktion <> DachKonstruktionen(0).ArtDerDachkonstruktion Then
                        Continue For
                    End If

                    If DachKonstruktionenAusrichtungVertikal Then
                        ' The field window is widened by one construction spacing on each side,
                        ' with 1 cm tolerance. For a field from 300 to 800 cm and a spacing of 80
                        ' cm, it runs from 220 to 880 cm.
                        If dk.left_cm + 1 >= Links_m * 100 - AbstandDK_cm AndAlso Rechts_m * 100 + AbstandDK_cm >= dk.right_cm - 1 AndAlso dk.IstVertikal() Then
                            dkListe.Add(dk)
                        End If
                    Else
                        If dk.top_cm(True) + 1 >= Oben_m * 100 - AbstandDK_cm AndAlso Unten_m * 100 + AbstandDK_cm >= dk.Bottom_cm(True) - 1 AndAlso dk.istHorizontal() Then
                            dkListe.Add(dk)
                        End If
                    End If
                Next

                ' With free rails, points are created where base rails cross the collected
                ' constructions.
                GestellsystemFunktionen.setzeBefestigungspunkteDkKreuzungsPunkt(BefestigungsPunkte, GrundSchienen, dkListe, RoofElemente, DachKonstruktionenAusrichtungVertikal, BreiteDK_cm)

            End If

            ' Both branches end here, where the candidate points are narrowed using construction
            ' spacing, HakenProQm, maximum second-dimension spacing, generator area and edge
            ' zones.
            GestellsystemFunktionen.selectiereBefestigungspunkte(BefestigungsPunkte, GrundSchienen, DachKonstruktionen, RoofElemente, New Decimal(AbstandDK_cm), New Decimal(HakenProQm), Gestellsystem.MaximalerBefestigungsMittelabstandZweiteDimension_m(ModulausrichtungHochkant), New Decimal(GeneratorFlaeche_m2), New Decimal(getBreiteRandbereichVertikal_m()), New Decimal(getHoeheRandbereichHorizontal_m()), True, True, False)

        End Sub


        ''' <summary>
        ''' Prüft, ob die Module die maximale Kragarmlänge überschreiten.
        ''' </summary>
        Private Sub kragArmPruefen()

            ' The cantilever check sees both rail layers together.
            Dim schienen As New List(Of Rail)
            schienen.AddRange(GrundSchienen)
            schienen.AddRange(ModultraegerSchienen)

            Dim untenZuverschieben As Boolean = True
            ' On purlin roofs, shifting downward is turned off unless ribs are shown and fixing is
            ' on the roof covering. Every other roof type keeps it on.
            If DatenZeichnung.HochsickenAnzeigen AndAlso DatenZeichnung.DachKonstruktion = Galnelio.Typ.Dachkonstruktion.PFETTENDACH AndAlso Not DatenZeichnung.BaseGestellsystem.istBefestiungAufDachEindeckung() Then
                untenZuverschieben = False
            ElseIf DatenZeichnung.DachKonstruktion = Galnelio.Typ.Dachkonstruktion.PFETTENDACH AndAlso Not DatenZeichnung.HochsickenAnzeigen Then
                untenZuverschieben = False
            End If

            ' Cantilever length and end clamp distance are converted from metres to millimetres,
            ' so 0.4 m becomes 400.
            Galnelio.Dachzeichnung.RoofElemente.UeberschrittenenKragarmPruefen(Gestellsystem.KragarmEindimensional_m * 1000, Gestellsystem.EndklemmAbstand_m * 1000, PvModule, schienen, BefestigungsPunkte, RoofElemente, untenZuverschieben)

        End Sub

#End Region

        ''' <summary>
        ''' Prüfung nachdem Verlängern bzw. Begradigen der Module, ob Module überstehen.
        ''' </summary>
        Protected Overrides Sub fehlerhafteModuleAufVerlaengernPruefen()

            ' Reads DachKonstruktionen(0), so callers must make sure at least one construction
            ' exists. setzeGestellsystem checks this before calling.
            GestellsystemFunktionen.fehlerhafteModuleAufVerlaengernPruefenKreuzverbund(PvModule, GrundSchienen, ModultraegerSchienen, RoofElemente.GesamteDachkonstruktionAufDach, ModulausrichtungHochkant, DachKonstruktionenAusrichtungVertikal, DachKonstruktionen(0).ArtDerDachkonstruktion, Gestellsystem.SchienenbreiteEindimensional_m, New Decimal(BreiteDK_cm), Skalierungsfaktor, RoofElemente, outofroof)
        End Sub

#Region "Modulfelder zusammenfassen"
        ''' <summary>
        ''' Bestimmt die Nachbarn aller Module und fasst zusammenhängende Module zu Modulfeldern zusammen.
        ''' </summary>
        Private Overloads Shared Function erzeugeZusammenGefassteModulFelder(p_ListeModule As ICollection(Of PVModul), p_AbstandHorizontal_mm As Double, p_AbstandVertikal_mm As Double, ByRef r_dach As Galnelio.Dachzeichnung.UserRoofComplete) As ICollection(Of IModulFeld)
            ' Both gap limits are widened by 1 %, so a 20 mm gap accepts neighbours up to 20.2 mm
            ' away.
            Dim toleranz As Double = 0.01
            p_AbstandHorizontal_mm *= 1 + toleranz
            p_AbstandVertikal_mm *= 1 + toleranz

            ' All four neighbour lists are reset first, so links from an earlier grouping never
            ' leak into this one. Neighbours can only come from this collection.
            For Each modul As PVModul In p_ListeModule
                modul.LinkeNachbarn = New List(Of PVModul)
                modul.RechteNachbarn = New List(Of PVModul)
                modul.ObereNachbarn = New List(Of PVModul)
                modul.UntereNachbarn = New List(Of PVModul)
            Next

            ' Every ordered pair of modules is compared, which is quadratic in the module count.
            For Each modul As PVModul In p_ListeModule
                Dim links As Double = modul.PositionInMM.X
                Dim rechts As Double = modul.PositionInMM.X + modul.sizeInMM.Width
                Dim oben As Double = modul.PositionInMM.Y
                Dim unten As Double = modul.PositionInMM.Y + modul.sizeInMM.Height

                For Each nachbar As PVModul In p_ListeModule
                    If modul IsNot nachbar Then
                        Dim nachbarLinks As Double = nachbar.PositionInMM.X
                        Dim nachbarRechts As Double = nachbar.PositionInMM.X + nachbar.sizeInMM.Width
                        Dim nachbarOben As Double = nachbar.PositionInMM.Y
                        Dim nachbarUnten As Double = nachbar.PositionInMM.Y + nachbar.sizeInMM.Height

                        'Linker Nachbar
                        If nachbarRechts + p_AbstandHorizontal_mm >= links AndAlso nachbarRechts < links Then
                            ' A left neighbour needs its top or bottom edge inside this module's
                            ' vertical span. When a taller neighbour encloses the module, the test
                            ' passes from the neighbour's side instead, because every link is
                            ' added in both directions.
                            If (nachbarOben >= oben AndAlso nachbarOben <= unten) OrElse (nachbarUnten >= oben AndAlso nachbarUnten <= unten) Then
                                ' Each pair is visited twice, once from each side, so Contains
                                ' keeps the lists free of duplicates.
                                If Not modul.LinkeNachbarn.Contains(nachbar) Then
                                    modul.LinkeNachbarn.Add(nachbar)
                                End If
                                If Not nachbar.RechteNachbarn.Contains(modul) Then
                                    nachbar.RechteNachbarn.Add(modul)
                                End If
                            End If
                        End If

                        'Rechter Nachbar
                        If nachbarLinks - p_AbstandHorizontal_mm <= rechts AndAlso nachbarLinks > rechts Then
                            ' Mirror of the left test: the neighbour starts to the right within
                            ' the widened gap, and the link is recorded on both modules.
                            If (nachbarOben >= oben AndAlso nachbarOben <= unten) OrElse (nachbarUnten >= oben AndAlso nachbarUnten <= unten) Then
                                If Not modul.RechteNachbarn.Contains(nachbar) Then
                                    modul.RechteNachbarn.Add(nachbar)
                                End If
                                If Not nachbar.LinkeNachbarn.Contains(modul) Then
                                    nachbar.LinkeNachbarn.Add(modul)
                                End If
                            End If
                        End If

                        'Oberer Nachbar
                        If nachbarUnten + p_AbstandVertikal_mm >= oben AndAlso nachbarUnten < oben Then
                            ' Upper neighbours need a left or right edge inside this module's
                            ' horizontal span.
                            If (nachbarLinks >= links AndAlso nachbarLinks <= rechts) OrElse (nachbarRechts >= links AndAlso nachbarRechts <= rechts) Then
                                If Not modul.ObereNachbarn.Contains(nachbar) Then
                                    modul.ObereNachbarn.Add(nachbar)
                                End If
                                If Not nachbar.UntereNachbarn.Contains(modul) Then
                                    nachbar.UntereNachbarn.Add(modul)
                                End If
                            End If
                        End If

                        'Unterer Nachbar
                        If nachbarOben - p_AbstandVertikal_mm <= unten AndAlso nachbarOben >= unten Then
                            ' Lower neighbours start at or below this module's bottom edge within
                            ' the widened gap.
                            If (nachbarLinks >= links AndAlso nachbarLinks <= rechts) OrElse (nachbarRechts >= links AndAlso nachbarRechts <= rechts) Then
                                If Not modul.UntereNachbarn.Contains(nachbar) Then
                                    modul.UntereNachbarn.Add(nachbar)
                                End If
                                If Not nachbar.ObereNachbarn.Contains(modul) Then
                                    nachbar.ObereNachbarn.Add(modul)
                                End If
                            End If
                        End If
                    End If
                Next
            Next

            ' Groups are peeled off the remaining modules until none are left.
            Dim restlicheModule As New List(Of PVModul)
            restlicheModule.AddRange(p_ListeModule)
            ' Stays Nothing for an empty input, so callers must test the result for Nothing.
            Dim modulFelder As List(Of IModulFeld) = Nothing
            While restlicheModule.Count > 0
                Dim zusammenhaengendeModule As New List(Of PVModul)
                ' Collects everything connected to the first remaining module.
                zusammenhaengendeModule = erzeugeZusammenhaengendesFeld(restlicheModule(0), zusammenhaengendeModule)
                If modulFelder Is Nothing Then
                    modulFelder = New List(Of IModulFeld)
                End If
                ' Each connected group becomes its own field instance, built on the roof's
                ' elements and drawing data.
                modulFelder.Add(New KlemmsystemZweilagigChronos(zusammenhaengendeModule, r_dach.RoofElemente1, DirectCast(r_dach.DatenZeichnung, PVscout.Dachzeichnung.DatenDachzeichnung)))
                For Each modul As PVModul In zusammenhaengendeModule
                    ' The group's modules are removed, so the loop ends after each module has been
                    ' placed in exactly one field.
                    restlicheModule.Remove(modul)
                Next
            End While

            Return modulFelder
        End Function

        ''' <summary>
        ''' Sammelt rekursiv alle Module, die mit dem übergebenen Modul in der Flucht zusammenhängen.
        ''' </summary>
        Protected Shared Function erzeugeZusammenhaengendesFeld(p_PVMdul As PVModul, p_ZusamemnHaengendeModule As List(Of PVModul)) As List(Of PVModul)
            ' The shared list doubles as the visited set, so each module is entered at most once.
            If Not p_ZusamemnHaengendeModule.Contains(p_PVMdul) Then
                p_ZusamemnHaengendeModule.Add(p_PVMdul)
            End If

            ' A direction is followed only when the module's flag for an exactly aligned neighbour
            ' on that side is True. Aligned neighbours therefore join the same field and offset
            ' ones do not.
            If p_PVMdul.LiegtLinkerNachbarExakInDerFlucht Then
                For Each nachbar As PVModul In p_PVMdul.LinkeNachbarn
                    If Not p_ZusamemnHaengendeModule.Contains(nachbar) Then
                        p_ZusamemnHaengendeModule.Add(nachbar)
                        ' Recursion depth can grow with the size of the connected group.
                        p_ZusamemnHaengendeModule = erzeugeZusammenhaengendesFeld(nachbar, p_ZusamemnHaengendeModule)
                    End If
                Next
            End If

            If p_PVMdul.LiegtRechterNachbarExakInDerFlucht Then
                For Each nachbar As PVModul In p_PVMdul.RechteNachbarn
                    If Not p_ZusamemnHaengendeModule.Contains(nachbar) Then
                        p_ZusamemnHaengendeModule.Add(nachbar)
                        p_ZusamemnHaengendeModule = erzeugeZusammenhaengendesFeld(nachbar, p_ZusamemnHaengendeModule)
                    End If
                Next
            End If

            If p_PVMdul.LiegtObererNachbarExakInDerFlucht Then
                For Each nachbar As PVModul In p_PVMdul.ObereNachbarn
                    If Not p_ZusamemnHaengendeModule.Contains(nachbar) Then
                        p_ZusamemnHaengendeModule.Add(nachbar)
                        p_ZusamemnHaengendeModule = erzeugeZusammenhaengendesFeld(nachbar, p_ZusamemnHaengendeModule)
                    End If
                Next
            End If

            If p_PVMdul.LiegtUntererNachbarExakInDerFlucht Then
                For Each nachbar As PVModul In p_PVMdul.UntereNachbarn
                    If Not p_ZusamemnHaengendeModule.Contains(nachbar) Then
                        p_ZusamemnHaengendeModule.Add(nachbar)
                        p_ZusamemnHaengendeModule = erzeugeZusammenhaengendesFeld(nachbar, p_ZusamemnHaengendeModule)
                    End If
                Next
            End If

            ' Returns the same list instance that was passed in, now extended.
            Return p_ZusamemnHaengendeModule
        End Function

        ''' <summary>
        ''' Fasst Hochkant- und Quermodule getrennt zu Modulfeldern zusammen.
        ''' </summary>
        Public Overrides Function erzeugeZusammenGefassteModulFelder(p_ListeModule As ICollection(Of PVModul), p_HochkantAbstandHorizontal_mm As Double, p_HochkantAbstandVertikal_mm As Double, p_QuerAbstandHorizontal_mm As Double, p_QuerAbstandVertikal_mm As Double, ByRef r_Dach As Galnelio.Dachzeichnung.UserRoofComplete, p_EinrueckungMontageschieneProzent As Double) As ICollection(Of IModulFeld)
            ' Upright and landscape modules are never mixed in one field, and each kind uses its
            ' own pair of gap limits.
            Dim querModule As New List(Of PVModul)
            Dim hochkantModule As New List(Of PVModul)

            For Each modul As PVModul In p_ListeModule
                If modul.Hochkant Then
                    hochkantModule.Add(modul)
                Else
                    querModule.Add(modul)
                End If
            Next

            Dim modulFelder As New List(Of IModulFeld)

            ' Upright fields come first in the result, followed by landscape fields.
            Dim hochkantFelder As ICollection(Of IModulFeld) = erzeugeZusammenGefassteModulFelder(hochkantModule, p_HochkantAbstandHorizontal_mm, p_HochkantAbstandVertikal_mm, r_Dach)
            If hochkantFelder IsNot Nothing Then
                modulFelder.AddRange(hochkantFelder)
            End If

            Dim querFelder As ICollection(Of IModulFeld) = erzeugeZusammenGefassteModulFelder(querModule, p_QuerAbstandHorizontal_mm, p_QuerAbstandVertikal_mm, r_Dach)
            If querFelder IsNot Nothing Then
                modulFelder.AddRange(querFelder)
            End If

            ' Never returns Nothing. When both inputs are empty the list is empty.
            Return modulFelder
        End Function
#End Region

        ''' <summary>
        ''' Gibt an, ob die Grundschienen parallel zu den Dachkonstruktionen gelegt werden.
        ''' </summary>
        Public Shared Function GrundschieneParallelDachkonstruktion(DatenZeichnung As PVscout.Dachzeichnung.DatenDachzeichnung, p_ModuleHochkantMontiert As Boolean) As Boolean
            ' Shown ribs with fixing on the roof covering decide the case on their own: parallel
            ' for upright modules, not parallel for landscape ones.
            If DatenZeichnung.HochsickenAnzeigen AndAlso DatenZeichnung.BaseGestellsystem.istBefestiungAufDachEindeckung() Then
                If p_ModuleHochkantMontiert Then
                    Return True
                End If
                Return False
            End If

            ' Rafter roofs with upright modules get parallel base rails.
            If DatenZeichnung.DachKonstruktion = Galnelio.Typ.Dachkonstruktion.SPARRENDACH AndAlso p_ModuleHochkantMontiert Then
                Return True
            End If

            ' Purlin roofs with landscape modules get parallel base rails, and every other
            ' combination gets free rails.
            If DatenZeichnung.DachKonstruktion = Galnelio.Typ.Dachkonstruktion.PFETTENDACH AndAlso Not p_ModuleHochkantMontiert Then
                Return True
            End If

            Return False
        End Function

    End Class
End Namespace
