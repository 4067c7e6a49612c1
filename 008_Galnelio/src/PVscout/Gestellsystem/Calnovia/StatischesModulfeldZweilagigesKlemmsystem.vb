' Builds and evaluates the mounting frame of a two-layer clamp system for one connected group of
' PV modules: base rails tied to the roof structure members, module-carrier rails on top,
' fastening points and their selection, cantilever checks and rail extension. The full rebuild
' runs in setzeGestellsystem in a fixed order: base rails, then carrier rails, then fastening
' points, then the cantilever check, then the check for modules that an extension could repair.
' The three lazily created lists of base rails, carrier rails and fastening points are the state
' that these steps share. They are also read by the counting properties, which feed the
' requirement list, and by the export to the roof elements. Shared functions split a set of
' modules into connected fields, linking neighbours within a gap tolerance and creating one
' instance of this class per group.
Imports System.Drawing
Imports PVscout.Dachzeichnung
Imports PVscout.BaseGestellsystem
Imports PVscout.BaseGestellsystem.Calnovia
Imports Galnelio.Dachzeichnung
Imports Galnelio.Dachzeichnung.Controls
Imports Galnelio.Lastberechnung
Imports Galnelio.Interface.Zeichnung
Imports Calnovia.Artikel
Imports Galnelio.Interface.Berechnung
Imports Galnelio.Dachzeichnung.BedarfsListe

