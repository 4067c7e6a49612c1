Imports Galnelio.Dachzeichnung
Imports Galnelio.Dachzeichnung.Controls
Imports Galnelio.Typ
Imports Renvotro.Berechnung
Imports Renvotro.Gestellsystem
Imports PVscout.Gestellsystem

Namespace Renvotro.Modulfeld

    ''' <summary>
    ''' A module field whose rails hold the panels with a single layer of clamps. It owns the rails
    ''' and the fastening points of its panels and supplies the clamp, fastener and holder counts
    ''' for the parts list.
    ''' </summary>
    Public Class KlemmsystemEinlagig
        Inherits StatischesModulfeld


#Region "Membervariablen"

        ''' <summary>
        ''' Liste der Schienen eines Modulfeldes
        ''' </summary>
        Private m_Schienen As List(Of Rail)

        ''' <summary>
        ''' Liste der Befestigungspunkte der Schienen
        ''' </summary>
        Private m_BefestigungsPunkte As List(Of RafterPoint)

#End Region

#Region "Konstruktor"

        Public Sub New()
            MyBase.New()
        End Sub

        ''' <summary>
        ''' Private, so fields of this type are only created by erzeugeZusammenGefassteModulFelder
        ''' below.
        ''' </summary>
        Private Sub New(ByVal p_Module As List(Of PVModul), ByVal p_Roofelemente As Galnelio.Dachzeichnung.RoofElemente, ByVal p_DatenZeichnung As PVscout.Dachzeichnung.DatenDachzeichnung)
            MyBase.New(p_Module, p_Roofelemente, p_DatenZeichnung)
        End Sub

#End Region

#Region "Properties"
        ''' <summary>
        ''' Liefert oder setzt die verwendeten Schienen eines Modulfeldes
        ''' </summary>
        ''' <value>Array von Schienen</value>
        ''' <returns>Liste von genutzten Schienen</returns>
        Public Property Schienen() As List(Of Rail)
            Get
                ' Nothing may be assigned through the setter. The next read creates an empty list,
                ' so the getter never returns Nothing.
                If (m_Schienen Is Nothing) Then
                    m_Schienen = New List(Of Rail)()
                End If
                Return m_Schienen
            End Get
            Set(ByVal value As List(Of Rail))
                m_Schienen = value
            End Set
        End Property

        ''' <summary>
        ''' Liefert die Liste von Befestigungspunkten für die Dachhaken
        ''' </summary>
        ''' <returns>Liste von Befestigungspunkten</returns>
        Public Property BefestigungsPunkte() As List(Of RafterPoint)
            Get
                If (Me.m_BefestigungsPunkte Is Nothing) Then
                    Me.m_BefestigungsPunkte = New List(Of RafterPoint)()
                End If
                Return Me.m_BefestigungsPunkte
            End Get
            Set(ByVal Value As List(Of RafterPoint))
                Me.m_BefestigungsPunkte = Value
            End Set
        End Property

        ''' <summary>
        ''' Liefert das aktuelle Gestellsystem der Dachzeichnung
        ''' </summary>
        Public ReadOnly Property Gestellsystem() As EinlagigesKlemmsystem
            Get
                ' DirectCast throws an InvalidCastException if the drawing holds a system of a
                ' different type.
                Return DirectCast(Me.DatenZeichnung.Gestellsystem, EinlagigesKlemmsystem)
            End Get
        End Property

        ''' <summary>
        ''' ruft die DK für das aktuelle Modulfeld ab, auf oder unter der Sicke
        ''' </summary>
        Private ReadOnly Property DachKonstruktionen() As List(Of Controls.Dachkonstruktion)
            Get

                ' Corrugations come first. When they are shown and the system fastens on the roof
                ' covering, the vertical corrugations are used whatever the roof type. Otherwise a
                ' rafter roof uses vertical structures and every other roof uses horizontal ones.
                If (DatenZeichnung.HochsickenAnzeigen = True AndAlso DatenZeichnung.BaseGestellsystem.istBefestiungAufDachEindeckung()) Then
                    Return Me.getVertikaleDk(Galnelio.Typ.Dachkonstruktion.BLECHDACH)

                ElseIf (Me.DatenZeichnung.DachKonstruktion Is Galnelio.Typ.Dachkonstruktion.SPARRENDACH) Then
                    Return Me.getVertikaleDk(Galnelio.Typ.Dachkonstruktion.SPARRENDACH)

                Else
                    Return Me.getHorizontaleDk()

                End If

            End Get
        End Property

        ''' <summary>
        ''' Liefert ob die Dachkonstruktion des akutellen Modulfeldes vertikal ausgerichtet ist
        ''' </summary>
        Private ReadOnly Property DachKonstruktionenAusrichtungVertikal() As Boolean
            Get

                ' This follows the same order of conditions as DachKonstruktionen, so the
                ' orientation always matches the list that property returns.
                If (Me.DatenZeichnung.HochsickenAnzeigen AndAlso Me.DatenZeichnung.BaseGestellsystem.istBefestiungAufDachEindeckung) Then
                    Return True
                End If

                If (Me.DatenZeichnung.DachKonstruktion Is Galnelio.Typ.Dachkonstruktion.SPARRENDACH) Then
                    Return True
                End If

                Return False
            End Get
        End Property


        ''' <summary>
        ''' Liefert die Menge der Befestigungspunkte der Module je Quadratmeter
        ''' </summary>
        Private ReadOnly Property HakenProQm() As Double
            Get
                Return Me.getHakenProQmTheoretisch()
            End Get
        End Property

        ''' <summary>
        ''' liefert den Abstand der Dachkonstruktionen
        ''' </summary>
        Private ReadOnly Property AbstandDK_cm() As Double
            Get
                ' The corrugation spacing is used only when the structures are vertical,
                ' corrugations are shown and the system fastens on the roof covering. In every
                ' other case the spacing of the roof structure applies.
                If (Me.DachKonstruktionenAusrichtungVertikal) Then
                    If (Me.DatenZeichnung.HochsickenAnzeigen AndAlso Me.DatenZeichnung.BaseGestellsystem.istBefestiungAufDachEindeckung) Then
                        Return CDbl(Me.DatenZeichnung.AbstandHochSicken_cm)
                    Else
                        Return CDbl(Me.DatenZeichnung.AbstandDachkonstruktion_cm)
                    End If
                Else
                    Return CDbl(Me.DatenZeichnung.AbstandDachkonstruktion_cm)
                End If
            End Get
        End Property

        ''' <summary>
        ''' Liefert die Breite der Dachkonstruktion
        ''' </summary>
        Private ReadOnly Property BreiteDK_cm() As Double
            Get
                If (Me.DachKonstruktionenAusrichtungVertikal) Then
                    If (Me.DatenZeichnung.HochsickenAnzeigen AndAlso Me.DatenZeichnung.BaseGestellsystem.istBefestiungAufDachEindeckung) Then
                        Return CDbl(Me.DatenZeichnung.BreiteHochSicke_cm)
                    Else
                        Return CDbl(Me.DatenZeichnung.BreiteDachkonstruktion_cm)
                    End If
                Else
                    Return CDbl(Me.DatenZeichnung.BreiteDachkonstruktion_cm)
                End If
            End Get
        End Property

        ''' <summary>
        ''' Liefert die Anzahl der zum Verlegen utilisierten Endklemmen
        ''' </summary>
        Public ReadOnly Property anzahlEndklemmen() As Integer
            Get
                ' Each rail gets one end clamp at each end. For example, 4 rails give 8 end
                ' clamps.
                Return (Me.Schienen.Count * 2)
            End Get
        End Property

        ''' <summary>
        ''' liefert die Anzahl der benötigten Mittelklemmen
        ''' </summary>
        Public ReadOnly Property anzahlMittelklemmen() As Integer
            Get
                Dim s_AnzahlMittelklemme As Integer = 0

                ' This is two clamps per module less one per rail. For example, 6 modules and 4
                ' rails give 8 end clamps and 12 − 4 = 8 middle clamps. anzahlEndklemmen is always
                ' even, so the division by 2 is exact.
                s_AnzahlMittelklemme = CInt(Me.PvModule.Count * 2 - Me.anzahlEndklemmen / 2)

                Return s_AnzahlMittelklemme
            End Get
        End Property

        ''' <summary>
        ''' Liefert Die Anzahl der zum Verlegen verwendeten Befestigungsmittel
        ''' </summary>
        Public ReadOnly Property anzahlBefestigungsmittel() As Integer
            Get
                ' Only selected points are counted. Unselected crossing points stay in the list.
                Return BefestigungsPunkte.FindAll(Function(bfp As RafterPoint) bfp.Selected).Count
            End Get
        End Property

        ''' <summary>
        ''' Liefert die Anzahl der benötigten Halter
        ''' </summary>
        Public ReadOnly Property anzahlModulhalter() As Integer
            Get
                Dim anzahl As Integer
                Dim istQuer As Boolean

                anzahl = 0
                ' A field without rails counts as crosswise.
                istQuer = True

                If (Me.Schienen.Count > 0) Then
                    ' Wenn im Feld Schienen vorhanden sind, bestimmt deren Ausrichtung die Verlegung
                    istQuer = Me.Schienen(0).istHorizontal
                End If

                ' Holders are counted only when module and rail orientation pair up: portrait with
                ' horizontal rails, or landscape with vertical rails. Each module without a lower
                ' neighbour needs one. Any other pairing gives 0.
                If (Me.ModulausrichtungHochkant = True AndAlso istQuer = True) Then
                    For Each modul As PVModul In Me.PvModule
                        If (Not modul.hatUnterenNachbar) Then
                            anzahl = anzahl + 1
                        End If
                    Next
                ElseIf (Me.ModulausrichtungHochkant = False AndAlso istQuer = False) Then
                    For Each modul As PVModul In Me.PvModule
                        If (Not modul.hatUnterenNachbar) Then
                            anzahl = anzahl + 1
                        End If
                    Next
                End If

                Return anzahl
            End Get
        End Property


        ''' <summary>
        ''' liefert eine Liste der Module die fehlerhafte sind
        ''' </summary>
        Public ReadOnly Property FehlerhafteModule() As List(Of Controls.PVModul)
            Get
                Dim liste As List(Of Controls.PVModul)
                Dim modul As Controls.PVModul

                liste = New List(Of Controls.PVModul)()

                For Each modul In Me.PvModule
                    If (modul.HasError = True) Then liste.Add(modul)
                Next

                Return liste
            End Get
        End Property

        ''' <summary>
        ''' Liefert das Basisgestellsystem der Dachzeichnung
        ''' </summary>
        Private ReadOnly Property BaseGestellsystem() As PVscout.BaseGestellsystem.Renvotro
            Get
                Return DirectCast(Me.DatenZeichnung.BaseGestellsystem, PVscout.BaseGestellsystem.Renvotro)
            End Get
        End Property

