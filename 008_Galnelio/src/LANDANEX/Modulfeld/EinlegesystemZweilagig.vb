' Builds and holds a two-layer rail layout for a module field: base rails, inlay rails and
' fastening points. setzeGestellsystem rebuilds all three lists from scratch. It places the base
' rails first, then picks by roof covering both how the inlay rails are laid and how the fastening
' points are found. setzeGestellsystemInRoofelemente later copies the lists and the clamp counts
' into shared roof elements and a requirement list. setzeGestellsystemInModulfeld instead refills
' the lists from stored rails, and each list is created lazily by its property.
Imports Galnelio.Dachzeichnung
Imports Galnelio.Dachzeichnung.Controls
Imports Galnelio.Typ

Namespace LANDANEX.Modulfeld
Partial Public Class EinlegesystemZweilagig
    Inherits PVscout.Gestellsystem.StatischesModulfeld

    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' Backing fields for the lazily created lists; code should go through the properties, which
    ''' never return Nothing.
    ''' </summary>
    Private m_GrundSchienen As List(Of Galnelio.Dachzeichnung.Controls.Rail)
    Private m_EinlegeSchienen As List(Of Galnelio.Dachzeichnung.Controls.Rail)
    Private m_BefestigungsPunkte As List(Of RafterPoint)