Namespace PVscout.Gestellsystem.Calnovia

    ''' <summary>
    ''' One instance describes one module field. The roof structure members it works against, and
    ''' whether they run vertically or horizontally, are derived from the drawing data on each
    ''' access rather than cached.
    ''' </summary>
    Public Class StatischesModulfeldZweilagigesKlemmsystem
        Inherits StatischesModulfeld

        ''' <summary>
        ''' Parameterless construction leaves the field without modules. The rail and point lists
        ''' are still created lazily on first access.
        ''' </summary>
        Public Sub New()
            MyBase.New()
        End Sub


#Region "Schienen"

        ''' <summary>
        ''' Base rails of the lower layer. The getter replaces a missing list with an empty one, so
        ''' assigning Nothing through the setter gives an empty list on the next read.
        ''' </summary>
        Private m_GrundSchienen As List(Of Rail)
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

        ''' <summary>
        ''' Carrier rails of the upper layer that carry the modules. They are counted for end clamps
        ''' and crossing points, and they are combined with the base rails for the cantilever check.
        ''' </summary>
        Private m_ModultraegerSchienen As List(Of Rail)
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

        ''' <summary>
        ''' Candidate fastening points on the roof structure. Only the entries with Selected set
        ''' count as fasteners, and the list is cleared and refilled whenever the rails change.
        ''' </summary>
        Private m_BefestigungsPunkte As List(Of RafterPoint)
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

#End Region

        ''' <summary>
        ''' Used by the shared grouping function to create one field per connected set of modules,
        ''' all bound to the same roof elements and drawing data.
        ''' </summary>
        Private Sub New(ByVal p_Module As List(Of PVModul), ByVal p_Roofelemente As RoofElemente, ByVal p_DatenZeichnung As Global.PVscout.Dachzeichnung.DatenDachzeichnung)
            MyBase.New(p_Module, p_Roofelemente, p_DatenZeichnung)
        End Sub

        ''' <summary>
        ''' Reads the frame system from the drawing data on each call and returns it as the
        ''' two-layer clamp system type. Nothing is cached here, so changes to the drawing data show
        ''' up at once.
        ''' </summary>
        Public ReadOnly Property Gestellsystem() As ZweilaigigesKlemmsystem
            Get
                Return Me.DatenZeichnung.Gestellsystem
            End Get
        End Property

        Private ReadOnly Property BaseGestellsystem() As Global.PVscout.BaseGestellsystem.Calnovia
            Get
                Return Me.DatenZeichnung.BaseGestellsystem
            End Get
        End Property

        ''' <summary>
        ''' Recomputes the table lookup of getHakenProQmTheoretisch on every read. Nothing is
        ''' cached, so pitch, load or module changes take effect immediately.
        ''' </summary>
        Public ReadOnly Property HakenProQm() As Double
            Get
                Return Me.getHakenProQmTheoretisch()
            End Get
        End Property

        ''' <summary>
        ''' Liste der aktuellen Dachkonstruktionen anhand der Systemausrichtung
        ''' </summary>
        Public ReadOnly Property DachKonstruktionen() As List(Of Dachkonstruktion)
            Get
                ' The first matching case wins. A metal roof fastened on its covering uses
                ' vertical standing seams, whatever roof type is set. Rafter roofs are vertical
                ' too, and every other case, such as purlin roofs, gets horizontal members.
                If Me.DatenZeichnung.HochsickenAnzeigen AndAlso Me.DatenZeichnung.BaseGestellsystem.istBefestiungAufDachEindeckung Then ' Blechdach
                    Return Me.getVertikaleDk(Galnelio.Typ.Dachkonstruktion.BLECHDACH)
                ElseIf Me.DatenZeichnung.DachKonstruktion = Galnelio.Typ.Dachkonstruktion.SPARRENDACH Then ' Sparrendach
                    Return Me.getVertikaleDk(Galnelio.Typ.Dachkonstruktion.SPARRENDACH)
                End If

                Return Me.getHorizontaleDk

            End Get
        End Property

        ''' <summary>
        ''' Gibt an ob die DK horinzontal oder vertikal ausgerichtet ist
        ''' </summary>
        Public ReadOnly Property DachKonstruktionenAusrichtungVertikal() As Boolean
            Get
                ' Must mirror the branches of DachKonstruktionen, because callers pair that list
                ' with this flag when they decide whether to compare left and right edges or top
                ' and bottom edges.
                If Me.DatenZeichnung.HochsickenAnzeigen AndAlso Me.DatenZeichnung.BaseGestellsystem.istBefestiungAufDachEindeckung Then
                    Return True
                ElseIf Me.DatenZeichnung.DachKonstruktion = Galnelio.Typ.Dachkonstruktion.SPARRENDACH Then
                    Return True
                End If
                Return False
            End Get
        End Property

        ''' <summary>
        ''' Counts two end clamps per carrier rail, so 6 carrier rails give 12.
        ''' </summary>
        Public ReadOnly Property anzahlEndklemmen() As Integer
            Get
                Return Me.ModultraegerSchienen.Count * 2
            End Get
        End Property

        Public ReadOnly Property anzahlMittelklemmen() As Integer
            Get
                Dim anzahlKlemmen As Integer = 0


                ' Portrait fields count along rows and landscape fields along columns. Each joint
                ' between neighbouring modules takes two middle clamps, so a row of 5 modules
                ' gives (5 - 1) * 2 = 8 and a single module gives 0.
                If Me.ModulausrichtungHochkant Then
                    For Each Reihe As List(Of ModulReihe) In ModulReihenVonOben.Values
                        For Each einzelReihe As ModulReihe In Reihe
                            ' Anzahl Zwischenklemmen ermitteln
                            anzahlKlemmen += (einzelReihe.ModuleDerReihe.Count - 1) * 2
                        Next
                    Next

                Else

                    For Each spalte As List(Of ModulSpalte) In ModulSpaltenVonLinks.Values
                        For Each einzelSpalte As ModulSpalte In spalte
                            ' Anzahl Zwischenklemmen ermitteln
                            anzahlKlemmen += (einzelSpalte.PVModule.Count - 1) * 2
                        Next
                    Next
                End If

                Return anzahlKlemmen

            End Get
        End Property

        Public ReadOnly Property anzahlBefestigungsmittel() As Integer
            Get
                ' Only selected points are hooks; the other crossing points stay unselected in the list.
                Return Me.BefestigungsPunkte.FindAll(Function(bfp As RafterPoint) bfp.Selected).Count
            End Get
        End Property

        ''' <summary>
        ''' Counts pairs of carrier rail and base rail whose rectangles overlap, which are the
        ''' points where the two layers cross. The comparisons are strict, so rails whose edges only
        ''' touch are not counted.
        ''' </summary>
        Public ReadOnly Property anzahlKreuzungspunkte() As Integer
            Get
                Dim anzahlPunkte As Integer = 0

                For Each modulTraegerSchiene As Rail In Me.ModultraegerSchienen
                    Dim gekreuzteGrundSchienen As New List(Of Rail)
                    ' Overlap in both axes. For example, a carrier rail spanning 0 to 500 cm that
                    ' crosses base rails at 100 and 300 cm adds 2.
                    gekreuzteGrundSchienen = Me.GrundSchienen.FindAll(Function(gt) gt.Right_cm > modulTraegerSchiene.Left_cm _
                                                                                  AndAlso gt.Left_cm < modulTraegerSchiene.Right_cm _
                                                                                  AndAlso modulTraegerSchiene.Bottom_cm > gt.Top_cm _
                                                                                  AndAlso modulTraegerSchiene.Top_cm < gt.Bottom_cm)
                    anzahlPunkte += gekreuzteGrundSchienen.Count
                Next
                Return anzahlPunkte
            End Get
        End Property

        ''' <summary>
        ''' Collects the modules flagged by the rebuild, the cantilever check or the extension
        ''' check. A new list is built on every read.
        ''' </summary>
        Public ReadOnly Property FehlerhafteModule() As List(Of PVModul)
            Get
                Dim fehlerhafteListe As New List(Of PVModul)
                For Each Modul As PVModul In Me.PvModule
                    If Modul.HasError Then
                        fehlerhafteListe.Add(Modul)
                    End If
                Next

                Return fehlerhafteListe

            End Get
        End Property

        ''' <summary>
        ''' With vertical structures, standing seams shown and fastening on the roof covering, the
        ''' seam spacing is used. Otherwise the structure spacing is used.
        ''' </summary>
        Private ReadOnly Property AbstandDK_cm() As Double
            Get
                If Me.DachKonstruktionenAusrichtungVertikal Then
                    'bei vertikal ausgerichteten DK

                    If Me.DatenZeichnung.HochsickenAnzeigen AndAlso Me.DatenZeichnung.BaseGestellsystem.istBefestiungAufDachEindeckung Then
                        Return Me.DatenZeichnung.AbstandHochSicken_cm

                    Else
                        ' Reached for rafter roofs, and for metal roofs that are not fastened on
                        ' the covering, so these use the structure spacing even though they are
                        ' vertical.
                        Return Me.DatenZeichnung.AbstandDachkonstruktion_cm

                    End If

                Else
                    'bei horizontal ausgerichteten DK
                    Return Me.DatenZeichnung.AbstandDachkonstruktion_cm

                End If

            End Get
        End Property

        ''' <summary>
        ''' Width of one structure member or seam, chosen by the same rule as AbstandDK_cm. It is
        ''' passed in cm to the helpers that place rails and points on the members.
        ''' </summary>
        Private ReadOnly Property BreiteDK_cm() As Double
            Get
                If Me.DachKonstruktionenAusrichtungVertikal Then
                    'bei vertikal ausgerichteten DK

                    If Me.DatenZeichnung.HochsickenAnzeigen AndAlso Me.DatenZeichnung.BaseGestellsystem.istBefestiungAufDachEindeckung Then
                        Return Me.DatenZeichnung.BreiteHochSicke_cm

                    Else
                        Return Me.DatenZeichnung.BreiteDachkonstruktion_cm

                    End If

                Else
                    'bei horizontal ausgerichteten DK
                    Return Me.DatenZeichnung.BreiteDachkonstruktion_cm

                End If

            End Get
        End Property

        ''' <summary>
        ''' Hands the complete rail and roof state to the shared cross-bond check. It indexes
        ''' DachKonstruktionen(0), so it needs at least one structure member, and setzeGestellsystem
        ''' calls it only in the branch where that count is above zero.
        ''' </summary>
        Protected Overrides Sub fehlerhafteModuleAufVerlaengernPruefen()
            GestellsystemFunktionen.fehlerhafteModuleAufVerlaengernPruefenKreuzverbund(Me.PvModule,
                                                                                      Me.GrundSchienen,
                                                                                      Me.ModultraegerSchienen,
                                                                                      Me.RoofElemente.GesamteDachkonstruktionAufDach,
                                                                                      Me.ModulausrichtungHochkant,
                                                                                      Me.DachKonstruktionenAusrichtungVertikal,
                                                                                      Me.DachKonstruktionen(0).ArtDerDachkonstruktion,
                                                                                      Me.Gestellsystem.SchienenbreiteEindimensional_m,
                                                                                      Me.BreiteDK_cm,
                                                                                      Me.Skalierungsfaktor,
                                                                                      Me.RoofElemente,
                                                                                      Me.outofroof)
        End Sub

        ''' <summary>
        ''' Looks up the theoretical hook density in the fastener table by roof pitch, module height
        ''' along the slope, wind pressure and ground snow load.
        ''' </summary>
        Protected Overrides Function getHakenProQmTheoretisch() As Double

            Dim dachNeigung_grad As Double = Me.UserRoofComplete.DachNeigung_grad
            ' Portrait modules use their length as height and landscape modules use their width,
            ' converted from mm to m, so 1650 mm becomes 1.65.
            Dim modulHoehe_m As Double = CDbl(Me.UserRoofComplete.PVModul.Laenge_mm / 1000)
            If Not Me.ModulausrichtungHochkant Then
                modulHoehe_m = CDbl(Me.UserRoofComplete.PVModul.Breite_mm / 1000)
            End If
            Dim windlast_kN As Double = CDbl(Me.Gestellsystem.Winddruck_kN_pro_m2)
            Dim schneelast_kN As Double = CDbl(Me.Gestellsystem.SchneelastAmBoden_kN_pro_m2)

            ' Stays 1 when the frame system has no fastener for the current Mitaufliegen setting,
            ' so later code never receives zero from the missing table.
            Dim anzahlHakenProQm As Double = 1
            If Me.Gestellsystem.Befestigungsmittel(Me.Gestellsystem.Mitaufliegen) IsNot Nothing Then
                anzahlHakenProQm = CDbl(Me.Gestellsystem.Befestigungsmittel(Me.Gestellsystem.Mitaufliegen).getTabellenwert(dachNeigung_grad, modulHoehe_m, windlast_kN, schneelast_kN))
            End If

            ' Hooks and hanger bolts keep the raw table value, even below 1. A table value of 0.6
            ' is returned as 0.6 for a hook.
            If Me.Gestellsystem.Befestigungsmittel.istHaken OrElse Me.Gestellsystem.Befestigungsmittel.istStockSchraube Then
                Return anzahlHakenProQm
            End If

            ' Other fasteners are raised to at least one per square metre, so the same 0.6 becomes
            ' 1.
            If anzahlHakenProQm < 1 Then
                Return 1
            End If

            Return anzahlHakenProQm

        End Function

        ''' <summary>
        ''' Extends the rails in one direction for the modules on the same edge as p_Modul. The four
        ''' per-direction lists block a second extension of a module in a direction, and any
        ''' direction not listed in the Select leaves the guard False.
        ''' </summary>
        Public Overrides Sub schienenVerlaengern(ByVal p_Modul As PVModul, ByVal p_Richtung As Galnelio.Typ.Richtung)

            Dim bereitsVerlaengert As Boolean = False

            Select Case p_Richtung
                Case Galnelio.Typ.Richtung.LINKS
                    For Each pvm As PVModul In Me.nachLinksVerlaengertePvms
                        If pvm.ID = p_Modul.ID Then
                            bereitsVerlaengert = True
                            Exit For
                        End If
                    Next
                Case Galnelio.Typ.Richtung.RECHTS
                    For Each pvm As PVModul In Me.nachRechtsVerlaengertePvms
                        If pvm.ID = p_Modul.ID Then
                            bereitsVerlaengert = True
                            Exit For
                        End If
                    Next
                Case Galnelio.Typ.Richtung.UNTEN
                    For Each pvm As PVModul In Me.nachUntenVerlaengertePvms
                        If pvm.ID = p_Modul.ID Then
                            bereitsVerlaengert = True
                            Exit For
                        End If
                    Next
                Case Galnelio.Typ.Richtung.OBEN
                    For Each pvm As PVModul In Me.nachObenVerlaengertePvms
                        If pvm.ID = p_Modul.ID Then
                            bereitsVerlaengert = True
                            Exit For
                        End If
                    Next
            End Select

            If bereitsVerlaengert Then
                Return
            End If

            ' The roof elements fill these two lists. Only the modules on the same edge as the
            ' reference module are used below.
            Dim weitereModule As New List(Of PVModul)
            Dim moduleGleicherKante As New List(Of PVModul)
            Me.RoofElemente.setListenMitModulenGleicherKanteVonRefModulAbhaengigRichtung(p_Modul, p_Richtung, moduleGleicherKante, weitereModule)

            Dim relevanteModule As New List(Of PVModul)
            For Each pvm As PVModul In moduleGleicherKante
                ' Looks each module up by ID through getModul, and only the modules that pass the
                ' relevance check for this direction take part in the correction.
                Dim modul As PVModul = Me.getModul(pvm.ID)
                If Me.istModulRelevantZumVerlaengern(modul, p_Richtung) Then
                    relevanteModule.Add(modul)
                End If
            Next

            Dim modulFeld As ModulField = Nothing
            ' The field is looked up from the first relevant module only. If there are no relevant
            ' modules, or the ID lookup throws, the exception is swallowed and modulFeld stays
            ' Nothing.
            If relevanteModule IsNot Nothing AndAlso relevanteModule.Count > 0 Then
                Dim modulFeldId As Integer = -1
                modulFeldId = Me.RoofElemente.getModulFeldID(relevanteModule(0).ID)
                Try
                    modulFeld = Me.RoofElemente.ListeModulFelder(modulFeldId)
                Catch ex As Exception
                End Try
            End If

            ' Stops before the correction if there are no structure members, because the call
            ' below reads DachKonstruktionen(0). The rails have not been touched at that point.
            If Me.DachKonstruktionen.Count = 0 Then Exit Sub
            ' The helper changes the rails in place and takes the four direction lists, which is
            ' where a module gets recorded as already extended for the guard above.
            GestellsystemFunktionen.UeberkragungKoriegierenKreuzverbund(relevanteModule,
                                                                        p_Richtung,
                                                                        Me.GrundSchienen,
                                                                        Me.m_ModultraegerSchienen,
                                                                        Me.RoofElemente.GesamteDachkonstruktionAufDach,
                                                                        Me.ModulausrichtungHochkant,
                                                                        Me.DachKonstruktionenAusrichtungVertikal,
                                                                        Me.DachKonstruktionen(0).ArtDerDachkonstruktion,
                                                                        Me.Gestellsystem.SchienenbreiteEindimensional_m,
                                                                        Me.BreiteDK_cm,
                                                                        Me.Skalierungsfaktor,
                                                                        Me.RoofElemente,
                                                                        Me.nachLinksVerlaengertePvms,
                                                                        Me.nachRechtsVerlaengertePvms,
                                                                        Me.nachUntenVerlaengertePvms,
                                                                        Me.nachObenVerlaengertePvms,
                                                                        modulFeld)

            ' Modules that were extended lose their error flag. Modules that still violate limits
            ' are flagged again by the cantilever check below.
            For Each pvm As PVModul In relevanteModule
                pvm.HasError = False
            Next

            ' The fastening points depend on where the rails lie, so the old points are discarded.
            ' New points are placed and selected, and then the cantilevers are checked against the
            ' changed rails.
            Me.BefestigungsPunkte.Clear()
            Me.setzeBefestigungsmittel()
            Me.kragArmPruefen()

        End Sub

        ''' <summary>
        ''' Full rebuild from empty lists. Any exception is printed to the console, the three lists
        ''' are emptied again and every module is flagged, so a failed build never leaves partial
        ''' rails behind.
        ''' </summary>
        Public Overrides Sub setzeGestellsystem()

            Try
                Me.GrundSchienen.Clear()
                Me.ModultraegerSchienen.Clear()
                Me.BefestigungsPunkte.Clear()

                ' When no calculation is possible the method returns with empty lists. The
                ' modules' error flags are left as they were.
                If Not Me.BerechnungMoeglich(Me.Gestellsystem.Modul) Then
                    Return
                End If

                If Me.DachKonstruktionen.Count > 0 Then
                    Me.setzeGrundSchienen()
                    ' The carrier rails are derived from the module columns and rows, the end
                    ' clamp distance, the rail width, the tolerance and the indentation
                    ' percentage. They do not depend on the base rails just placed.
                    GestellsystemFunktionen.setzeSchienenMontageSchiene(Me.ModultraegerSchienen,
                                                                        Me.ModulSpaltenVonLinks,
                                                                        Me.ModulReihenVonOben,
                                                                        Me.Gestellsystem.EndklemmAbstand_m,
                                                                        Me.Gestellsystem.SchienenbreiteEindimensional_m,
                                                                        Me.Skalierungsfaktor,
                                                                        Me.RoofElemente,
                                                                        Me.ModulausrichtungHochkant,
                                                                        Me.Gestellsystem.SchienenToleranz_m,
                                                                        Me.EinrueckungMontageschieneProzent)
                    ' Order matters here. The points need the base rails, the cantilever check
                    ' needs rails and points, and the extension check needs the flags that the
                    ' cantilever check sets.
                    Me.setzeBefestigungsmittel()
                    Me.kragArmPruefen()
                    Me.fehlerhafteModuleAufVerlaengernPruefen()
                    Return
                End If

                ' Reached only when no structure members exist under the chosen alignment. The
                ' whole field is then marked faulty.
                For Each Modul As PVModul In Me.PvModule
                    Modul.HasError = True
                Next

            Catch ex As Exception
                Console.WriteLine(ex.ToString())
                Me.GrundSchienen.Clear()
                Me.ModultraegerSchienen.Clear()
                Me.BefestigungsPunkte.Clear()
                For Each Modul As PVModul In Me.PvModule
                    Modul.HasError = True
                Next
            End Try

        End Sub

        ''' <summary>
        ''' Appends the rails and points to the roof elements and adds the counts to the requirement
        ''' list. Because it adds rather than assigns, calling it for several fields sums them, and
        ''' calling it twice for one field counts that field twice.
        ''' </summary>
        Public Overrides Sub setzeGestellsystemInRoofelemente(ByRef r_roofElemente As RoofElemente, ByRef r_bedarfsListe As Galnelio.Dachzeichnung.BedarfsListe.BedarfsListe)

            r_roofElemente.ListeSchienen.AddRange(Me.ModultraegerSchienen)
            r_roofElemente.ListeSchienen.AddRange(Me.GrundSchienen)
            r_roofElemente.RafterPoints.AddRange(Me.BefestigungsPunkte)

            r_bedarfsListe.AnzahlEndklemmen_St += Me.anzahlEndklemmen
            r_bedarfsListe.AnzahlMittelklemmen_St += Me.anzahlMittelklemmen
            r_bedarfsListe.AnzahlBefestigungsmittel_St += Me.anzahlBefestigungsmittel
            r_bedarfsListe.AnzahlDerSchnittpunkteDerSchienen += Me.anzahlKreuzungspunkte

        End Sub

        ''' <summary>
        ''' Restores a stored frame. Rails whose kind is GrundSchiene go to the base rails and all
        ''' others to the carrier rails. The lists are appended to, not cleared first.
        ''' </summary>
        Public Overrides Sub setzeGestellsystemInModulfeld(ByVal p_schienen As List(Of Rail), ByVal p_bfm As List(Of RafterPoint))

            For Each schiene As Rail In p_schienen
                If schiene.ArtDerSchiene = enumArtDerSchiene.GrundSchiene Then
                    Me.GrundSchienen.Add(schiene)
                Else
                    Me.ModultraegerSchienen.Add(schiene)
                End If
            Next

            Me.BefestigungsPunkte.AddRange(p_bfm)

        End Sub