#End Region

#Region "Funktionen"

        ''' <summary>
        ''' Prüft die Module des Modulfeldes auf Fehler beim Verlängern der Schienen
        ''' </summary>
        Protected Overrides Sub fehlerhafteModuleAufVerlaengernPruefen()
            Dim dkVertikal As Boolean
            Dim ModuleTemp As List(Of PVModul)

            ' Solange im Modulfeld keine Schienen angelegt sind, wird die Routine nicht ausgeführt werden
            If (Me.Schienen.Count = 0) Then Exit Sub

            dkVertikal = Me.DachKonstruktionenAusrichtungVertikal
            ModuleTemp = Me.PvModule

            ' The end clamp distance is converted from m to cm, for example 0.02 m becomes 2 cm.
            ' The module list goes in as ModuleTemp and is assigned back to PvModule afterwards.
            GestellsystemFunktionen.fehlerhafteModuleAufVerlaengernPruefenEinlagig(ModuleTemp, Me.BefestigungsPunkte, _
                                                                                   Me.Schienen, Me.RoofElemente.GesamteDachkonstruktionAufDach,
                                                                                   Me.ModulausrichtungHochkant,
                                                                                   Me.DachKonstruktionenAusrichtungVertikal,
                                                                                   Me.DachKonstruktionen(0).ArtDerDachkonstruktion,
                                                                                   Me.Gestellsystem.SchienenbreiteEindimensional_m,
                                                                                   Me.RoofElemente,
                                                                                   Me.outofroof,
                                                                                   dkVertikal, CDbl(Me.Gestellsystem.EndklemmAbstand_m * 100))

            PvModule = ModuleTemp
        End Sub

        ''' <summary>
        ''' Liefert die erforderliche Anzahl an Haken pro Quadratmeter Modulfläche
        ''' </summary>
        ''' <returns>Dichte als decimal</returns>
        Protected Overrides Function getHakenProQmTheoretisch() As Double
            Dim hakenProQm As Double
            Dim neigung As Double
            Dim laenge_modul As Double
            Dim belastungswind As Double
            Dim belastungsschnee As Double

            neigung = Me.UserRoofComplete.DachNeigung_grad
            ' Module length is converted from mm to m, for example 1700 mm becomes 1.7 m.
            laenge_modul = CDbl(Me.UserRoofComplete.PVModul.Laenge_mm / 1000)

            If (Me.ModulausrichtungHochkant = False) Then
                'Für das Querformat ist die Breite des Moduls maßgebend
                laenge_modul = CDbl(Me.UserRoofComplete.PVModul.Breite_mm / 1000)
            End If

            belastungswind = CDbl(Me.Gestellsystem.Winddruck_kN_pro_m2)
            belastungsschnee = CDbl(Me.Gestellsystem.SchneelastAmBoden_kN_pro_m2)

            ' If there is no table, the density is 1 fastener per m².
            hakenProQm = 1
            If (Me.Gestellsystem.Befestigungsmittel.StatikWerteTabelle IsNot Nothing) Then
                'Ablesen der Haken aus der Hakentabelle
                hakenProQm = CDbl(Me.Gestellsystem.Befestigungsmittel.StatikWerteTabelle.getTabellenwert(CDec(neigung), CDec(laenge_modul), CDec(belastungswind), CDec(belastungsschnee)))
            End If

            ' The density is raised to at least 1 only for fasteners that are neither hooks nor
            ' stock screws. For example, a table value of 0.6 stays 0.6 for a hook but becomes 1
            ' for any other fastener.
            If (Not Me.Gestellsystem.Befestigungsmittel.istHaken) Then
                'Für Stockschrauben gibt es keine Begrenzung
                If (Not Me.Gestellsystem.Befestigungsmittel.istStockSchraube) Then
                    If (hakenProQm < 1) Then
                        ' es wird 1 angenommen, da somit mindestens für jedes Modul ein haken eingesetzt wird
                        Return 1
                    End If
                End If
            End If

            Return hakenProQm
        End Function

        ''' <summary>
        ''' Extends the rails at the edge of p_Modul in direction p_Richtung, together with all
        ''' modules sharing that edge. Fastening points and hooks are then rebuilt, and the overhang
        ''' is checked again.
        ''' </summary>
        Public Overrides Sub schienenVerlaengern(p_Modul As PVModul, p_Richtung As Richtung)
            Dim DkTemp As Controls.ModulField
            Dim BPunkte As List(Of RafterPoint)
            Dim Dks As List(Of Controls.Dachkonstruktion)
            Dim ModulFeldIndex As Integer
            Dim dkVertikal As Boolean

            'Liste der Module die alle mit dem übergebenen Modul verlängert werden sollen
            Dim ModuleVerlaengern As List(Of PVModul)
            ' Liste der Module mit gleicher Kante wie das übergebene Modul
            Dim ModuleVerlaengernTemp As List(Of PVModul)
            Dim ModuleProderm As List(Of PVModul)

            ModuleProderm = New List(Of PVModul)
            ModuleVerlaengernTemp = New List(Of PVModul)

            'Ermittlung der Module die alle mit dem übergebenen Modul verlängert werden sollen einschließlich dem übergebenen Modul.
            Me.RoofElemente.setListenMitModulenGleicherKanteVonRefModulAbhaengigRichtung(p_Modul, p_Richtung, ModuleVerlaengernTemp, ModuleProderm)

            ModuleVerlaengern = New List(Of PVModul)

            'Reduzierung der Liste um die Module, die nicht verlängert werden können
            For Each modulTemp As PVModul In ModuleVerlaengernTemp
                Dim modul As PVModul

                ' Modules are matched by ID. The instance from getModul is the one that is
                ' extended and whose error flag is reset.
                modul = Me.getModul(modulTemp.ID)

                If (Me.istModulRelevantZumVerlaengern(modul, p_Richtung)) Then
                    ModuleVerlaengern.Add(modul)
                End If
            Next

            dkVertikal = Me.DachKonstruktionenAusrichtungVertikal
            DkTemp = Nothing

            If (ModuleVerlaengern IsNot Nothing AndAlso ModuleVerlaengern.Count > 0) Then
                ModulFeldIndex = -1
                ' If the index does not address an entry, DkTemp stays Nothing and the correction
                ' below runs without it.
                ModulFeldIndex = Me.RoofElemente.getModulFeldID(ModuleVerlaengern(0).ID)
                Try
                    DkTemp = Me.RoofElemente.ListeModulFelder(ModulFeldIndex)
                Catch ex As Exception
                End Try
            End If

            If Me.DachKonstruktionen.Count = 0 Then Exit Sub
            GestellsystemFunktionen.UeberkragungKoriegierenEinlagig(ModuleVerlaengern, p_Richtung, Me.Schienen,
                                                                   Me.RoofElemente.GesamteDachkonstruktionAufDach,
                                                                   Me.ModulausrichtungHochkant,
                                                                   Me.DachKonstruktionenAusrichtungVertikal,
                                                                   Me.DachKonstruktionen(0).ArtDerDachkonstruktion,
                                                                   Me.Gestellsystem.SchienenbreiteEindimensional_m,
                                                                   dkVertikal,
                                                                   CDbl(Me.Gestellsystem.EndklemmAbstand_m * 100),
                                                                   DkTemp)

            ' Errors are cleared before kragArmPruefen runs at the end, so only that check can
            ' flag these modules again.
            For Each modul As PVModul In ModuleVerlaengern
                modul.HasError = False
            Next

            ' Dachkonstruktionen im Bereich des Modulfeldes ermitteln
            Dks = New List(Of Controls.Dachkonstruktion)
            For Each dk As Controls.Dachkonstruktion In Me.RoofElemente.GesamteDachkonstruktionAufDach
                ' Only structures of the same kind as the field's first structure are used.
                If (dk.ArtDerDachkonstruktion IsNot Me.DachKonstruktionen(0).ArtDerDachkonstruktion) Then Continue For

                If (Me.DachKonstruktionenAusrichtungVertikal) Then
                    ' The field's span is widened by one structure spacing on each side, with 1 cm
                    ' of slack. For example, a field from 2 m to 6 m with 80 cm spacing accepts
                    ' vertical structures with left ≥ 119 cm and right ≤ 681 cm.
                    If (CDbl(dk.left_cm + 1) >= Me.Links_m * 100 - Me.AbstandDK_cm AndAlso
                        Me.Rechts_m * 100 + Me.AbstandDK_cm >= CDbl(dk.right_cm - 1) AndAlso
                        dk.IstVertikal()) Then
                        Dks.Add(dk)
                    End If
                Else
                    If (CDbl(dk.top_cm(True) + 1) >= Me.Oben_m * 100 - Me.AbstandDK_cm AndAlso
                        Me.Unten_m * 100 + Me.AbstandDK_cm >= CDbl(dk.Bottom_cm(True) - 1) AndAlso
                        dk.istHorizontal()) Then
                        Dks.Add(dk)
                    End If
                End If
            Next

            ' neue Befestigungspunkte setzen
            Me.BefestigungsPunkte.Clear()
            ' The point list is rebuilt from scratch, so any earlier hook selection is lost. It
            ' goes through a local and is assigned back after the call.
            BPunkte = Me.BefestigungsPunkte
            GestellsystemFunktionen.setzeBefestigungspunkteDkKreuzungsPunkt(BPunkte, Me.Schienen, Dks, Me.RoofElemente,
                                                                           Me.DachKonstruktionenAusrichtungVertikal,
                                                                           CDbl(Me.DatenZeichnung.BreiteDachkonstruktion_cm))
            Me.BefestigungsPunkte = BPunkte

            'Neue Dachhaken positionieren
            DachhakenSelecktieren(Dks)

            ' This must run after the hooks are selected, because it takes the updated fastening
            ' points.
            Me.kragArmPruefen()
        End Sub


        ''' <summary>
        ''' Rebuilds rails and fastening points from nothing. Both lists are cleared before the
        ''' feasibility check, so a field that cannot be calculated ends with no rails and zero
        ''' counts.
        ''' </summary>
        Public Overrides Sub setzeGestellsystem()
            Dim dkVertikal As Boolean
            Dim SchienenTemp As List(Of Rail)
            Dim BefestigungsTemp As List(Of RafterPoint)

            dkVertikal = Me.DachKonstruktionenAusrichtungVertikal

            Me.Schienen.Clear()
            Me.BefestigungsPunkte.Clear()

            If (Not Me.BerechnungMoeglich(Me.Gestellsystem.Modul)) Then Exit Sub

            SchienenTemp = Me.Schienen
            ' The rails are computed into the field's own list and assigned back afterwards.
            GestellsystemFunktionen.setzeSchienenMontageSchiene( _
                    SchienenTemp, Me.ModulSpaltenVonLinks, Me.ModulReihenVonOben, _
                    Me.Gestellsystem.EndklemmAbstand_m, _
                    Me.Gestellsystem.SchienenbreiteEindimensional_m, Me.Skalierungsfaktor, _
                    Me.RoofElemente, _
                    dkVertikal,
                    Me.Gestellsystem.Toleranz_m,
                    Me.EinrueckungMontageschieneProzent)

            Me.Schienen = SchienenTemp

            ' The order matters: fastening points need the rails, hook selection needs the points,
            ' the overhang check needs the selected hooks, and the extension check comes last.
            If (Me.DachKonstruktionen.Count > 0) Then

                BefestigungsTemp = Me.BefestigungsPunkte
                GestellsystemFunktionen.setzeBefestigungspunkteDkKreuzungsPunkt(BefestigungsTemp, Me.Schienen, Me.DachKonstruktionen,
                                                                               Me.RoofElemente,
                                                                               Me.DachKonstruktionenAusrichtungVertikal,
                                                                               CDbl(Me.DatenZeichnung.BreiteDachkonstruktion_cm))
                Me.BefestigungsPunkte = BefestigungsTemp

                DachhakenSelecktieren(DachKonstruktionen)

                Me.kragArmPruefen()

                'fehlerhafte Module
                fehlerhafteModuleAufVerlaengernPruefen()
            Else
                ' ohne Dachkonstruktion sind alle Module fehlerhaft
                For Each modul As PVModul In Me.PvModule
                    modul.HasError = True
                Next
            End If

        End Sub


        ''' <summary>
        ''' Counts are added to the totals, not assigned. Each field must therefore be written only
        ''' once per parts list, or its parts are counted twice.
        ''' </summary>
        Public Overrides Sub setzeGestellsystemInRoofelemente(ByRef r_roofElemente As Galnelio.Dachzeichnung.RoofElemente, ByRef r_bedarfsListe As Galnelio.Dachzeichnung.BedarfsListe.BedarfsListe)

            r_roofElemente.ListeSchienen.AddRange(Me.Schienen)
            r_roofElemente.RafterPoints.AddRange(Me.BefestigungsPunkte)

            r_bedarfsListe.AnzahlEndklemmen_St += Me.anzahlEndklemmen
            r_bedarfsListe.AnzahlMittelklemmen_St += Me.anzahlMittelklemmen
            r_bedarfsListe.AnzahlBefestigungsmittel_St += Me.anzahlBefestigungsmittel
            r_bedarfsListe.AnzahlAufstaenderungsStuetzen_St += Me.anzahlModulhalter
        End Sub

        Public Overrides Sub setzeGestellsystemInModulfeld(p_schienen As List(Of Rail), p_bfm As List(Of RafterPoint))
            ' Appends to the existing lists rather than replacing them.
            Me.Schienen.AddRange(p_schienen)
            Me.BefestigungsPunkte.AddRange(p_bfm)
        End Sub

#End Region

        ''' <summary>
        ''' Wählt die Dachhaken aus den Befestigungspunkten aus
        ''' </summary>
        ''' <param name="p_Dks">Dachkonstruktionen des Modulfeldes</param>
        Private Sub DachhakenSelecktieren(ByVal p_Dks As List(Of Controls.Dachkonstruktion))
            ' The structure spacing and hook density are passed as Decimal. The maximum fastener
            ' spacing depends on whether the modules are in portrait.
            GestellsystemFunktionen.selectiereBefestigungspunkte(Me.BefestigungsPunkte, Me.Schienen, p_Dks, Me.RoofElemente,
                                                                 CDec(Me.AbstandDK_cm), CDec(Me.HakenProQm),
                                                                 Me.Gestellsystem.MaximalerBefestigungsMittelabstandErsteDimension_m(Me.ModulausrichtungHochkant),
                                                                 CDec(Me.GeneratorFlaeche_m2),
                                                                 CDec(Me.getBreiteRandbereichVertikal_m()),
                                                                 CDec(Me.getHoeheRandbereichHorizontal_m()),
                                                                 True, True, False)
        End Sub

        ''' <summary>
        ''' Prüft ob der Kragarm der Schienen des Modulfeldes zu lang ist und setzt gegebenenfalls die Fehler Eigenschaft
        ''' </summary>
        ''' <remarks>Funktion abhängig vom System</remarks>
        Private Sub kragArmPruefen()
            Dim hinten As Boolean

            ' hinten is False exactly for purlin roofs, except when corrugations are shown and the
            ' system fastens on the covering. Every other case keeps True.
            hinten = True

            If (Me.DatenZeichnung.HochsickenAnzeigen AndAlso
                Me.DatenZeichnung.DachKonstruktion Is Galnelio.Typ.Dachkonstruktion.PFETTENDACH AndAlso
                Not Me.DatenZeichnung.BaseGestellsystem.istBefestiungAufDachEindeckung) Then
                hinten = False
            ElseIf (Me.DatenZeichnung.DachKonstruktion Is Galnelio.Typ.Dachkonstruktion.PFETTENDACH AndAlso
                    Not Me.DatenZeichnung.HochsickenAnzeigen) Then
                hinten = False
            End If

            ' Overhang and end clamp distance are converted from m to mm, for example 0.3 m
            ' becomes 300 mm.
            Galnelio.Dachzeichnung.RoofElemente.UeberschrittenenKragarmPruefen(Me.Gestellsystem.KragarmEindimensional_m * 1000,
                                                                                   Me.Gestellsystem.EndklemmAbstand_m * 1000,
                                                                                   Me.PvModule, Me.Schienen,
                                                                                   Me.BefestigungsPunkte, Me.RoofElemente, hinten)
        End Sub

        ''' <summary>
        ''' Bilder Neue ModulFeld_Classen aus einer Anzahl von Modulen
        ''' </summary>
        ''' <param name="p_ListeModule">Module aus denen eine Liste von ModulFeld_Classen erstellt werden kann</param>
        ''' <param name="p_AbstandHorizontal_mm">Maximaler Abstand von Modulen, um noch verbundene Module zu sein in mm</param>
        ''' <param name="p_AbstandVertikal_mm">Maximaler Abstand von Modulen, um noch verbundene Module zu sein in mm</param>
        ''' <returns>ICollection von ModulFeld_Classen</returns>
        Private Overloads Shared Function erzeugeZusammenGefassteModulFelder( _
            ByVal p_ListeModule As ICollection(Of PVModul), ByVal p_AbstandHorizontal_mm As Double, _
            ByVal p_AbstandVertikal_mm As Double, ByRef r_dach As UserRoofComplete) As ICollection(Of IModulFeld)
            ' Toleranz, um die Module zusammen zu fassen. Bei einer genauen Abschätzung ergibt sich aufgrund der gerundeten Positionen zueinander ein Sprung
            ' Allzukleiner Abstand führt zu einem Sprung um das Mehrfache der Rundungsungenauigkeit. 1% sind da wohl auf der sicheren Seite
            Dim toleranz As Double = 0.01

            Dim ErgebnisListe As List(Of IModulFeld)
            Dim ModuleVorhanden As List(Of PVModul)
            ' Both limits are widened by 1%, for example a 20 mm gap becomes 20.2 mm. The
            ' parameters are ByVal, so the change stays local.
            p_AbstandHorizontal_mm *= (1 + toleranz)
            p_AbstandVertikal_mm *= (1 + toleranz)
            'Zusammenhangnachbarn bestimmen
            For Each modul As PVModul In p_ListeModule
                ' The neighbour lists of every module in the group are reset first, so links from
                ' an earlier grouping do not remain. Modules outside p_ListeModule are never
                ' linked.
                modul.LinkeNachbarn = New List(Of PVModul)
                modul.RechteNachbarn = New List(Of PVModul)
                modul.ObereNachbarn = New List(Of PVModul)
                modul.UntereNachbarn = New List(Of PVModul)
            Next
            ' Every ordered pair is compared. Links are set in both directions, and the Contains
            ' checks stop the second visit of a pair from adding duplicates.
            For Each modul As PVModul In p_ListeModule
                Dim x_links As Double = modul.PositionInMM.X
                Dim x_rechts As Double = modul.PositionInMM.X + modul.sizeInMM.Width
                Dim y_oben As Double = modul.PositionInMM.Y
                Dim y_unten As Double = modul.PositionInMM.Y + modul.sizeInMM.Height
                For Each ModulZwei As PVModul In p_ListeModule
                    Dim x1_links As Double
                    Dim x1_rechts As Double
                    Dim y1_oben As Double
                    Dim y1_unten As Double
                    If modul Is ModulZwei Then
                        Continue For
                    End If
                    x1_links = ModulZwei.PositionInMM.X
                    x1_rechts = ModulZwei.PositionInMM.X + ModulZwei.sizeInMM.Width
                    y1_oben = ModulZwei.PositionInMM.Y
                    y1_unten = ModulZwei.PositionInMM.Y + ModulZwei.sizeInMM.Height
                    'linke nachbarn
                    If x1_rechts + p_AbstandHorizontal_mm >= x_links AndAlso x1_rechts < x_links Then
                        If (y1_oben >= y_oben AndAlso y1_oben <= y_unten) OrElse (y1_unten >= y_oben AndAlso y1_unten <= y_unten) Then
                            If Not modul.LinkeNachbarn.Contains(ModulZwei) Then
                                modul.LinkeNachbarn.Add(ModulZwei)
                            End If
                            If Not ModulZwei.RechteNachbarn.Contains(modul) Then
                                ModulZwei.RechteNachbarn.Add(modul)
                            End If
                        End If
                    End If
                    'rechte nachbarn
                    If x1_links - p_AbstandHorizontal_mm <= x_rechts AndAlso x1_links > x_rechts Then
                        If (y1_oben >= y_oben AndAlso y1_oben <= y_unten) OrElse (y1_unten >= y_oben AndAlso y1_unten <= y_unten) Then
                            If Not modul.RechteNachbarn.Contains(ModulZwei) Then
                                modul.RechteNachbarn.Add(ModulZwei)
                            End If
                            If Not ModulZwei.LinkeNachbarn.Contains(modul) Then
                                ModulZwei.LinkeNachbarn.Add(modul)
                            End If
                        End If
                    End If
                    'obere nachbarn
                    If y1_unten + p_AbstandVertikal_mm >= y_oben AndAlso y1_unten < y_oben Then
                        If (x1_links >= x_links AndAlso x1_links <= x_rechts) OrElse (x1_rechts >= x_links AndAlso x1_rechts <= x_rechts) Then
                            If Not modul.ObereNachbarn.Contains(ModulZwei) Then
                                modul.ObereNachbarn.Add(ModulZwei)
                            End If
                            If Not ModulZwei.UntereNachbarn.Contains(modul) Then
                                ModulZwei.UntereNachbarn.Add(modul)
                            End If
                        End If
                    End If
                    'untere nachbarn
                    If y1_oben - p_AbstandVertikal_mm <= y_unten AndAlso y1_oben >= y_unten Then
                        If (x1_links >= x_links AndAlso x1_links <= x_rechts) OrElse (x1_rechts >= x_links AndAlso x1_rechts <= x_rechts) Then
                            If Not modul.UntereNachbarn.Contains(ModulZwei) Then
                                modul.UntereNachbarn.Add(ModulZwei)
                            End If
                            If Not ModulZwei.ObereNachbarn.Contains(modul) Then
                                ModulZwei.ObereNachbarn.Add(modul)
                            End If
                        End If
                    End If
                Next
            Next
            'Module in Felder stecken
            ModuleVorhanden = New List(Of PVModul)
            ModuleVorhanden.AddRange(p_ListeModule)
            ErgebnisListe = Nothing
            ' Each pass takes the first remaining module, collects everything connected to it into
            ' one field and removes those modules. An empty input leaves ErgebnisListe as Nothing,
            ' which the callers check for.
            While ModuleVorhanden.Count > 0
                Dim ModulFeld As List(Of PVModul)
                ModulFeld = New List(Of PVModul)
                ModulFeld = PVscout.Gestellsystem.StatischesModulfeld.erzeugeZusammenhaengendesFeld(ModuleVorhanden(0), ModulFeld)
                If ErgebnisListe Is Nothing Then
                    ErgebnisListe = New List(Of IModulFeld)
                End If
                ' Every field gets the same roof elements and drawing data from r_dach.
                ErgebnisListe.Add(New KlemmsystemEinlagig(ModulFeld, r_dach.RoofElemente1, r_dach.DatenZeichnung))
                For Each Modul As PVModul In ModulFeld
                    ModuleVorhanden.Remove(Modul)
                Next
            End While
            Return ErgebnisListe
        End Function


        ''' <summary>
        ''' Bilden Neue ModulFeld_Classen, eine aus hochkant verlegten Modulen und eine zweite
        ''' aus quer verlegten Modulen
        ''' </summary>
        ''' <param name="p_ListeModule">Module aus denen eine Liste von ModulFeld_Classen erstellt werden kann</param>
        ''' <param name="p_HochkantAbstandHorizontal_mm">Maximaler Abstand von Modulen, um noch verbundene Module zu sein in Hochkant in mm</param>
        ''' <param name="p_HochkantAbstandVertikal_mm">Maximaler Abstand von Modulen, um noch verbundene Module zu sein in Hochkant in mm</param>
        ''' <param name="p_QuerAbstandHorizontal_mm">Maximaler Abstand von Modulen, um noch verbundene Module zu sein in Quer in mm</param> 
        ''' <param name="p_QuerAbstandVertikal_mm">Maximaler Abstand von Modulen, um noch verbundene Module zu sein in Quer in mm</param>
        ''' <returns>ICollection von ModulFeld_Classen</returns>
        Public Overrides Function erzeugeZusammenGefassteModulFelder( _
        ByVal p_ListeModule As ICollection(Of PVModul), p_HochkantAbstandHorizontal_mm As Double, _
            p_HochkantAbstandVertikal_mm As Double, _
            p_QuerAbstandHorizontal_mm As Double, p_QuerAbstandVertikal_mm As Double, _
            ByRef r_Dach As UserRoofComplete, p_EinrueckungMontageschieneProzent As Double) As ICollection(Of IModulFeld)


            Dim ergebnisListe As List(Of Controls.PVModul)
            Dim ModuleHochkant As List(Of Controls.PVModul)
            ergebnisListe = New List(Of Controls.PVModul)()
            ModuleHochkant = New List(Of Controls.PVModul)()
            Dim gesamteListeModulfeld As List(Of IModulFeld)
            Dim modulFeld As ICollection(Of IModulFeld)
            Dim modulFeldQuer As ICollection(Of IModulFeld)
            ' Portrait and landscape modules are grouped separately, each with its own gap limits,
            ' so one field never mixes orientations.
            For Each modul As PVModul In p_ListeModule
                ' Auflisten aller Module deren Ausrichtung hochkant ist
                If modul.Hochkant = True Then
                    ModuleHochkant.Add(modul)
                Else
                    ergebnisListe.Add(modul)
                End If
            Next
            gesamteListeModulfeld = New List(Of IModulFeld)()
            ' Modulfelder der hochkant verlegten Module in die gesammelte Liste übernehmen
            modulFeld = erzeugeZusammenGefassteModulFelder(ModuleHochkant, p_HochkantAbstandHorizontal_mm, p_HochkantAbstandVertikal_mm, r_Dach)
            If modulFeld IsNot Nothing Then gesamteListeModulfeld.AddRange(modulFeld)

            ' Modulfelder der quer verlegten Module in die gesammelte Liste übernehmen
            modulFeldQuer = erzeugeZusammenGefassteModulFelder(ergebnisListe, p_QuerAbstandHorizontal_mm, p_QuerAbstandVertikal_mm, r_Dach)
            If modulFeldQuer IsNot Nothing Then gesamteListeModulfeld.AddRange(modulFeldQuer)
            Return gesamteListeModulfeld
        End Function

    End Class


End Namespace