#Region "Override Functions - public"

    Public Overrides Sub setzeGestellsystem()

        Dim Standartausrichtung As Boolean

        ' Clearing through the properties also creates any list that is still Nothing, so a rerun
        ' starts empty instead of appending to the previous layout.
        Me.GrundSchienen.Clear()
        Me.EinlegeSchienen.Clear()
        Me.BefestigungsPunkte.Clear()

        If Not Me.istModulZulaessig(Me.GrundlagenDatenModul.Rahmenhoehe_mm) Then
            Return
        End If

        ' With no roof constructions there is nothing to fasten to, so every module is flagged
        ' isolated and no rails or points are built.
        If Me.DachKonstruktionen.Count <= 0 Then
            For Each modul As Controls.PVModul In Me.PvModule
                modul.setzeModulIsoliert(True)
            Next
            Return
        End If

        ' Base rails must exist before the fastening points, because the crossing-point step below
        ' intersects GrundSchienen with DachKonstruktionen.
        Me.setzeGrundschienen()

        'einlegeschienen suchen und verbinden, je nach dach (dk, beplankung, freies dach, pappe)
        If Me.DatenZeichnung.Dacheindeckung = Galnelio.Typ.Dacheindeckung.TRAPEZBLECH OrElse _
           (Me.DatenZeichnung.Dacheindeckung = Galnelio.Typ.Dacheindeckung.WELLETERNIT AndAlso _
            Me.DatenZeichnung.DachKonstruktion = Galnelio.Typ.Dachkonstruktion.PFETTENDACH) Then

            ' TRAPEZBLECH gives False and WELLETERNIT on PFETTENDACH gives True; no other covering
            ' reaches this branch.
            Standartausrichtung = True
            If Me.DatenZeichnung.Dacheindeckung = Galnelio.Typ.Dacheindeckung.TRAPEZBLECH Then
                Standartausrichtung = False
            End If

            ' The field m_EinlegeSchienen is passed directly; it is not Nothing here because the
            ' Clear above went through the lazy property.
            GestellsystemFunktionen.setzeSchienenEinlegeschienen(m_EinlegeSchienen, _
                                                                            ModulSpaltenVonLinks, _
                                                                            ModulReihenVonOben, _
                                                                            Me.GrundlagenDatenModul.Breite_mm, _
                                                                            Me.GrundlagenDatenModul.Laenge_mm, _
                                                                            Me.istNachtraeglichesEinlegemodulFeld, _
                                                                            DachKonstruktionenAusrichtungVertikal, _
                                                                            Standartausrichtung, _
                                                                            GrundlagenDatenModul.LeistungParallelesStringSet, _
                                                                            GrundlagenDatenModul.getAbstandHorizontal_m(ModulausrichtungHochkant))
        Else
            ' Every other covering uses the inherited inlay rail placement.
            Me.setzeEinlegeschienen()
        End If

        ' Same condition as the inlay rail branch above; both must stay in step or rails and
        ' fastening points would follow different rules.
        If Me.DatenZeichnung.Dacheindeckung = Galnelio.Typ.Dacheindeckung.TRAPEZBLECH OrElse _
           (Me.DatenZeichnung.Dacheindeckung = Galnelio.Typ.Dacheindeckung.WELLETERNIT AndAlso _
            Me.DatenZeichnung.DachKonstruktion = Galnelio.Typ.Dachkonstruktion.PFETTENDACH) Then

            ' Fastening points are created at the crossings of base rails and roof constructions
            ' and then thinned out by DachhakenSelecktieren.
            GestellsystemFunktionen.setzeBefestigungspunkteDkKreuzungsPunkt(BefestigungsPunkte, GrundSchienen, DachKonstruktionen, DachKonstruktionenAusrichtungVertikal, AbstandDK_cm, Me.DatenZeichnung.AbstandReiheVonOben_cm)

            DachhakenSelecktieren(Me.DachKonstruktionen)
        Else
            ' Other coverings lengthen the crossing points through the inherited routine instead
            ' of selecting hooks.
            Me.DkKreuzungsPunkteVerlaengern()
        End If

        ' Runs last, after rails and points exist; this class overrides it with an empty body.
        Me.fehlerhafteModuleAufVerlaengernPruefen()
    End Sub

    ''' <summary>
    ''' Takes the maximum fastening spacing for the current orientation and caps it at 0.7 on
    ''' TRAPEZBLECH. It passes that spacing with hooks per m², the edge zone sizes and the generator
    ''' area to selectiereBefestigungspunkte, which works on BefestigungsPunkte against the given
    ''' roof constructions.
    ''' </summary>
    Private Sub DachhakenSelecktieren(ByVal p_Dks As List(Of Galnelio.Dachzeichnung.Controls.Dachkonstruktion))
        Dim max_abstand As Decimal = Me.Gestellsystem.MaximalerBefestigungsMittelabstandErsteDimension_m(ModulausrichtungHochkant)
        ' Forwarded as the third-to-last argument so the selection knows the covering is
        ' trapezoidal sheet.
        Dim trapezblech = False
        '''' Um Haken zu sparen berücksichtigung das es nur Schienenhalter 4,5 und projekt bezogen trapezblech nur max 0.7
        If Not DatenZeichnung Is Nothing AndAlso _
           Not DatenZeichnung.Dacheindeckung Is Nothing AndAlso _
           DatenZeichnung.Dacheindeckung = Galnelio.Typ.Dacheindeckung.TRAPEZBLECH Then

            ' Meters, matching the _m unit of the value it replaces; any larger configured spacing
            ' is ignored for this covering.
            max_abstand = 0.7
            trapezblech = True
        End If
        '''' End

        GestellsystemFunktionen.selectiereBefestigungspunkte( _
                              BefestigungsPunkte, _
                              GrundSchienen, _
                              p_Dks, _
                              RoofElemente, _
                              AbstandDK_cm, _
                              HakenProQm, _
                              max_abstand, _
                              GeneratorFlaeche_m2, _
                              getBreiteRandbereichVertikal_m(), _
                              getHoeheRandbereichHorizontal_m(), _
                              trapezblech, _
                              False, _
                              True)
    End Sub

    ''' <summary>
    ''' Appends rather than replaces, so calling it twice for the same field adds its rails, points
    ''' and counts twice; the Kg_ totals add up over every field that uses the same requirement
    ''' list.
    ''' </summary>
    Public Overrides Sub setzeGestellsystemInRoofelemente(ByRef r_roofElemente As RoofElemente, ByRef r_bedarfsListe As Galnelio.Dachzeichnung.BedarfsListe.BedarfsListe)

        r_roofElemente.ListeSchienen.AddRange(EinlegeSchienen)
        r_roofElemente.ListeSchienen.AddRange(GrundSchienen)
        r_roofElemente.RafterPoints.AddRange(BefestigungsPunkte)

        r_bedarfsListe.Kg_Mittelklemmen += Me.anzahlMittelklemmen
        r_bedarfsListe.Kg_Endklemmen += Me.anzahlEndklemmen
        r_bedarfsListe.Kg_Schienenverbinder += Me.anzahlSchienenverbinder
        r_bedarfsListe.Kg_Kreuzverbinder += Me.anzahlKreuzverbinder

    End Sub

    Public Overrides Sub schienenVerlaengern(ByVal p_Modul As Controls.PVModul, ByVal p_Richtung As Galnelio.Typ.Richtung)

        'Schienen sind schon festgelegt, keine Bewegung nötig.

    End Sub

    ''' <summary>
    ''' Starts at 0.5 and uses the statics result when a Statik object exists. On TRAPEZBLECH it
    ''' drops both and uses a geometric rate. The result is floored at 0.5 unless the rack is a
    ''' Kassettendach or short-rail system.
    ''' </summary>
    Protected Overrides Function getHakenProQmTheoretisch() As Double
        Dim hakenProQm As Double
        Dim breiteModul_m As Double
        Dim laengeModul_m As Double
        Dim modulGewicht As Double
        Dim schneelast As Double
        Dim windlast As Double

        modulGewicht = Me.ModulTyp.Gewicht_kg
        laengeModul_m = CDbl(Me.ModulTyp.Abmessungen.Laenge_mm / 1000)
        breiteModul_m = CDbl(Me.ModulTyp.Abmessungen.Breite_mm / 1000)
        ' In landscape the two dimensions swap, so laengeModul_m becomes the module's short side.
        If Not Me.ModulausrichtungHochkant Then
            laengeModul_m = CDbl(Me.ModulTyp.Abmessungen.Breite_mm / 1000)
            breiteModul_m = CDbl(Me.ModulTyp.Abmessungen.Laenge_mm / 1000)
        End If

        schneelast = CDbl(Me.Gestellsystem.SchneelastAmBoden_kN_pro_m2)
        windlast = CDbl(Me.Gestellsystem.Winddruck_kN_pro_m2)

        hakenProQm = 0.5

        If Not Me.GrundlagenDatenModul.Gestellsystem.Statik Is Nothing Then
            hakenProQm = CDbl(Me.GrundlagenDatenModul.Gestellsystem.Statik.getHakenProQm(CDec(modulGewicht), CDec(laengeModul_m), CDec(schneelast), CDec(windlast)))
        End If

        If Me.DatenZeichnung.Dacheindeckung = Galnelio.Typ.Dacheindeckung.TRAPEZBLECH Then
            ' Hooks across the module width at 0.6 m spacing, divided by module area; this reduces
            ' to 1/(0.6·laengeModul_m). For example 1.7 m × 1.0 m gives 1.0/0.6 = 1.667 hooks over
            ' 1.7 m², about 0.98 per m².
            hakenProQm = breiteModul_m / 0.6 / (laengeModul_m * breiteModul_m)
        End If

        If Not Me.GrundlagenDatenModul.Gestellsystem.Kassettendach AndAlso _
           Not Me.GrundlagenDatenModul.Gestellsystem.IstKurzschienenGestellsystem Then

            ' For example a statics result of 0.3 is raised to 0.5, while 0.98 from the
            ' trapezoidal formula passes unchanged.
            If hakenProQm < 0.5 Then
                Return 0.5
            End If
        End If

        Return hakenProQm
    End Function

    ''' <summary>
    ''' Empty override, so the final check in setzeGestellsystem changes nothing for this field.
    ''' </summary>
    Protected Overrides Sub fehlerhafteModuleAufVerlaengernPruefen()

    End Sub

#End Region

#Region "Properties - public"

    ''' <summary>
    ''' Sorts stored rails by ArtDerSchiene: only Grundschiene goes to the base list and every other
    ''' kind counts as an inlay rail. The lists are appended to without clearing.
    ''' </summary>
    Public Overrides Sub setzeGestellsystemInModulfeld(ByVal p_schienen As System.Collections.Generic.List(Of Galnelio.Dachzeichnung.Controls.Rail), ByVal p_bfm As System.Collections.Generic.List(Of Galnelio.Dachzeichnung.Controls.RafterPoint))

        For Each schiene As Rail In p_schienen
            If schiene.ArtDerSchiene = enumArtDerSchiene.Grundschiene Then
                GrundSchienen.Add(schiene)
            Else
                EinlegeSchienen.Add(schiene)
            End If
        Next
        BefestigungsPunkte.AddRange(p_bfm)
    End Sub


    ''' <summary>
    ''' Creates the list on first read; assigning Nothing is allowed and the next read yields a
    ''' fresh empty list.
    ''' </summary>
    Public Property GrundSchienen() As System.Collections.Generic.List(Of Galnelio.Dachzeichnung.Controls.Rail)
        Get
            If Me.m_GrundSchienen Is Nothing Then
                Me.m_GrundSchienen = New System.Collections.Generic.List(Of Galnelio.Dachzeichnung.Controls.Rail)
            End If

            Return Me.m_GrundSchienen
        End Get
        Set(ByVal value As System.Collections.Generic.List(Of Galnelio.Dachzeichnung.Controls.Rail))
            Me.m_GrundSchienen = value
        End Set
    End Property

    ''' <summary>
    ''' Same lazy creation as GrundSchienen, for the inlay rails.
    ''' </summary>
    Public Property EinlegeSchienen() As System.Collections.Generic.List(Of Galnelio.Dachzeichnung.Controls.Rail)
        Get
            If Me.m_EinlegeSchienen Is Nothing Then
                Me.m_EinlegeSchienen = New System.Collections.Generic.List(Of Galnelio.Dachzeichnung.Controls.Rail)
            End If

            Return Me.m_EinlegeSchienen
        End Get
        Set(ByVal value As System.Collections.Generic.List(Of Galnelio.Dachzeichnung.Controls.Rail))
            Me.m_EinlegeSchienen = value
        End Set
    End Property

    ''' <summary>
    ''' Same lazy creation, for the fastening points that DachhakenSelecktieren thins in place.
    ''' </summary>
    Public Property BefestigungsPunkte() As System.Collections.Generic.List(Of Galnelio.Dachzeichnung.Controls.RafterPoint)
        Get
            If Me.m_BefestigungsPunkte Is Nothing Then
                Me.m_BefestigungsPunkte = New System.Collections.Generic.List(Of Galnelio.Dachzeichnung.Controls.RafterPoint)
            End If

            Return Me.m_BefestigungsPunkte
        End Get
        Set(ByVal value As System.Collections.Generic.List(Of Galnelio.Dachzeichnung.Controls.RafterPoint))
            Me.m_BefestigungsPunkte = value
        End Set
    End Property


    ''' <summary>
    ''' CType throws InvalidCastException if the drawing's rack system is a different class, so this
    ''' field needs that exact rack type.
    ''' </summary>
    Public ReadOnly Property Gestellsystem() As LANDANEX.Gestellsystem.EinlegesystemZweilagig
        Get
            Return CType(Me.DatenZeichnung.Gestellsystem, LANDANEX.Gestellsystem.EinlegesystemZweilagig)
        End Get
    End Property

    ''' <summary>
    ''' Recomputed on every read, so statics and covering changes are reflected at once.
    ''' </summary>
    Public ReadOnly Property HakenProQm() As Double
        Get
            Return getHakenProQmTheoretisch()
        End Get
    End Property

    ''' <summary>
    ''' Vertical BLECHDACH constructions when HochsickenAnzeigen is set and fastening sits on the
    ''' covering, vertical SPARRENDACH constructions on a SPARRENDACH roof, otherwise horizontal
    ''' ones; the order of checks matters because the first case wins.
    ''' </summary>
    Public ReadOnly Property DachKonstruktionen() As List(Of Galnelio.Dachzeichnung.Controls.Dachkonstruktion)
        Get

            If Me.DatenZeichnung.HochsickenAnzeigen AndAlso Me.DatenZeichnung.BaseGestellsystem.istBefestiungAufDachEindeckung Then
                Return Me.getVertikaleDk(Galnelio.Typ.Dachkonstruktion.BLECHDACH)

            ElseIf Me.DatenZeichnung.DachKonstruktion = Galnelio.Typ.Dachkonstruktion.SPARRENDACH Then
                Return Me.getVertikaleDk(Galnelio.Typ.Dachkonstruktion.SPARRENDACH)

            Else
                Return Me.getHorizontaleDk
            End If
        End Get
    End Property

    ''' <summary>
    ''' Mirrors the branch order of DachKonstruktionen, True exactly when that property returns
    ''' vertical constructions; the two must be changed together.
    ''' </summary>
    Public ReadOnly Property DachKonstruktionenAusrichtungVertikal() As Boolean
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
    ''' In portrait each inlay rail needs two end clamps, so 6 rails give 12. In landscape four are
    ''' counted per column entry across all column lists, so two lists of three columns give 24.
    ''' </summary>
    Public ReadOnly Property anzahlEndklemmen() As Integer
        Get
            Dim anzahl As Integer = 0

            If Me.ModulausrichtungHochkant Then
                Return Me.EinlegeSchienen.Count * 2
            End If

            For Each spaltenListe As System.Collections.Generic.List(Of Galnelio.Dachzeichnung.Controls.ModulSpalte) In Me.ModulSpaltenVonLinks.Values
                For Each spalte As Galnelio.Dachzeichnung.Controls.ModulSpalte In spaltenListe

                    anzahl += 4
                Next
            Next

            Return anzahl
        End Get
    End Property

#End Region


End Class
End Namespace