#Region "Grund Schienen"

        ''' <summary>
        ''' Setzt die Grund-schienen parallel zur DK aus und bei mehr als unf DK, für jede, jede 2., 3. oder 4. DK eine
        ''' Schiene. Die Anzahl richtet sich in Abhängigkeit des maximalen Abstandes
        ''' </summary>
        ''' <param name="DkUnter">The dk.</param>
        Private Sub setzeGrundSchienenParalellZurDk(ByVal DkUnter As List(Of Dachkonstruktion))


            ' With the utilization dialog, the rail spacing comes from every Xth structure member:
            ' jedeXteDk 2 with 80 cm spacing gives 2 * 80 / 100 = 1.6 m.
            If Me.DatenZeichnung.AuslastungsDlgAnzeigen Then
                ' anhand der Auslastung die anzahl waagerechten Grund- oder Modulträgerschienen ermitteln
                GestellsystemFunktionen.setzeGrundSchienenParalellZurDkNachVorgabe(Me.GrundSchienen,
                                                                                   Me.PvModule,
                                                                                   DkUnter,
                                                                                   Me.MaximaleBreite_m,
                                                                                   Me.MaximaleHoehe_m,
                                                                                   Me.BaseGestellsystem.jedeXteDk * Me.AbstandDK_cm / 100.0,
                                                                                   Me.Gestellsystem.SchienenbreiteZweindimensional_m,
                                                                                   Me.BreiteDK_cm,
                                                                                   Me.Skalierungsfaktor,
                                                                                   Me.RoofElemente,
                                                                                   Me.DachKonstruktionenAusrichtungVertikal)
            Else

                ' Without the dialog, the maximum fastener spacing along the first dimension for
                ' this module orientation limits how far apart the parallel base rails may lie.
                GestellsystemFunktionen.setzeGrundSchienenParalellZurDk(Me.GrundSchienen,
                                                                        Me.PvModule,
                                                                        DkUnter,
                                                                        Me.MaximaleBreite_m,
                                                                        Me.MaximaleHoehe_m,
                                                                        Me.Gestellsystem.MaximalerBefestigungsMittelabstandErsteDimension_m(Me.ModulausrichtungHochkant),
                                                                        Me.Gestellsystem.SchienenbreiteZweindimensional_m,
                                                                        Me.BreiteDK_cm,
                                                                        Me.Skalierungsfaktor,
                                                                        Me.RoofElemente,
                                                                        Me.DachKonstruktionenAusrichtungVertikal,
                                                                        0)

                ' Compares against all structure members of the field, not just DkUnter, so the
                ' extra check runs when fewer rails than members were placed.
                If Me.GrundSchienen.Count < Me.DachKonstruktionen.Count Then
                    'nur wenn mind eine Dachkonstruktion keine Schiene in der Nähe hat, wird weiter überprüft. Dieser Fall kann 
                    'bei bestimmten Dachkonstruktionen auftreten. In den meisten Fällen reicht eine Schiene aus, dort wo kein Modul
                    'in der Nähe einer Dk ist.

                    'dazu müssen jedoch erst die Befestigungsmittel gesetzt werden, da nur aus diesen Positionen die gebildeten Kloben
                    'zu ersehen sind.
                    Me.setzeBefestigungsmittel()

                    'zunächst wird die Mindestanzahl von Kreuzungspunkten pro Grundschiene ermittelt,
                    'gibt es mehr als 3, wird ausgewertet ob neben den Befestigungsmitteln, die mittig zwischen der DK 
                    'sitzen nicht auch die Schiene geklammert wird. Ist das Ergebnis ja, wird der parallele Schienensatz
                    'mit der Hälfte des Abstandes errechnet.
                    'Vorrausetzung Kloben sind nur zwischen DK und Abstand < 40 cm möglich
                    Dim MaxSchnittpunktAbstand_cm As Double = 0


                    ' For each base rail, gathers the selected points lying on it within 10 cm of
                    ' its line and inside its extent. It then keeps the running maximum of what
                    ' findeGroesstenArrayAbstand returns for their sorted centre positions.
                    For Each grundschiene As Rail In Me.GrundSchienen
                        'es reicht, wenn eine grundschiene mehr als zwei Schnittpunkte mit den DK hat, um
                        'die ganze DK Abstände zu halbieren. D.h. bei sehr kurzen DK einfach brechnen

                        If grundschiene.istHorizontal Then
                            ' Horizontal rails use the points' top edge for the 10 cm test and
                            ' their horizontal span for overlap. The centre is Left + PointSize /
                            ' 2, so Left 95 with size 10 gives 100.
                            Dim SelektierteBefestigungspunkte As List(Of RafterPoint) = _
                            Me.BefestigungsPunkte.FindAll(Function(bfm) bfm.Selected _
                                                              AndAlso Math.Abs(bfm.Top_cm - grundschiene.Top_cm) < 10 _
                                                              AndAlso bfm.Right_cm > grundschiene.Left_cm _
                                                              AndAlso bfm.Left_cm < grundschiene.Right_cm)

                            Dim ListeVertikalerPositionenDerSelektierten As New List(Of Double)
                            For Each bfm As RafterPoint In SelektierteBefestigungspunkte
                                If bfm.Selected Then
                                    ListeVertikalerPositionenDerSelektierten.Add(bfm.Left_cm + bfm.PointSize * 0.5)
                                End If
                            Next

                            ListeVertikalerPositionenDerSelektierten.Sort()

                            ' The sort before this call puts the positions in order along the
                            ' rail.
                            MaxSchnittpunktAbstand_cm = Math.Max(GestellsystemFunktionen.findeGroesstenArrayAbstand(ListeVertikalerPositionenDerSelektierten.ToArray), MaxSchnittpunktAbstand_cm)

                        Else

                            ' Vertical rails swap the axes: left edge within 10 cm of the rail,
                            ' overlap along the rail's height, centre measured from the top.
                            Dim SelektierteBefestigungspunkte As List(Of RafterPoint) = _
                            Me.BefestigungsPunkte.FindAll(Function(bfm) bfm.Selected _
                                                              AndAlso Math.Abs(bfm.Left_cm - grundschiene.Left_cm) < 10 _
                                                              AndAlso bfm.Bottom_cm > grundschiene.Top_cm _
                                                              AndAlso bfm.Top_cm < grundschiene.Bottom_cm)
                            Dim ListeHorizontalerPositionenDerSelektierten As New List(Of Double)

                            For Each bfm As RafterPoint In SelektierteBefestigungspunkte
                                If bfm.Selected Then
                                    ListeHorizontalerPositionenDerSelektierten.Add(bfm.Top_cm + bfm.PointSize * 0.5)
                                End If
                            Next

                            ListeHorizontalerPositionenDerSelektierten.Sort()

                            MaxSchnittpunktAbstand_cm = Math.Max(GestellsystemFunktionen.findeGroesstenArrayAbstand(ListeHorizontalerPositionenDerSelektierten.ToArray), MaxSchnittpunktAbstand_cm)

                        End If

                    Next

                    'die Befestigungspunkte müssen hier gelöscht werden, da bei Verschiebungen die ReferenzObjekte nicht wirklich
                    'gelöscht wurden
                    Me.BefestigungsPunkte.Clear()

                    ' Below 40 cm the base rails are laid again with half the maximum spacing, so
                    ' 1.2 m becomes 0.6 m. If there are no base rails at all the maximum stays 0
                    ' and this branch is taken.
                    If MaxSchnittpunktAbstand_cm < 40 Then

                        'neu Grundschienen setzen

                        Me.GrundSchienen.Clear()
                        GestellsystemFunktionen.setzeGrundSchienenParalellZurDk(Me.GrundSchienen,
                                                                                Me.PvModule,
                                                                                DkUnter,
                                                                                Me.MaximaleBreite_m,
                                                                                Me.MaximaleHoehe_m,
                                                                                Me.Gestellsystem.MaximalerBefestigungsMittelabstandErsteDimension_m(Me.ModulausrichtungHochkant) / 2,
                                                                                Me.Gestellsystem.SchienenbreiteZweindimensional_m,
                                                                                Me.BreiteDK_cm,
                                                                                Me.Skalierungsfaktor,
                                                                                Me.RoofElemente,
                                                                                Me.DachKonstruktionenAusrichtungVertikal,
                                                                                0)
                    End If

                End If


            End If

        End Sub
        ''' <summary>
        ''' Used when the base rails do not run parallel to the structure. The helper also receives
        ''' the cantilever limit, the generator area, the theoretical hook density, the field origin
        ''' and the member width converted from cm to m.
        ''' </summary>
        Private Sub setzeGrundSchienenFrei()

            'grund schienen setzen 
            GestellsystemFunktionen.setzeGrundSchienenFrei(Me.GrundSchienen, _
                                                           Me.PvModule, _
                                                           Me.DachKonstruktionen, _
                                                           Me.MaximaleBreite_m, _
                                                           Me.MaximaleHoehe_m, _
                                                           Me.Gestellsystem.MaximalerBefestigungsMittelabstandErsteDimension_m(Me.ModulausrichtungHochkant), _
                                                           Me.Gestellsystem.KragarmEindimensional_m, _
                                                           Me.GeneratorFlaeche_m2, _
                                                           Me.getHakenProQmTheoretisch, _
                                                           Me.Gestellsystem.SchienenbreiteZweindimensional_m, _
                                                           Me.Links_m, _
                                                           Me.Oben_m, _
                                                           Me.BreiteDK_cm / 100, _
                                                           Me.Skalierungsfaktor, _
                                                           Me.RoofElemente, _
                                                           Me.DachKonstruktionenAusrichtungVertikal, _
                                                           Me.ModulausrichtungHochkant, _
                                                           Me.BaseGestellsystem.jedeXteDk, _
                                                           0)


        End Sub
        ''' <summary>
        ''' Chooses between parallel and free base rails with the same rule that
        ''' setzeBefestigungsmittel uses, so rails and points always follow one layout.
        ''' </summary>
        Private Sub setzeGrundSchienen()


            ' For parallel rails, only members that lie within the field's extent, with 2 cm
            ' tolerance, and that have the matching orientation are used.
            If GrundschieneParallelDachkonstruktion(Me.DatenZeichnung, Me.ModulausrichtungHochkant) Then

                Dim DkUnter As New List(Of Dachkonstruktion)

                For Each dk As Dachkonstruktion In Me.DachKonstruktionen
                    If Me.DachKonstruktionenAusrichtungVertikal Then

                        ' Field extents are in metres and member edges in cm. For a field starting
                        ' at 3 m, a rafter whose left edge is at 299 cm passes because 299 + 2 >=
                        ' 300.
                        If dk.left_cm + 2 >= Me.Links_m * 100 AndAlso Me.Rechts_m * 100 >= dk.right_cm - 2 AndAlso dk.IstVertikal Then
                            DkUnter.Add(dk)
                        End If

                    Else

                        ' Horizontal members are compared by their top and bottom edges, called
                        ' with True, against the field's top and bottom.
                        If dk.top_cm(True) + 2 >= Me.Oben_m * 100 AndAlso Me.Unten_m * 100 >= dk.Bottom_cm(True) - 2 AndAlso dk.istHorizontal Then
                            DkUnter.Add(dk)
                        End If

                    End If
                Next
                Me.setzeGrundSchienenParalellZurDk(DkUnter)

            Else
                setzeGrundSchienenFrei()
            End If

        End Sub

        ''' <summary>
        ''' Works in two steps. It first places candidate points, along the parallel base rails or
        ''' at the crossings of rails and members, and then selects which of them become fasteners.
        ''' </summary>
        Private Sub setzeBefestigungsmittel()


            If GrundschieneParallelDachkonstruktion(Me.DatenZeichnung, Me.ModulausrichtungHochkant) Then

                ' Points along parallel base rails are spaced by the second-dimension fastener
                ' spacing, the cantilever limit, the hook density and the edge zones.
                GestellsystemFunktionen.setzeBefestigungspunkteFreiAufDk(Me.BefestigungsPunkte, _
                                                                         Me.GrundSchienen, _
                                                                         Me.RoofElemente, _
                                                                         Me.DachKonstruktionenAusrichtungVertikal, _
                                                                         Me.BreiteDK_cm, _
                                                                         Me.Gestellsystem.KragarmZweidimensional_m, _
                                                                         Me.getHakenProQmTheoretisch, _
                                                                         Me.Gestellsystem.MaximalerBefestigungsMittelabstandZweiteDimension_m(Me.ModulausrichtungHochkant), _
                                                                         Me.GeneratorFlaeche_m2, _
                                                                         Me.getBreiteRandbereichVertikal_m, _
                                                                         Me.getHoeheRandbereichHorizontal_m)

            Else

                ' Candidate members come from the whole roof, limited to the same kind as the
                ' field's first member.
                Dim DkUnter As New List(Of Dachkonstruktion)
                For Each dk As Dachkonstruktion In Me.RoofElemente.GesamteDachkonstruktionAufDach
                    If dk.ArtDerDachkonstruktion <> Me.DachKonstruktionen(0).ArtDerDachkonstruktion Then
                        Continue For
                    End If

                    If Me.DachKonstruktionenAusrichtungVertikal Then

                        ' The field extent is widened by one structure spacing on each side, with
                        ' 1 cm slack. For a field starting at 2 m with 80 cm spacing, members
                        ' whose left edge is at or beyond 200 - 80 - 1 = 119 cm qualify, so
                        ' members just outside the field still get crossing points.
                        If dk.left_cm + 1 >= Me.Links_m * 100 - Me.AbstandDK_cm AndAlso Me.Rechts_m * 100 + Me.AbstandDK_cm >= dk.right_cm - 1 AndAlso dk.IstVertikal Then
                            DkUnter.Add(dk)
                        End If

                    Else

                        If dk.top_cm(True) + 1 >= Me.Oben_m * 100 - Me.AbstandDK_cm AndAlso Me.Unten_m * 100 + Me.AbstandDK_cm >= dk.Bottom_cm(True) - 1 AndAlso dk.istHorizontal Then
                            DkUnter.Add(dk)
                        End If

                    End If
                Next

                ' Crossing points are placed where the base rails meet the collected members,
                ' sized by the member width.
                GestellsystemFunktionen.setzeBefestigungspunkteDkKreuzungsPunkt(Me.BefestigungsPunkte, Me.GrundSchienen, DkUnter, Me.RoofElemente, Me.DachKonstruktionenAusrichtungVertikal, Me.BreiteDK_cm)

            End If

            If Me.DatenZeichnung.AuslastungsDlgAnzeigen Then

                ' Dialog mode selects by a fixed member interval. Math.Max turns a jedeXteDk of 0
                ' into 1, so every member is used then.
                GestellsystemFunktionen.selectiereBfpDkkomplettFrei(Me.BefestigungsPunkte,
                                                                    Me.GrundSchienen,
                                                                    Me.DachKonstruktionen,
                                                                    Math.Max(Me.BaseGestellsystem.jedeXteDk, 1),
                                                                    Me.RoofElemente,
                                                                    False,
                                                                    Me.getBreiteRandbereichVertikal_m,
                                                                    Me.getHoeheRandbereichHorizontal_m)
            Else

                ' Otherwise points are selected by member spacing, hook density, second-dimension
                ' maximum spacing, generator area and edge zones.
                GestellsystemFunktionen.selectiereBefestigungspunkte(Me.BefestigungsPunkte,
                                                                     Me.GrundSchienen,
                                                                     Me.DachKonstruktionen,
                                                                     Me.RoofElemente,
                                                                     Me.AbstandDK_cm,
                                                                     Me.HakenProQm,
                                                                     Me.Gestellsystem.MaximalerBefestigungsMittelabstandZweiteDimension_m(Me.ModulausrichtungHochkant),
                                                                     Me.GeneratorFlaeche_m2,
                                                                     Me.getBreiteRandbereichVertikal_m,
                                                                     Me.getHoeheRandbereichHorizontal_m,
                                                                     False,
                                                                     True,
                                                                     False)
            End If


        End Sub
