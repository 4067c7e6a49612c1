' Models one module field of a single-layer clamp mounting system: it groups PV modules into
' connected fields, lays mounting rails over each field, places fastening points where rails cross
' the roof structures, and counts clamps, fasteners and module holders for the bill of materials.
' The shared grouping function links neighbouring modules by position and creates one instance per
' connected group. On each instance, setzeGestellsystem rebuilds rails and points in a fixed
' order: rails, crossing points, zigzag hook selection, cantilever check, extension check.
' schienenVerlaengern redoes the point part after a rail is extended, and
' setzeGestellsystemInRoofelemente hands the result to the roof and the demand list.
Imports Galnelio
Namespace MiveTro.Modulfeld
    Public Class KlemmsystemEinlagig
        Inherits PVscout.Gestellsystem.StatischesModulfeld

        ''' <summary>
        ''' Created lazily on first read, so the getter never returns Nothing. Setting Nothing only
        ''' makes the next read start from a fresh empty list.
        ''' </summary>
        Private m_Schienen As List(Of Dachzeichnung.Controls.Rail) = Nothing
        Public Property Schienen() As List(Of Dachzeichnung.Controls.Rail)
            Get
                If m_Schienen Is Nothing Then m_Schienen = New List(Of Dachzeichnung.Controls.Rail)
                Return m_Schienen
            End Get
            Set(ByVal value As List(Of Dachzeichnung.Controls.Rail))
                m_Schienen = value
            End Set
        End Property

        ''' <summary>
        ''' Same lazy rule as the rail list. The setup methods clear this list, let a helper fill
        ''' the same object, and then assign it back, so the reference held here stays unchanged.
        ''' </summary>
        Private m_BefestigungsPunkte As List(Of Dachzeichnung.Controls.RafterPoint) = Nothing
        Public Property BefestigungsPunkte() As List(Of Dachzeichnung.Controls.RafterPoint)
            Get
                If m_BefestigungsPunkte Is Nothing Then Me.m_BefestigungsPunkte = New List(Of Dachzeichnung.Controls.RafterPoint)
                Return m_BefestigungsPunkte
            End Get
            Set(ByVal value As List(Of Dachzeichnung.Controls.RafterPoint))
                m_BefestigungsPunkte = value
            End Set
        End Property

        ''' <summary>
        ''' The drawing's mounting system must be this single-layer clamp type, or the DirectCast
        ''' throws. Rail width, end clamp spacing, cantilever length and the every-Xth-structure
        ''' value used below all come from it.
        ''' </summary>
        Public ReadOnly Property Gestellsystem() As PVscout.Gestellsystem.MiveTro.EinlagigesKlemmsystem
            Get
                Return DirectCast(Me.DatenZeichnung.Gestellsystem, PVscout.Gestellsystem.MiveTro.EinlagigesKlemmsystem)
            End Get
        End Property

        ''' <summary>
        ''' Picks the roof structures that carry fastening points. Seams come first when they are
        ''' shown and fastening is on the roof covering, then rafters on a rafter roof, and
        ''' horizontal structures otherwise. The branches must stay in step with
        ''' DachKonstruktionenAusrichtungVertikal, which returns True for exactly the first two
        ''' cases.
        ''' </summary>
        Private ReadOnly Property DachKonstruktionen() As List(Of Dachzeichnung.Controls.Dachkonstruktion)
            Get
                If Me.DatenZeichnung.HochsickenAnzeigen AndAlso Me.DatenZeichnung.BaseGestellsystem.istBefestiungAufDachEindeckung Then '16.06.10 :Dachkonstruktionen bei Prüfung der Ziellinie beachten:
                    Return getVertikaleDk(Galnelio.Typ.Dachkonstruktion.BLECHDACH)
                Else
                    If Me.DatenZeichnung.DachKonstruktion = Galnelio.Typ.Dachkonstruktion.SPARRENDACH Then
                        Return getVertikaleDk(Galnelio.Typ.Dachkonstruktion.SPARRENDACH)
                    Else
                        Return getHorizontaleDk()
                    End If
                End If
            End Get
        End Property

        ''' <summary>
        ''' The setup methods also pass this value as their horizontal-rail flag: vertical
        ''' structures are crossed by horizontal rails.
        ''' </summary>
        Private ReadOnly Property DachKonstruktionenAusrichtungVertikal() As Boolean
            Get
                If Me.DatenZeichnung.HochsickenAnzeigen AndAlso Me.DatenZeichnung.BaseGestellsystem.istBefestiungAufDachEindeckung Then
                    Return True
                ElseIf Me.DatenZeichnung.DachKonstruktion = Galnelio.Typ.Dachkonstruktion.SPARRENDACH Then
                    Return True
                End If
                Return False
            End Get
        End Property

        ''' <summary>
        ''' Delegates to the overridable theoretical value, which this class fixes at 1.
        ''' </summary>
        Private ReadOnly Property HakenProQm() As Double
            Get
                Return Me.getHakenProQmTheoretisch()
            End Get
        End Property

        ''' <summary>
        ''' Used by schienenVerlaengern as the margin added around the field's edges when it
        ''' collects the structures the rails can reach.
        ''' </summary>
        Private ReadOnly Property AbstandDK_cm() As Double
            Get
                ' With shown seams and fastening on the roof covering, seam spacing replaces the
                ' structure spacing only for vertical structures.
                If Me.DachKonstruktionenAusrichtungVertikal Then
                    If Me.DatenZeichnung.HochsickenAnzeigen AndAlso Me.DatenZeichnung.BaseGestellsystem.istBefestiungAufDachEindeckung Then '14.08.10 :PV-Lizenz nach Dachhaken unterstützen:
                        Return Me.DatenZeichnung.AbstandHochSicken_cm
                    Else
                        Return Me.DatenZeichnung.AbstandDachkonstruktion_cm
                    End If
                Else
                    Return Me.DatenZeichnung.AbstandDachkonstruktion_cm
                End If
            End Get
        End Property

        Private ReadOnly Property BreiteDK_cm() As Double
            Get
                ' With shown seams and fastening on the roof covering, seam width replaces the
                ' structure width only for vertical structures.
                If Me.DachKonstruktionenAusrichtungVertikal Then
                    If Me.DatenZeichnung.HochsickenAnzeigen AndAlso Me.DatenZeichnung.BaseGestellsystem.istBefestiungAufDachEindeckung Then '14.08.10 :PV-Lizenz nach Dachhaken unterstützen:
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
        ''' One end clamp at each end of every rail, so 3 rails give 6. No rails gives 0.
        ''' </summary>
        Public ReadOnly Property anzahlEndklemmen() As Integer
            Get
                Return Me.Schienen.Count * 2
            End Get
        End Property

        Public ReadOnly Property anzahlMittelklemmen() As Integer
            Get
                Dim l_AnzahlMittelklemmen As Integer = 0
                If Me.DachKonstruktionenAusrichtungVertikal Then
                    For Each l_reihen As List(Of Dachzeichnung.Controls.ModulReihe) In Me.ModulReihenVonOben.Values
                        For Each l_modulreihe As Dachzeichnung.Controls.ModulReihe In l_reihen
                            ' Each joint between two adjacent modules takes two middle clamps, one
                            ' per rail. A row of 5 modules gives 4 joints, which is 8 clamps.
                            ' Counted along the rails: along rows when they run horizontally (on
                            ' vertical roof members), else along columns.
                            l_AnzahlMittelklemmen += (l_modulreihe.ModuleDerReihe.Count - 1) * 2
                        Next
                    Next
                Else
                    ' Landscape case: rails run vertically, so joints are counted down each
                    ' column. A column of 3 modules gives 2 joints, which is 4 clamps.
                    For Each l_spalten As List(Of Dachzeichnung.Controls.ModulSpalte) In Me.ModulSpaltenVonLinks.Values
                        For Each l_modulspalte As Dachzeichnung.Controls.ModulSpalte In l_spalten
                            l_AnzahlMittelklemmen += (l_modulspalte.PVModule.Count - 1) * 2
                        Next
                    Next
                End If

                Return l_AnzahlMittelklemmen
            End Get
        End Property

        ''' <summary>
        ''' A fastening point is made at every rail and structure crossing, but only the points
        ''' marked Selected by the zigzag hook selection are counted.
        ''' </summary>
        Public ReadOnly Property anzahlBefestigungsmittel() As Integer
            Get
                Return BefestigungsPunkte.FindAll(Function(bfp As Dachzeichnung.Controls.RafterPoint) bfp.Selected).Count
            End Get
        End Property

        ''' <summary>
        ''' Holders are counted only when the rails run along the module's long side, that is
        ''' portrait modules on horizontal rails or landscape modules on vertical rails. Otherwise
        ''' the result is 0. Each module whose hatUnterenNachbar is False adds one, so a portrait
        ''' field of 2 rows of 4 modules on horizontal rails gives 4.
        ''' </summary>
        Public ReadOnly Property anzahlModulhalter() As Integer
            Get
                Dim l_anzahlModulhalter As Integer = 0
                Dim l_horizontal As Boolean = True

                If Me.Schienen.Count > 0 Then 'wenn nur eine Fläche kann es auch nur eine Schiene geben ..
                    ' The first rail's orientation stands for the whole field. With no rails the
                    ' default of horizontal is kept.
                    l_horizontal = Me.Schienen(0).istHorizontal
                End If
                If Me.ModulausrichtungHochkant Then
                    If l_horizontal Then
                        For Each l_modul As Dachzeichnung.Controls.PVModul In Me.PvModule
                            If Not l_modul.hatUnterenNachbar Then l_anzahlModulhalter += 1
                        Next
                    End If
                Else
                    If Not l_horizontal Then
                        For Each l_modul As Dachzeichnung.Controls.PVModul In Me.PvModule
                            If Not l_modul.hatUnterenNachbar Then l_anzahlModulhalter += 1
                        Next
                    End If
                End If

                Return l_anzahlModulhalter
            End Get
        End Property

        ''' <summary>
        ''' Builds a new list on each read, so adding to or removing from the result does not change
        ''' PvModule.
        ''' </summary>
        Public ReadOnly Property FehlerhafteModule() As List(Of Dachzeichnung.Controls.PVModul)
            Get
                Dim l_ergebnis As New List(Of Dachzeichnung.Controls.PVModul)
                For Each l_Modul As Dachzeichnung.Controls.PVModul In Me.PvModule
                    If l_Modul.HasError Then l_ergebnis.Add(l_Modul)
                Next
                Return l_ergebnis
            End Get
        End Property

        Private ReadOnly Property BaseGestellsystem() As PVscout.BaseGestellsystem.MiveTro
            Get
                ' Throws if the drawing's base mounting system is of another type.
                Return DirectCast(Me.DatenZeichnung.BaseGestellsystem, PVscout.BaseGestellsystem.MiveTro)
            End Get
        End Property

        Public Sub New()
            MyBase.New()
        End Sub

        ''' <summary>
        ''' Called only by the shared grouping function, which creates one instance per connected
        ''' group of modules.
        ''' </summary>
        Private Sub New(ByVal p_Module As List(Of Dachzeichnung.Controls.PVModul), ByVal p_Roofelemente As Dachzeichnung.RoofElemente, ByVal p_DatenZeichnung As PVscout.Dachzeichnung.DatenDachzeichnung)
            MyBase.New(p_Module, p_Roofelemente, p_DatenZeichnung)
        End Sub

        Private Sub DachhakenSelecktieren(ByVal p_Dks As List(Of Dachzeichnung.Controls.Dachkonstruktion))
            ' The structures passed here must be the ones the points were just placed on, because
            ' jedeXteDk counts through this list.
            GestellsystemFunktionen.selectiereBfpZickZack(Me.BefestigungsPunkte, Me.Schienen, p_Dks, Me.Gestellsystem.jedeXteDk)
        End Sub

        ''' <summary>
        ''' Checks rail overhang past the last fastening point. Overhang is ignored on purlin roofs
        ''' unless seams are shown and fastening is on the roof covering. Every other roof type is
        ''' checked.
        ''' </summary>
        Private Sub kragArmPruefen()
            Dim l_KragarmBeachten As Boolean = True
            If Me.DatenZeichnung.HochsickenAnzeigen AndAlso Me.DatenZeichnung.DachKonstruktion = Galnelio.Typ.Dachkonstruktion.PFETTENDACH AndAlso Not Me.DatenZeichnung.BaseGestellsystem.istBefestiungAufDachEindeckung Then
                l_KragarmBeachten = False
            ElseIf Me.DatenZeichnung.DachKonstruktion = Galnelio.Typ.Dachkonstruktion.PFETTENDACH AndAlso Not Me.DatenZeichnung.HochsickenAnzeigen Then
                l_KragarmBeachten = False
            End If

            Dim l_KragarmFesteStuetzeMessen, l_KragarmStaenderwerkMessen As Decimal
            ' Both limits go from metres to millimetres: a cantilever of 0.3 m becomes 300 and an
            ' end clamp spacing of 0.02 m becomes 20. The second limit comes from the end clamp
            ' spacing.
            l_KragarmFesteStuetzeMessen = Me.Gestellsystem.KragarmEindimensional_m * 1000
            l_KragarmStaenderwerkMessen = Me.Gestellsystem.EndklemmAbstand_m * 1000
            Dachzeichnung.RoofElemente.UeberschrittenenKragarmPruefen(l_KragarmFesteStuetzeMessen, l_KragarmStaenderwerkMessen, Me.PvModule, Me.Schienen, Me.BefestigungsPunkte, DirectCast(Me.RoofElemente, Dachzeichnung.RoofElemente), l_KragarmBeachten) 'Kragarm im Einlagigen Modulfeld ist Endkl.-Abstand 11.04.11
        End Sub

        ''' <summary>
        ''' Links every module to its four-side neighbours by comparing each pair, then splits the
        ''' modules into connected groups. Returns Nothing, not an empty collection, when no modules
        ''' are passed, and the public overload checks for that.
        ''' </summary>
        Private Overloads Shared Function erzeugeZusammenGefassteModulFelder(ByVal p_ListeModule As ICollection(Of Dachzeichnung.Controls.PVModul), ByVal p_AbstandHorizontal_mm As Double, _
        ByVal p_AbstandVertikal_mm As Double, ByRef r_dach As Dachzeichnung.UserRoofComplete) As ICollection(Of IModulFeld)
            'Suche nach benachbarten Modulen ..
            Dim l_Toleranz As Double = 1 / 100
            ' The allowed gaps get 1% slack, so a gap of 20 mm accepts neighbours up to 20.2 mm
            ' away.
            p_AbstandHorizontal_mm *= 1 + l_Toleranz
            p_AbstandVertikal_mm *= 1 + l_Toleranz

            ' Neighbour lists are replaced for every module before the scan, so results from an
            ' earlier grouping call do not add up.
            For Each l_modul As Dachzeichnung.Controls.PVModul In p_ListeModule
                l_modul.LinkeNachbarn = New List(Of Dachzeichnung.Controls.PVModul)
                l_modul.RechteNachbarn = New List(Of Dachzeichnung.Controls.PVModul)
                l_modul.ObereNachbarn = New List(Of Dachzeichnung.Controls.PVModul)
                l_modul.UntereNachbarn = New List(Of Dachzeichnung.Controls.PVModul)
            Next

            Dim l_minX, l_maxX, l_minY, l_maxY As Double
            Dim l_minXAndereSeite, l_maxXAndereSeite, l_minYAndereSeite, l_maxYAndereSeite As Double
            ' Y grows downward here: an upper neighbour ends above this module's minimum Y.
            For Each l_modul As Dachzeichnung.Controls.PVModul In p_ListeModule
                l_minX = l_modul.PositionInMM.X
                l_maxX = l_modul.PositionInMM.X + l_modul.sizeInMM.Width
                l_minY = l_modul.PositionInMM.Y
                l_maxY = l_modul.PositionInMM.Y + l_modul.sizeInMM.Height

                For Each l_modul_A As Dachzeichnung.Controls.PVModul In p_ListeModule
                    ' Jumping to the loop end skips comparing a module with itself, the same as
                    ' Continue For.
                    If l_modul Is l_modul_A Then GoTo L03 '20.04.10 :System.Drawing.Rectangle.Intersects() behebt Problem der Überprüfung gleicher Module nicht.

                    l_minXAndereSeite = l_modul_A.PositionInMM.X
                    l_maxXAndereSeite = l_modul_A.PositionInMM.X + l_modul_A.sizeInMM.Width
                    l_minYAndereSeite = l_modul_A.PositionInMM.Y
                    l_maxYAndereSeite = l_modul_A.PositionInMM.Y + l_modul_A.sizeInMM.Height

                    '16.06.09 :Verfahren zur Auffindung existierender Nachbarn entbuggt ..
                    '                Linke Nachbarn ..
                    If l_maxXAndereSeite + p_AbstandHorizontal_mm >= l_minX AndAlso l_maxXAndereSeite < l_minX Then
                        ' The overlap test only asks whether one of the other module's edges lies
                        ' inside this module's span. It is one-sided, so a taller neighbour fully
                        ' covering this span fails from this side. Because every hit is also
                        ' written into the other module's opposite list, the pair is still linked
                        ' when the scan reaches the taller module.
                        If ((l_minYAndereSeite >= l_minY) AndAlso (l_minYAndereSeite <= l_maxY)) OrElse ((l_maxYAndereSeite >= l_minY) AndAlso (l_maxYAndereSeite <= l_maxY)) Then
                            If Not l_modul.LinkeNachbarn.Contains(l_modul_A) Then l_modul.LinkeNachbarn.Add(l_modul_A)
                            If Not l_modul_A.RechteNachbarn.Contains(l_modul) Then l_modul_A.RechteNachbarn.Add(l_modul)
                        End If
                    End If

                    '                Rechte Nachbarn ..
                    If l_minXAndereSeite - p_AbstandHorizontal_mm <= l_maxX AndAlso l_minXAndereSeite > l_maxX Then
                        If ((l_minYAndereSeite >= l_minY) AndAlso (l_minYAndereSeite <= l_maxY)) OrElse ((l_maxYAndereSeite >= l_minY) AndAlso (l_maxYAndereSeite <= l_maxY)) Then
                            If Not l_modul.RechteNachbarn.Contains(l_modul_A) Then l_modul.RechteNachbarn.Add(l_modul_A)
                            If Not l_modul_A.LinkeNachbarn.Contains(l_modul) Then l_modul_A.LinkeNachbarn.Add(l_modul)
                        End If
                    End If

                    '                Obere Nachbarn ..
                    If l_maxYAndereSeite + p_AbstandVertikal_mm >= l_minY AndAlso l_maxYAndereSeite < l_minY Then
                        If ((l_minXAndereSeite >= l_minX) AndAlso (l_minXAndereSeite <= l_maxX)) OrElse ((l_maxXAndereSeite >= l_minX) AndAlso (l_maxXAndereSeite <= l_maxX)) Then
                            If Not l_modul.ObereNachbarn.Contains(l_modul_A) Then l_modul.ObereNachbarn.Add(l_modul_A)
                            If Not l_modul_A.UntereNachbarn.Contains(l_modul) Then l_modul_A.UntereNachbarn.Add(l_modul)
                        End If
                    End If

                    '                Untere Nachbarn ..
                    If l_minYAndereSeite - p_AbstandVertikal_mm <= l_maxY AndAlso l_minYAndereSeite >= l_maxY Then
                        If ((l_minXAndereSeite >= l_minX) AndAlso (l_minXAndereSeite <= l_maxX)) OrElse ((l_maxXAndereSeite >= l_minX) AndAlso (l_maxXAndereSeite <= l_maxX)) Then
                            If Not l_modul.UntereNachbarn.Contains(l_modul_A) Then l_modul.UntereNachbarn.Add(l_modul_A)
                            If Not l_modul_A.ObereNachbarn.Contains(l_modul) Then l_modul_A.ObereNachbarn.Add(l_modul)
                        End If
                    End If
L03:            Next
            Next

            'erzeugeZusammenhaengendesFeld ..
            Dim l_listeMoveableModule As New List(Of Dachzeichnung.Controls.PVModul)(p_ListeModule)
            Dim l_ergebnis As List(Of IModulFeld) = Nothing
            Dim l_LFDModulliste As List(Of Dachzeichnung.Controls.PVModul)
            While l_listeMoveableModule.Count > 0
                l_LFDModulliste = New List(Of Dachzeichnung.Controls.PVModul)
                l_LFDModulliste = PVscout.Gestellsystem.StatischesModulfeld.erzeugeZusammenhaengendesFeld(l_listeMoveableModule(0), l_LFDModulliste)
                If l_ergebnis Is Nothing Then l_ergebnis = New List(Of IModulFeld)
                ' Each new field shares the roof's element collection and drawing data.
                l_ergebnis.Add(New KlemmsystemEinlagig(l_LFDModulliste, r_dach.RoofElemente1, DirectCast(r_dach.DatenZeichnung, PVscout.Dachzeichnung.DatenDachzeichnung)))
                For Each l_Modul As Dachzeichnung.Controls.PVModul In l_LFDModulliste
                    l_listeMoveableModule.Remove(l_Modul)
                Next
            End While

            Return l_ergebnis
        End Function

        ''' <summary>
        ''' Portrait and landscape modules are grouped separately, each with its own gap limits, so
        ''' one field never mixes orientations. Portrait fields come first in the result.
        ''' </summary>
        Public Overrides Function erzeugeZusammenGefassteModulFelder(ByVal p_ListeModule As ICollection(Of Dachzeichnung.Controls.PVModul), ByVal p_HochkantAbstandHorizontal_mm As Double, _
                ByVal p_HochkantAbstandVertikal_mm As Double, ByVal p_QuerAbstandHorizontal_mm As Double, ByVal p_QuerAbstandVertikal_mm As Double, ByRef r_Dach As Dachzeichnung.UserRoofComplete, ByVal p_EinrueckungMontageschieneProzent As Double _
              ) As ICollection(Of IModulFeld)
            'Trennung der Module: VertikalModule ; HorizontalModule ..
            Dim listeModuleHorizontal As New List(Of Dachzeichnung.Controls.PVModul)
            Dim listeModuleVertikal As New List(Of Dachzeichnung.Controls.PVModul)

            For Each L1_Modul As Dachzeichnung.Controls.PVModul In p_ListeModule
                If L1_Modul.Hochkant Then
                    listeModuleVertikal.Add(L1_Modul)
                Else
                    listeModuleHorizontal.Add(L1_Modul)
                End If
            Next

            Dim l_mergedList As New List(Of IModulFeld)

            Dim l_listeModulfelderVertikal As ICollection(Of IModulFeld) = erzeugeZusammenGefassteModulFelder(listeModuleVertikal, p_HochkantAbstandHorizontal_mm, p_HochkantAbstandVertikal_mm, r_Dach)
            If Not l_listeModulfelderVertikal Is Nothing Then l_mergedList.AddRange(l_listeModulfelderVertikal)
            Dim l_listeModulfelderHorizontal As ICollection(Of IModulFeld) = erzeugeZusammenGefassteModulFelder(listeModuleHorizontal, p_QuerAbstandHorizontal_mm, p_QuerAbstandVertikal_mm, r_Dach)
            If Not l_listeModulfelderHorizontal Is Nothing Then l_mergedList.AddRange(l_listeModulfelderHorizontal)

            Return l_mergedList
        End Function

        ''' <summary>
        ''' Without rails there is nothing to check. The first entry of DachKonstruktionen is read,
        ''' so at least one structure must exist; setzeGestellsystem calls this only in that case.
        ''' The end clamp spacing goes on in metres here, while schienenVerlaengern passes it to its
        ''' helper multiplied by 100.
        ''' </summary>
        Protected Overrides Sub fehlerhafteModuleAufVerlaengernPruefen()
            If Me.Schienen.Count = 0 Then
                Exit Sub
            End If

            Dim l_horizontal As Boolean = Me.DachKonstruktionenAusrichtungVertikal

            GestellsystemFunktionen.fehlerhafteModuleAufVerlaengernPruefenEinlagig(Me.PvModule, Me.BefestigungsPunkte, Me.Schienen, DirectCast(Me.RoofElemente, Dachzeichnung.RoofElemente).GesamteDachkonstruktionAufDach, Me.ModulausrichtungHochkant, Me.DachKonstruktionenAusrichtungVertikal, Me.DachKonstruktionen.Item(0).ArtDerDachkonstruktion, Me.Gestellsystem.SchienenbreiteEindimensional_m, Me.RoofElemente, Me.outofroof, l_horizontal, CDbl(Me.Gestellsystem.EndklemmAbstand_m))
        End Sub

        ''' <summary>
        ''' Fixed theoretical value of one hook per square metre for this system.
        ''' </summary>
        Protected Overrides Function getHakenProQmTheoretisch() As Double
            Return 1
        End Function

        ''' <summary>
        ''' Extends the rails at the edge of p_Modul that faces p_Richtung, then rebuilds this
        ''' field's fastening points from scratch. It does nothing when there is no carrying
        ''' structure.
        ''' </summary>
        Public Overrides Sub schienenVerlaengern(ByVal p_Modul As Dachzeichnung.Controls.PVModul, ByVal p_Richtung As Galnelio.Typ.Richtung)
            Dim l_roofFeld As Dachzeichnung.Controls.ModulField = Nothing
            Dim l_DkKreuzungspunkte As List(Of Dachzeichnung.Controls.Dachkonstruktion)
            Dim l_ModuleMitSpezifischerKanteLinks, l_ModuleMitSpezifischerKanteRechts As List(Of Dachzeichnung.Controls.PVModul)
            Dim l_ModuleMitSpezifischerKante As List(Of Dachzeichnung.Controls.PVModul)
            Dim l_Horizontal As Boolean
            Dim l_ID As Integer

            Dim l_Modul As Dachzeichnung.Controls.PVModul
            Dim l_newBefestigungspunkte As List(Of Dachzeichnung.Controls.RafterPoint)

            If Me.DachKonstruktionen.Count = 0 Then Exit Sub

            l_ModuleMitSpezifischerKanteRechts = New List(Of Dachzeichnung.Controls.PVModul)
            l_ModuleMitSpezifischerKanteLinks = New List(Of Dachzeichnung.Controls.PVModul)
            ' The helper fills the two lists passed in. Only the left list is read below.
            DirectCast(Me.RoofElemente, Dachzeichnung.RoofElemente).setListenMitModulenGleicherKanteVonRefModulAbhaengigRichtung(p_Modul, p_Richtung, l_ModuleMitSpezifischerKanteLinks, l_ModuleMitSpezifischerKanteRechts)

            l_ModuleMitSpezifischerKante = New List(Of Dachzeichnung.Controls.PVModul)
            For Each l_KantenModul As Dachzeichnung.Controls.PVModul In l_ModuleMitSpezifischerKanteLinks
                ' The modules are looked up by ID in this field, so the field's own instances are
                ' the ones changed.
                l_Modul = DirectCast(Me.getModul(l_KantenModul.ID), Dachzeichnung.Controls.PVModul)
                If Me.istModulRelevantZumVerlaengern(l_Modul, p_Richtung) Then
                    l_ModuleMitSpezifischerKante.Add(l_Modul)
                End If
            Next

            l_Horizontal = Me.DachKonstruktionenAusrichtungVertikal

            If l_ModuleMitSpezifischerKante IsNot Nothing AndAlso l_ModuleMitSpezifischerKante.Count > 0 Then
                l_ID = -1
                ' When the field cannot be found, the caught exception leaves l_roofFeld as
                ' Nothing, and that is passed on to the overhang correction.
                l_ID = DirectCast(Me.RoofElemente, Dachzeichnung.RoofElemente).getModulFeldID(l_ModuleMitSpezifischerKante(0).ID)
                Try
                    l_roofFeld = DirectCast(Me.RoofElemente, Dachzeichnung.RoofElemente).ListeModulFelder.Item(l_ID)
                Catch ex As Exception
                End Try
            End If
            GestellsystemFunktionen.UeberkragungKoriegierenEinlagig(l_ModuleMitSpezifischerKante, p_Richtung, Me.Schienen, DirectCast(Me.RoofElemente, Dachzeichnung.RoofElemente).GesamteDachkonstruktionAufDach, Me.ModulausrichtungHochkant, Me.DachKonstruktionenAusrichtungVertikal, Me.DachKonstruktionen.Item(0).ArtDerDachkonstruktion, Me.Gestellsystem.SchienenbreiteEindimensional_m, l_Horizontal, CDbl(Me.Gestellsystem.EndklemmAbstand_m * 100), l_roofFeld)

            ' The modules on the extended edge lose their error flag once the overhang has been
            ' corrected.
            For Each l_Modul In l_ModuleMitSpezifischerKante
                l_Modul.HasError = False
            Next

            l_DkKreuzungspunkte = New List(Of Dachzeichnung.Controls.Dachkonstruktion)
            For Each l_Dk As Dachzeichnung.Controls.Dachkonstruktion In DirectCast(Me.RoofElemente, Dachzeichnung.RoofElemente).GesamteDachkonstruktionAufDach
                ' Only structures of the same kind as the first chosen structure can carry points.
                If l_Dk.ArtDerDachkonstruktion <> Me.DachKonstruktionen.Item(0).ArtDerDachkonstruktion Then Continue For

                If Me.DachKonstruktionenAusrichtungVertikal Then
                    ' Keeps vertical structures inside the field's width widened by the structure
                    ' spacing, with 1 cm slack. For Links_m 2.0, Rechts_m 6.0 and a spacing of 80
                    ' cm, a structure passes if its left edge is at least 119 cm and its right
                    ' edge at most 681 cm.
                    If CDbl(l_Dk.left_cm + 1) >= Me.Links_m * 100 - Me.AbstandDK_cm AndAlso Me.Rechts_m * 100 + Me.AbstandDK_cm >= CDbl(l_Dk.right_cm - 1) AndAlso l_Dk.IstVertikal Then
                        l_DkKreuzungspunkte.Add(l_Dk)
                    End If
                Else
                    ' Same test on the field's top and bottom for horizontal structures.
                    If CDbl(l_Dk.top_cm(True) + 1) >= Me.Oben_m * 100 - Me.AbstandDK_cm AndAlso Me.Unten_m * 100 + Me.AbstandDK_cm >= CDbl(l_Dk.Bottom_cm(True) - 1) AndAlso l_Dk.istHorizontal Then
                        l_DkKreuzungspunkte.Add(l_Dk)
                    End If
                End If
            Next

            ' Old points are dropped first, and the helper then fills this same list object with
            ' the new crossings.
            Me.BefestigungsPunkte.Clear()
            l_newBefestigungspunkte = Me.BefestigungsPunkte
            GestellsystemFunktionen.setzeBefestigungspunkteDkKreuzungsPunkt(l_newBefestigungspunkte, Me.Schienen, l_DkKreuzungspunkte, Me.RoofElemente, Me.DachKonstruktionenAusrichtungVertikal, CDbl(Me.DatenZeichnung.BreiteDachkonstruktion_cm))
            Me.BefestigungsPunkte = l_newBefestigungspunkte

            ' Hook selection has to follow point placement. The cantilever check runs last, so it
            ' sees the final points.
            DachhakenSelecktieren(l_DkKreuzungspunkte)

            kragArmPruefen()
        End Sub

        ''' <summary>
        ''' Fully rebuilds rails and points. Clearing comes first, so a field whose calculation is
        ''' not possible is left with no rails or points and its module error flags unchanged.
        ''' </summary>
        Public Overrides Sub setzeGestellsystem()
            Dim l_horizontal As Boolean = Me.DachKonstruktionenAusrichtungVertikal

            Me.Schienen.Clear()
            Me.BefestigungsPunkte.Clear()
            If Not Me.BerechnungMoeglich(Me.Gestellsystem.Modul) Then Exit Sub

            ' The rails are laid from the module columns and rows, inset by the given percentage,
            ' and run horizontally when the structures are vertical.
            GestellsystemFunktionen.setzeSchienenMontageSchiene(Me.Schienen, Me.ModulSpaltenVonLinks, Me.ModulReihenVonOben, Me.Gestellsystem.EndklemmAbstand_m, Me.Gestellsystem.SchienenbreiteEindimensional_m, Me.Skalierungsfaktor, Me.RoofElemente, l_horizontal, Me.Gestellsystem.Toleranz_m, Me.EinrueckungMontageschieneProzent)

            ' With carrying structures the order matters: points at crossings, then hook selection
            ' on the same structures, then the cantilever check, then the extension check, which
            ' reads the first structure.
            If Me.DachKonstruktionen.Count > 0 Then
                Dim l_Befestigungspunkte As List(Of Dachzeichnung.Controls.RafterPoint) = Me.BefestigungsPunkte        '08.10.10
                GestellsystemFunktionen.setzeBefestigungspunkteDkKreuzungsPunkt(l_Befestigungspunkte, Me.Schienen, Me.DachKonstruktionen, Me.RoofElemente, Me.DachKonstruktionenAusrichtungVertikal, CDbl(Me.DatenZeichnung.BreiteDachkonstruktion_cm))
                Me.BefestigungsPunkte = l_Befestigungspunkte

                'Haken (der nähesten Dachkonstruktion) für jede Schiene selektieren:
                DachhakenSelecktieren(Me.DachKonstruktionen)

                kragArmPruefen()

                fehlerhafteModuleAufVerlaengernPruefen()
            Else
                ' With no structure to fasten to, every module of the field is flagged as faulty.
                For Each l_modul As Dachzeichnung.Controls.PVModul In Me.PvModule
                    l_modul.HasError = True
                Next
            End If
        End Sub

        ''' <summary>
        ''' Adds to the roof's lists and to the demand totals instead of replacing them, so each
        ''' field must be passed in once. A second call would double its counts.
        ''' </summary>
        Public Overrides Sub setzeGestellsystemInRoofelemente(ByRef r_roofElemente As Dachzeichnung.RoofElemente, ByRef r_bedarfsListe As Dachzeichnung.BedarfsListe.BedarfsListe)
            r_roofElemente.ListeSchienen.AddRange(Me.Schienen)
            r_roofElemente.RafterPoints.AddRange(Me.BefestigungsPunkte)

            r_bedarfsListe.AnzahlEndklemmen_St += Me.anzahlEndklemmen
            r_bedarfsListe.AnzahlMittelklemmen_St += Me.anzahlMittelklemmen
            r_bedarfsListe.AnzahlBefestigungsmittel_St += Me.anzahlBefestigungsmittel
            r_bedarfsListe.AnzahlAufstaenderungsStuetzen_St += Me.anzahlModulhalter
        End Sub

        ''' <summary>
        ''' Appends to the current rails and points without clearing them and without touching any
        ''' counts.
        ''' </summary>
        Public Overrides Sub setzeGestellsystemInModulfeld(ByVal p_schienen As List(Of Dachzeichnung.Controls.Rail), ByVal p_bfm As List(Of Dachzeichnung.Controls.RafterPoint))
            Me.Schienen.AddRange(p_schienen)
            Me.BefestigungsPunkte.AddRange(p_bfm)
        End Sub

    End Class
End Namespace