#End Region

        ''' <summary>
        ''' Kragarmlängen an den Grund und Modulträgerschienen anpassen, wenn gerade noch Module an DK hängen, 
        ''' an solchen DK wo noch Module in der Nähe hängen, um somit die Abstände möglichst gering zu halten 
        ''' </summary>
        Private Sub kragArmPruefen()

            ' The base rails and the carrier rails are checked together in one list.
            Dim SchienenListe As New List(Of Rail)
            SchienenListe.AddRange(Me.GrundSchienen)
            SchienenListe.AddRange(Me.ModultraegerSchienen)

            Dim pruefenAufKurzeDkAbstaenge As Boolean = True

            ' Purlin roofs skip the short-spacing check unless standing seams are shown and
            ' fastening is on the covering. Every other roof type keeps it on.
            If Me.DatenZeichnung.HochsickenAnzeigen AndAlso Me.DatenZeichnung.DachKonstruktion = Galnelio.Typ.Dachkonstruktion.PFETTENDACH AndAlso Not Me.DatenZeichnung.BaseGestellsystem.istBefestiungAufDachEindeckung Then
                pruefenAufKurzeDkAbstaenge = False
            ElseIf Me.DatenZeichnung.DachKonstruktion = Galnelio.Typ.Dachkonstruktion.PFETTENDACH AndAlso Not Me.DatenZeichnung.HochsickenAnzeigen Then
                pruefenAufKurzeDkAbstaenge = False
            End If

            ' Limits are converted from m to mm, so 0.35 m becomes 350 mm. The second dimension
            ' uses the end clamp distance as its limit.
            Dim maxKragarmLaengeErsteDimension_mm As Decimal = Me.Gestellsystem.KragarmEindimensional_m * 1000
            Dim maxKragarmLaengeZweiteDimension_mm As Decimal = Me.Gestellsystem.EndklemmAbstand_m * 1000

            Dim pruefModule As List(Of PVModul)
            pruefModule = Me.PvModule
            Galnelio.Dachzeichnung.RoofElemente.UeberschrittenenKragarmPruefen(maxKragarmLaengeErsteDimension_mm,
                                                                                 maxKragarmLaengeZweiteDimension_mm,
                                                                                 pruefModule,
                                                                                 SchienenListe,
                                                                                 Me.BefestigungsPunkte,
                                                                                 Me.RoofElemente,
                                                                                 pruefenAufKurzeDkAbstaenge)

            Me.PvModule = pruefModule

        End Sub

        ''' <summary>
        ''' Groups modules of one orientation into connected fields. It returns Nothing for an empty
        ''' input, which is why the caller tests the result before adding it.
        ''' </summary>
        Private Overloads Shared Function erzeugeZusammenGefassteModulFelder(ByVal p_ListeModule As ICollection(Of PVModul), ByVal p_AbstandHorizontal_mm As Double, ByVal p_AbstandVertikal_mm As Double, ByRef r_dach As UserRoofComplete) As ICollection(Of IModulFeld)

            'Ein bischen toleranz hizufügen, da es sein kann, dass sich zwei verbinndungsmtitel mit den Sperrflächen überschneiden, obwohl es dort gehtn muss 
            Dim ToleranzInProzent As Double = 1.0 / 100

            ' Widens both gaps by 1 %, so a 20 mm gap is accepted up to 20.2 mm.
            p_AbstandHorizontal_mm = p_AbstandHorizontal_mm * (1 + ToleranzInProzent)
            p_AbstandVertikal_mm = p_AbstandVertikal_mm * (1 + ToleranzInProzent)

            'init
            For Each pv As PVModul In p_ListeModule
                ' Resets the neighbour lists stored on the modules themselves, so any earlier
                ' grouping is overwritten.
                pv.LinkeNachbarn = New List(Of PVModul)
                pv.RechteNachbarn = New List(Of PVModul)
                pv.ObereNachbarn = New List(Of PVModul)
                pv.UntereNachbarn = New List(Of PVModul)
            Next

            'Nachbarn ermitteln
            For Each pv As PVModul In p_ListeModule
                ' Every pair is compared both ways, and the Contains checks keep each neighbour
                ' link from being added twice.
                Dim links1 As Double = pv.PositionInMM.X
                Dim rechts1 As Double = pv.PositionInMM.X + pv.sizeInMM.Width
                Dim oben1 As Double = pv.PositionInMM.Y
                Dim unten1 As Double = pv.PositionInMM.Y + pv.sizeInMM.Height
                For Each pv2 As PVModul In p_ListeModule
                    If pv Is pv2 Then
                        Continue For
                    End If
                    Dim links2 As Double = pv2.PositionInMM.X
                    Dim rechts2 As Double = pv2.PositionInMM.X + pv2.sizeInMM.Width
                    Dim oben2 As Double = pv2.PositionInMM.Y
                    Dim unten2 As Double = pv2.PositionInMM.Y + pv2.sizeInMM.Height
                    ' pv2 is a left neighbour if its right edge lies left of pv's left edge by no
                    ' more than the gap. For example, pv starts at 1000, pv2 ends at 985 and 985 +
                    ' 20.2 >= 1000. Vertical overlap means pv2's top or bottom edge lies within
                    ' pv's height.
                    If rechts2 + p_AbstandHorizontal_mm >= links1 AndAlso rechts2 < links1 Then
                        If (oben2 >= oben1 AndAlso oben2 <= unten1) OrElse (unten2 >= oben1 AndAlso unten2 <= unten1) Then
                            If Not pv.LinkeNachbarn.Contains(pv2) Then pv.LinkeNachbarn.Add(pv2)
                            If Not pv2.RechteNachbarn.Contains(pv) Then pv2.RechteNachbarn.Add(pv)
                        End If
                    End If
                    ' Mirror image of the left test: pv2's left edge lies right of pv's right edge
                    ' by no more than the gap.
                    If links2 - p_AbstandHorizontal_mm <= rechts1 AndAlso links2 > rechts1 Then
                        If (oben2 >= oben1 AndAlso oben2 <= unten1) OrElse (unten2 >= oben1 AndAlso unten2 <= unten1) Then
                            If Not pv.RechteNachbarn.Contains(pv2) Then pv.RechteNachbarn.Add(pv2)
                            If Not pv2.LinkeNachbarn.Contains(pv) Then pv2.LinkeNachbarn.Add(pv)
                        End If
                    End If
                    ' Above: pv2's bottom edge lies above pv's top edge within the vertical gap,
                    ' with horizontal overlap tested through pv2's left or right edge.
                    If unten2 + p_AbstandVertikal_mm >= oben1 AndAlso unten2 < oben1 Then
                        If (links2 >= links1 AndAlso links2 <= rechts1) OrElse (rechts2 >= links1 AndAlso rechts2 <= rechts1) Then
                            If Not pv.ObereNachbarn.Contains(pv2) Then pv.ObereNachbarn.Add(pv2)
                            If Not pv2.UntereNachbarn.Contains(pv) Then pv2.UntereNachbarn.Add(pv)
                        End If
                    End If
                    ' The test uses >=, so a module whose top edge exactly touches pv's bottom
                    ' edge also counts as below.
                    If oben2 - p_AbstandVertikal_mm <= unten1 AndAlso oben2 >= unten1 Then
                        If (links2 >= links1 AndAlso links2 <= rechts1) OrElse (rechts2 >= links1 AndAlso rechts2 <= rechts1) Then
                            If Not pv.UntereNachbarn.Contains(pv2) Then pv.UntereNachbarn.Add(pv2)
                            If Not pv2.ObereNachbarn.Contains(pv) Then pv2.ObereNachbarn.Add(pv)
                        End If
                    End If
                Next
            Next

            ' Takes the first remaining module, collects everything connected to it, makes that a
            ' field and removes it from the remainder. Each pass removes at least the start
            ' module, so the loop ends.
            Dim restliche As New List(Of PVModul)
            restliche.AddRange(p_ListeModule)
            Dim module_felder As List(Of IModulFeld) = Nothing
            Do While restliche.Count > 0
                Dim ungepruefte As New List(Of PVModul)
                ungepruefte = erzeugeZusammenhaengendesFeld(restliche.Item(0), ungepruefte)
                If module_felder Is Nothing Then
                    module_felder = New List(Of IModulFeld)
                End If
                module_felder.Add(New StatischesModulfeldZweilagigesKlemmsystem(ungepruefte, r_dach.RoofElemente1, r_dach.DatenZeichnung))
                For Each pv As PVModul In ungepruefte
                    restliche.Remove(pv)
                Next
            Loop
            Return module_felder
        End Function

        ''' <summary>
        ''' Depth-first collection that follows a side's neighbours only when the module's flag for
        ''' that side is set. Neighbours are added before the recursive call, so the Contains checks
        ''' stop the recursion from revisiting modules. The same list instance is filled and
        ''' returned.
        ''' </summary>
        Protected Shared Function erzeugeZusammenhaengendesFeld(ByVal p_PVMdul As PVModul, ByVal p_ZusamemnHaengendeModule As List(Of PVModul)) As List(Of PVModul)

            'rekursiv alle nachbarn aufnehmen
            If Not p_ZusamemnHaengendeModule.Contains(p_PVMdul) Then p_ZusamemnHaengendeModule.Add(p_PVMdul)
            If p_PVMdul.LiegtLinkerNachbarExakInDerFlucht Then
                For Each nachbar As PVModul In p_PVMdul.LinkeNachbarn
                    If Not p_ZusamemnHaengendeModule.Contains(nachbar) Then
                        p_ZusamemnHaengendeModule.Add(nachbar)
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
            Return p_ZusamemnHaengendeModule

        End Function

        ''' <summary>
        ''' Portrait and landscape modules are grouped separately with their own gaps, so no field
        ''' mixes the two orientations.
        ''' </summary>
        Public Overloads Overrides Function erzeugeZusammenGefassteModulFelder(ByVal p_ListeModule As ICollection(Of PVModul), ByVal p_HochkantAbstandHorizontal_mm As Double, ByVal p_HochkantAbstandVertikal_mm As Double, ByVal p_QuerAbstandHorizontal_mm As Double, ByVal p_QuerAbstandVertikal_mm As Double, ByRef r_Dach As UserRoofComplete, ByVal p_EinrueckungMontageschieneProzent As Double) As ICollection(Of IModulFeld)

            Dim QuerModule As New List(Of PVModul)
            Dim HochkantMoudle As New List(Of PVModul)
            For Each pv As PVModul In p_ListeModule
                If pv.Hochkant Then
                    HochkantMoudle.Add(pv)
                Else
                    QuerModule.Add(pv)
                End If
            Next

            Dim Modulfelder As New List(Of IModulFeld)()
            ' Both calls resolve to the shared four-argument overload, which does the neighbour
            ' search and the grouping.
            Dim ModulfelderHoch As ICollection(Of IModulFeld) = StatischesModulfeldZweilagigesKlemmsystem.erzeugeZusammenGefassteModulFelder(HochkantMoudle, p_HochkantAbstandHorizontal_mm, p_HochkantAbstandVertikal_mm, r_Dach)
            If ModulfelderHoch IsNot Nothing Then Modulfelder.AddRange(ModulfelderHoch)
            Dim ModulfelderQuer As ICollection(Of IModulFeld) = erzeugeZusammenGefassteModulFelder(QuerModule, p_QuerAbstandHorizontal_mm, p_QuerAbstandVertikal_mm, r_Dach)
            If ModulfelderQuer IsNot Nothing Then Modulfelder.AddRange(ModulfelderQuer)
            Return Modulfelder

        End Function

        ''' <summary>
        ''' Decides whether the base rails run parallel to the structure members. A metal roof
        ''' fastened on its covering gives True only for portrait modules, whatever roof type is
        ''' set. Otherwise a rafter roof with portrait modules or a purlin roof with landscape
        ''' modules gives True, and all other combinations fall through to False, which means free
        ''' rail layout.
        ''' </summary>
        Public Shared Function GrundschieneParallelDachkonstruktion(ByVal DatenZeichnung As Global.PVscout.Dachzeichnung.DatenDachzeichnung, ByVal p_ModuleHochkantMontiert As Boolean) As Boolean

            If DatenZeichnung.HochsickenAnzeigen AndAlso DatenZeichnung.BaseGestellsystem.istBefestiungAufDachEindeckung Then ' Blechdach
                If p_ModuleHochkantMontiert Then
                    Return True
                Else
                    Return False
                End If

            ElseIf DatenZeichnung.DachKonstruktion = Galnelio.Typ.Dachkonstruktion.SPARRENDACH AndAlso p_ModuleHochkantMontiert Then
                Return True

            ElseIf DatenZeichnung.DachKonstruktion = Galnelio.Typ.Dachkonstruktion.PFETTENDACH AndAlso Not p_ModuleHochkantMontiert Then
                Return True

            End If

            Return False

        End Function


    End Class

End Namespace
