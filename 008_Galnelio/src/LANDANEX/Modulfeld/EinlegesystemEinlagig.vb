' Groups PV modules into connected module fields, lays mounting rails across each field, places
' fastening points where the rails cross roof construction members, selects which of those points
' are used, and totals clamps and fasteners into a requirement list. setzeGestellsystem is the
' main path. It clears rails and points, lays rails, computes crossing points, selects hooks,
' checks cantilevers and finally checks modules for extension. schienenVerlaengern repeats the
' point placement, selection and cantilever check after rails are extended from one module. The
' Schienen and BefestigungsPunkte lists are the shared state read by the count properties and
' copied into the roof elements and the requirement list.
Imports Galnelio.Auslegung
Imports Galnelio.Berechnung
Imports Galnelio.Dachzeichnung
Imports Galnelio.Dachzeichnung.BedarfsListe
Imports Galnelio.Dachzeichnung.Controls
Imports Galnelio.Gestellsystem
Imports Galnelio.[Interface].Zeichnung
Imports System.Drawing

Namespace LANDANEX.Modulfeld
''' <summary>
''' One instance holds the rails and fastening points for one connected group of modules.
''' DatenZeichnung, PvModule, RoofElemente and the row and column maps come from the base class.
''' </summary>
Public Class EinlegesystemEinlagig
    Inherits PVscout.Gestellsystem.StatischesModulfeld

#Region "Membervariables"

    ''' <summary>
    ''' Created on first read by the Schienen property, so callers never see Nothing through the
    ''' property.
    ''' </summary>
    Private m_Schienen As List(Of RAIL)
    Private m_BefestigungsPunkte As List(Of RAFTERPOINT)

#End Region

#Region "Eigenschaften"

    ''' <summary>
    ''' The setter may store Nothing, but the next Get replaces it with a new empty list.
    ''' </summary>
    Public Property Schienen As List(Of RAIL)
        Get
            If (m_Schienen Is Nothing) Then
                m_Schienen = New List(Of RAIL)
            End If
            Return m_Schienen
        End Get
        Set(ByVal value As List(Of RAIL))
            m_Schienen = value
        End Set
    End Property

    ''' <summary>
    ''' Same lazy creation as Schienen: a Nothing value is replaced by an empty list on the next
    ''' read.
    ''' </summary>
    Public Property BefestigungsPunkte As List(Of RAFTERPOINT)
        Get
            If (m_BefestigungsPunkte Is Nothing) Then
                m_BefestigungsPunkte = New List(Of RAFTERPOINT)
            End If
            Return m_BefestigungsPunkte
        End Get
        Set(ByVal value As List(Of RAFTERPOINT))
            m_BefestigungsPunkte = value
        End Set
    End Property

    ''' <summary>
    ''' DirectCast throws an InvalidCastException if the drawing holds a frame system of a different
    ''' type.
    ''' </summary>
    Public ReadOnly Property Gestellsystem As LANDANEX.Gestellsystem.EinlegesystemEinlagig
        Get
            Return DirectCast(DatenZeichnung.Gestellsystem, LANDANEX.Gestellsystem.EinlegesystemEinlagig)
        End Get
    End Property

    ''' <summary>
    ''' Chooses which roof construction members receive fastening points. With ribs shown and
    ''' fastening on the covering, it takes vertical BLECHDACH members. On a rafter roof it takes
    ''' vertical SPARRENDACH members. In every other case it takes the horizontal ones. The
    ''' conditions mirror DachKonstruktionenAusrichtungVertikal and must stay in step with it.
    ''' </summary>
    Private ReadOnly Property DachKonstruktionen As List(Of Dachkonstruktion)
        Get
            If (DatenZeichnung.HochsickenAnzeigen AndAlso DatenZeichnung.BaseGestellsystem.istBefestiungAufDachEindeckung) Then
                Return getVertikaleDk(Galnelio.Typ.Dachkonstruktion.BLECHDACH)
            ElseIf (DatenZeichnung.DachKonstruktion = Galnelio.Typ.Dachkonstruktion.SPARRENDACH) Then
                Return getVertikaleDk(Galnelio.Typ.Dachkonstruktion.SPARRENDACH)
            End If
            Return getHorizontaleDk()
        End Get
    End Property

    ''' <summary>
    ''' True in exactly the two cases where DachKonstruktionen returns vertical members, so the
    ''' orientation flag and the chosen member list always agree.
    ''' </summary>
    Private ReadOnly Property DachKonstruktionenAusrichtungVertikal As Boolean
        Get
            If (DatenZeichnung.HochsickenAnzeigen AndAlso DatenZeichnung.BaseGestellsystem.istBefestiungAufDachEindeckung()) Then
                Return True
            ElseIf (DatenZeichnung.DachKonstruktion = Galnelio.Typ.Dachkonstruktion.SPARRENDACH) Then
                Return True
            End If
            Return False
        End Get
    End Property

    ''' <summary>
    ''' Not cached: each read calls the overridable getHakenProQmTheoretisch again, so it reflects
    ''' the current load values.
    ''' </summary>
    Private ReadOnly Property HakenProQm() As Double
        Get
            Return Me.getHakenProQmTheoretisch()
        End Get
    End Property

    ''' <summary>
    ''' Only vertical alignment with ribs shown and fastening on the roof covering uses the rib
    ''' spacing. Every other case uses the roof construction spacing.
    ''' </summary>
    Private ReadOnly Property AbstandDK_cm As Double
        Get
            'Die Abstände der Dachkonstruktionen in x und y Richtung hängar von der Ausrichtung der
            ' Schienen ab.
            If (Me.DachKonstruktionenAusrichtungVertikal) Then
                'Die Horizontalen DKs liegen auf der Schiene, der Abstand der DKs wird durch den Sparrenabstand bestimmt.
                If (Me.DatenZeichnung.HochsickenAnzeigen AndAlso Me.DatenZeichnung.BaseGestellsystem.istBefestiungAufDachEindeckung) Then
                    ' Rib spacing replaces the construction spacing only when ribs are shown and
                    ' fastening is on the covering.
                    Return Me.DatenZeichnung.AbstandHochSicken_cm
                Else
                    Return Me.DatenZeichnung.AbstandDachkonstruktion_cm
                End If
            Else
                'Abstand der Vertikalen PfettenDKs ergibt sich aus der Moduldurchbiegung und der Länge der Klemme.
                'Siehe Berechnung, dort wird der Haken in y-Richtung gesetzt.
                Return Me.DatenZeichnung.AbstandDachkonstruktion_cm
            End If
        End Get
    End Property

    ''' <summary>
    ''' Uses the same branching as AbstandDK_cm but returns a width. Only the rib case returns
    ''' BreiteHochSicke_cm; both other branches return the construction width.
    ''' </summary>
    Private ReadOnly Property BreiteDK_cm As Double
        Get
            If (Me.DachKonstruktionenAusrichtungVertikal) Then
                'Die Horizontalen DKs liegen auf der Schiene, der Abstand der DKs wird durch den Sparrenabstand bestimmt.
                If (Me.DatenZeichnung.HochsickenAnzeigen AndAlso Me.DatenZeichnung.BaseGestellsystem.istBefestiungAufDachEindeckung) Then
                    Return Me.DatenZeichnung.BreiteHochSicke_cm
                Else
                    Return Me.DatenZeichnung.BreiteDachkonstruktion_cm
                End If

            Else
                'Abstand der Vertikalen PfettenDKs ergibt sich aus der Moduldurchbiegung und der Länge der Klemme.
                'Siehe Berechnung, dort wird der Haken in y-Richtung gesetzt.
                Return Me.DatenZeichnung.BreiteDachkonstruktion_cm
            End If
        End Get

    End Property

    ''' <summary>
    ''' Anzahl der Endklemmen im Modulfeld.
    ''' </summary>
    Public ReadOnly Property anzahlEndklemmen As Integer
        Get
            ' Counts end clamps with two different rules depending on module orientation.
            Dim r_anzahl As Integer = 0
            If (Me.ModulausrichtungHochkant) Then
                ' Portrait: two end clamps per rail, one at each end. For example, 3 rails give 6.
                Return Me.Schienen.Count * 2
            End If

            ' Landscape: four end clamps per module column, whatever the column length. For
            ' example, 3 columns spread over the map's lists give 12.
            For Each mspalten As List(Of ModulSpalte) In Me.ModulSpaltenVonLinks.Values
                For Each mspalte As ModulSpalte In mspalten
                    r_anzahl += 4
                Next
            Next
            Return r_anzahl
        End Get
    End Property

    ''' <summary>
    ''' Anzahl der Mittelklemmen im Modulfeld.
    ''' </summary>
    Public ReadOnly Property anzahlMittelklemmen As Integer
        Get
            ' Mid clamps sit at each joint between neighbouring modules, two per joint.
            Dim r_anzahl As Integer = 0
            If (Me.ModulausrichtungHochkant) Then
                For Each mreihen As List(Of ModulReihe) In Me.ModulReihenVonOben.Values
                    For Each mreihe As ModulReihe In mreihen
                        ' Portrait counts joints along rows. A row of 5 modules has 4 joints and
                        ' gives 8 clamps, and a single-module row gives 0.
                        r_anzahl += (mreihe.ModuleDerReihe.Count - 1) * 2
                    Next
                Next
            Else
                For Each mspalten As List(Of ModulSpalte) In Me.ModulSpaltenVonLinks.Values
                    For Each mspalte As ModulSpalte In mspalten
                        ' Landscape counts joints along columns with the same rule, for example 3
                        ' modules give 4.
                        r_anzahl += (mspalte.PVModule.Count - 1) * 2
                    Next
                Next
            End If
            Return r_anzahl
        End Get
    End Property

    ''' <summary>
    ''' Anzahl der selektierten Befestigungspunkte im Modulfeld.
    ''' </summary>
    Public ReadOnly Property anzahlBefestigungsmittel As Integer
        Get
            ' Only points marked Selected by the hook selection count; unselected crossing points
            ' stay in the list but are not ordered.
            Return Me.BefestigungsPunkte.FindAll(Function(bfp As RAFTERPOINT) bfp.Selected).Count
        End Get
    End Property

    ''' <summary>
    ''' Anzahl der Modulhalter an denen ein Modul nur von einer Seite befestigt ist.
    ''' </summary>
    Public ReadOnly Property anzahlModulhalter() As Integer
        Get
            Dim r_anzahl As Integer = 0
            ' With no rails, the rails are treated as horizontal. Otherwise the first rail alone
            ' decides the orientation for the whole field.
            Dim fall2 As Boolean = True

            If (Me.Schienen.Count > 0) Then
                fall2 = Me.Schienen.Item(0).istHorizontal
            End If

            'Prüfen ob Module zur Unterkante verlängert werden müssen.
            If (Me.ModulausrichtungHochkant AndAlso fall2) Then
                For Each modul In PvModule
                    If (Not modul.hatUnterenNachbar) Then
                        r_anzahl = r_anzahl + 1
                    End If
                Next
            ElseIf (Not Me.ModulausrichtungHochkant AndAlso Not fall2) Then
                For Each modul In PvModule
                    If (Not modul.hatUnterenNachbar) Then
                        r_anzahl = r_anzahl + 1
                    End If
                Next
            End If

            Return r_anzahl
        End Get
    End Property

    ''' <summary>
    ''' Liefert die nicht verlängerbaren Module im Modulfeld
    ''' </summary>
    Public ReadOnly Property FehlerhafteModule() As List(Of PVModul)
        Get
            ' Collects modules whose HasError flag is set. setzeGestellsystem sets the flag when
            ' no roof members exist, and schienenVerlaengern clears it for extended modules.
            Dim listePVModule As New List(Of PVModul)

            For Each modul As PVModul In PvModule
                If (modul.HasError) Then
                    listePVModule.Add(modul)
                End If
            Next

            Return listePVModule
        End Get
    End Property

    Private ReadOnly Property BaseGestellsystem As PVscout.BaseGestellsystem.LANDANEX
        Get
            ' DirectCast throws if the drawing's base frame system is not the LANDANEX type.
            Return DirectCast(DatenZeichnung.BaseGestellsystem, PVscout.BaseGestellsystem.LANDANEX)
        End Get
    End Property

#End Region

#Region "Konstruktor"

    ''' <summary>
    ''' Parameterless constructor for the base class; it has no modules or roof data.
    ''' </summary>
    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' Used only by the shared factory below to build a field from one connected module group.
    ''' </summary>
    Private Sub New(ByVal p_Module As List(Of PVModul), ByVal p_Roofelemente As Galnelio.Dachzeichnung.RoofElemente, ByVal p_DatenZeichnung As PVscout.Dachzeichnung.DatenDachzeichnung)
        MyBase.New(p_Module, p_Roofelemente, p_DatenZeichnung)
    End Sub

#End Region

#Region "Methoden"

    ''' <summary>
    ''' Prüft ob die in den Modulfeldern gesetzten Dachhaken auf dem Dach gültig sind. Falls dies nicht der Fall ist, so wird eine Neudefinition der 
    ''' Dachhaken.
    ''' </summary>
    Private Sub DachhakenSelecktieren(ByVal p_Dks As List(Of DACHKONSTRUKTION))
        ' Starts from the system's maximum fastener spacing along the rail, which depends on
        ' module orientation.
        Dim abstandHaken_m As Decimal = Me.Gestellsystem.MaximalerBefestigungsMittelabstandErsteDimension_m(Me.ModulausrichtungHochkant)
        Dim trapezblech As Boolean = False
        ' Trapezoidal sheet overrides the spacing with a fixed 0.7 m and passes the flag on to the
        ' selection. Every null check must pass before the covering is compared.
        If ((Not DatenZeichnung Is Nothing) AndAlso (Not DatenZeichnung.Dacheindeckung Is Nothing) AndAlso DatenZeichnung.Dacheindeckung = Galnelio.Typ.Dacheindeckung.TRAPEZBLECH) Then
            abstandHaken_m = 0.7
            trapezblech = True
        End If
        ' Selects points among the crossing points already placed, so BefestigungsPunkte must be
        ' filled first. Edge-zone sizes and generator area feed the per-zone hook density.
        GestellsystemFunktionen.selectiereBefestigungspunkte(Me.BefestigungsPunkte,
                                    Me.Schienen, p_Dks, Me.RoofElemente, _
                                    AbstandDK_cm, _
                                    HakenProQm, _
                                    abstandHaken_m, _
                                    Me.GeneratorFlaeche_m2, _
                                    getBreiteRandbereichVertikal_m(), _
                                    getHoeheRandbereichHorizontal_m(), trapezblech, False, True)
    End Sub

    ''' <summary>
    ''' Prüft ob bei Pfettendächern der überstehende Kragarm des Systems direkt mit dem Kragarm des 
    ''' Daches kollidiert. Ist dies der Fall so wird die Schiene um den entsprechenden Überstand, 
    ''' bei Äbstandhaltern oder Verlängerungen der Module verlängert.
    ''' </summary>
    Private Sub kragArmPruefen()
        'Funktioniert für Horizontale und Vertikale Schienen gleichermaßen. Welches die Kragarme sind, 
        'leitet sich von der Gestellsystemsdefinition ab.
        Dim UeberschrittenerKragarmRechts As Boolean = True

        ' Purlin roofs clear the right-cantilever flag, whether or not ribs are shown, unless ribs
        ' are shown with fastening on the covering. Every other roof keeps True.
        If (Me.DatenZeichnung.HochsickenAnzeigen AndAlso Me.DatenZeichnung.DachKonstruktion = Galnelio.Typ.Dachkonstruktion.PFETTENDACH AndAlso Not Me.DatenZeichnung.BaseGestellsystem.istBefestiungAufDachEindeckung()) Then
            UeberschrittenerKragarmRechts = False
        ElseIf (Me.DatenZeichnung.DachKonstruktion = Galnelio.Typ.Dachkonstruktion.PFETTENDACH AndAlso Not Me.DatenZeichnung.HochsickenAnzeigen) Then
            UeberschrittenerKragarmRechts = False
        End If

        ' Both lengths are converted from metres to millimetres; the end clamp distance serves as
        ' the roof-side cantilever length.
        Dim kragarmSystem_mm As Decimal = Me.Gestellsystem.KragarmEindimensional_m * 1000
        Dim kragarmDach_mm As Decimal = Me.Gestellsystem.EndklemmAbstand_m * 1000

        Galnelio.Dachzeichnung.RoofElemente.UeberschrittenenKragarmPruefen(kragarmSystem_mm, _
                                                    kragarmDach_mm, _
                                                    PvModule, _
                                                    Schienen, _
                                                    BefestigungsPunkte, _
                                                    Me.RoofElemente, _
                                                    UeberschrittenerKragarmRechts)
    End Sub

    ''' <summary>
    ''' Runs only when rails exist. DachKonstruktionen.Item(0) needs at least one member, which
    ''' setzeGestellsystem guarantees by calling this only in its non-empty branch.
    ''' </summary>
    Protected Overrides Sub fehlerhafteModuleAufVerlaengernPruefen()
        Dim UeberknragarmRechts As Boolean
        Dim modulFelder As List(Of PVModul)

        If (Schienen.Count <> 0) Then
            UeberknragarmRechts = Me.DachKonstruktionenAusrichtungVertikal
            modulFelder = PvModule

            ' The end clamp distance is passed in centimetres (m × 100), unlike the millimetre
            ' values used in kragArmPruefen.
            GestellsystemFunktionen.fehlerhafteModuleAufVerlaengernPruefenEinlagig(modulFelder, BefestigungsPunkte, Schienen,
                                                       RoofElemente.GesamteDachkonstruktionAufDach, Me.ModulausrichtungHochkant, Me.DachKonstruktionenAusrichtungVertikal, _
                                                       DachKonstruktionen.Item(0).ArtDerDachkonstruktion, Me.Gestellsystem.SchienenbreiteEindimensional_m, Me.RoofElemente, Me.outofroof, UeberknragarmRechts, _
                                               Me.Gestellsystem.EndklemmAbstand_m * 100)

            ' Writes the list passed to the check back to PvModule.
            PvModule = modulFelder
        End If
    End Sub

#Region "Überschriebene Methoden"

    ''' <summary>
    ''' Ermittelt anhand der verwendeten Parameter die erforderliche Anzahl an Haken pro Quadratmeter.
    ''' </summary>
    Protected Overrides Function getHakenProQmTheoretisch() As Double
        ' Derives the required hooks per square metre from roof pitch, module height along the
        ' slope, wind pressure and snow load.
        Dim hakenProQmTheoretisch As Double
        Dim modulbreite As Double
        Dim modulhoehe As Double
        Dim neigung As Double
        Dim schneelast As Double
        Dim winddruck As Double

        neigung = Me.UserRoofComplete.DachNeigung_grad

        'Umrechnen der Modulmaße (mm --> m)
        modulhoehe = Me.UserRoofComplete.PVModul.Laenge_mm / 1000
        modulbreite = Me.UserRoofComplete.PVModul.Breite_mm / 1000
        ' In landscape the module dimensions swap, so modulhoehe is always the dimension along the
        ' slope that the table is looked up by.
        If (Not Me.ModulausrichtungHochkant) Then
            modulhoehe = Me.UserRoofComplete.PVModul.Breite_mm / 1000
            modulbreite = Me.UserRoofComplete.PVModul.Laenge_mm / 1000
        End If

        winddruck = Me.Gestellsystem.Winddruck_kN_pro_m2
        schneelast = Me.Gestellsystem.SchneelastAmBoden_kN_pro_m2

        ' 0.5 is the fallback when the fastener has no statics table.
        hakenProQmTheoretisch = 0.5
        If (Not Me.Gestellsystem.Befestigungsmittel.StatikWerteTabelle Is Nothing) Then
            hakenProQmTheoretisch = DirectCast(Me.Gestellsystem.Befestigungsmittel.StatikWerteTabelle, Galnelio.Statik.StatikWerteTabelle).getTabellenwert(CDec(neigung), CDec(modulhoehe), CDec(winddruck), CDec(schneelast))
        End If

        ' Trapezoidal sheet replaces any table value. The formula reduces to 1 / (0.6 ×
        ' modulhoehe); for a 1.7 m module height that is 1 / 1.02 ≈ 0.98 per m².
        If (DatenZeichnung.Dacheindeckung = Galnelio.Typ.Dacheindeckung.TRAPEZBLECH) Then
            hakenProQmTheoretisch = modulbreite / 0.6 * 2 / (modulhoehe * modulbreite) / 2
        End If

        ' The 0.5 minimum applies only to fasteners that are neither hooks nor hanger bolts; hooks
        ' and hanger bolts may return lower values.
        If (Not Me.Gestellsystem.Befestigungsmittel.istHaken() AndAlso Not Me.Gestellsystem.Befestigungsmittel.istStockSchraube() AndAlso hakenProQmTheoretisch < 0.5) Then
            Return 0.5
        End If

        Return hakenProQmTheoretisch
    End Function

    ''' <summary>
    ''' Verlängert die Schienen ausgehend vom übergebenen Modul in die angegebene Richtung und bestimmt die Befestigungspunkte neu.
    ''' </summary>
    Public Overrides Sub schienenVerlaengern(ByVal p_Modul As PVModul, ByVal p_Richtung As Galnelio.Typ.Richtung)
        Dim modulFeld As ModulField

        Dim modFelderVerlaengern As List(Of PVModul)
        Dim modFelderBuendig As List(Of PVModul)

        Dim modFelderVerlaengernVert As List(Of PVModul)

        Dim vertikaleDks As List(Of DACHKONSTRUKTION)

        Dim kombinierterSchienenEinstieg As Boolean

        Dim modulPruefung As PVModul

        modFelderBuendig = New List(Of PVModul)
        modFelderVerlaengern = New List(Of PVModul)

        ' Splits the modules along the edge in the given direction into those to extend and those
        ' that stay flush, filling both lists passed in.
        RoofElemente.setListenMitModulenGleicherKanteVonRefModulAbhaengigRichtung(p_Modul, p_Richtung, modFelderVerlaengern, modFelderBuendig)

        'Die Module Sammeln welche Verlängert werden sollen
        modFelderVerlaengernVert = New List(Of PVModul)
        For Each modul As PVModul In modFelderVerlaengern
            ' Each module is resolved by ID to this field's own instance, and only modules
            ' relevant in that direction are kept.
            modulPruefung = DirectCast(getModul(modul.ID), PVModul)
            If (istModulRelevantZumVerlaengern(modulPruefung, p_Richtung)) Then
                modFelderVerlaengernVert.Add(modulPruefung)
            End If
        Next

        kombinierterSchienenEinstieg = Me.DachKonstruktionenAusrichtungVertikal
        modulFeld = Nothing

        ' The target module field is looked up by the first module's field ID. A failed lookup is
        ' swallowed and leaves modulFeld as Nothing for the overhang correction.
        If (Not modFelderVerlaengernVert Is Nothing AndAlso modFelderVerlaengernVert.Count > 0) Then
            Dim modulFeldID As Integer = -1
            modulFeldID = RoofElemente.getModulFeldID(modFelderVerlaengernVert.Item(0).ID)
            Try
                modulFeld = RoofElemente.ListeModulFelder(modulFeldID)
            Catch ex As Exception
            End Try
        End If

        ' Adjusts the rail overhang for the collected modules before fastening points are rebuilt,
        ' so the new points follow the lengthened rails.
        GestellsystemFunktionen.UeberkragungKoriegierenEinlagig(modFelderVerlaengernVert, p_Richtung, Schienen, RoofElemente.GesamteDachkonstruktionAufDach, Me.ModulausrichtungHochkant, Me.DachKonstruktionenAusrichtungVertikal, _
                                       DachKonstruktionen.Item(0).ArtDerDachkonstruktion, Me.Gestellsystem.SchienenbreiteEindimensional_m, kombinierterSchienenEinstieg, _
                                       Me.Gestellsystem.EndklemmAbstand_m * 100, modulFeld)

        ' Extended modules count as valid again and drop out of FehlerhafteModule.
        For Each modul As PVModul In modFelderVerlaengernVert
            modul.HasError = False
        Next

        vertikaleDks = New List(Of DACHKONSTRUKTION)

        ' Despite the variable name, this collects horizontal members in the non-vertical case.
        ' Only members of the same type as the first entry of DachKonstruktionen are considered.
        For Each dk As DACHKONSTRUKTION In RoofElemente.GesamteDachkonstruktionAufDach

            If (dk.ArtDerDachkonstruktion <> Me.DachKonstruktionen.Item(0).ArtDerDachkonstruktion) Then
                Continue For
            End If

            ' A member is kept when its extent lies within the field bounds widened by
            ' AbstandDK_cm on each side, with 1 cm tolerance. For example, with Links_m 2.0,
            ' Rechts_m 5.0 and a spacing of 80 cm, left_cm must be ≥ 119 and right_cm ≤ 581.
            If (Me.DachKonstruktionenAusrichtungVertikal) Then
                If (dk.left_cm + 1 >= Me.Links_m * 100 - Me.AbstandDK_cm AndAlso
                    Me.Rechts_m * 100 + Me.AbstandDK_cm >= dk.right_cm - 1 AndAlso
                    dk.IstVertikal()) Then
                    vertikaleDks.Add(dk)
                End If
            ElseIf (dk.top_cm(True) + 1 >= Me.Oben_m * 100 - Me.AbstandDK_cm AndAlso
                    Me.Unten_m * 100 + Me.AbstandDK_cm >= dk.Bottom_cm(True) - 1 AndAlso
                    dk.istHorizontal()) Then
                vertikaleDks.Add(dk)
            End If

        Next

        ' Old points are discarded, so every point is recomputed against the extended rails.
        BefestigungsPunkte.Clear()

        GestellsystemFunktionen.setzeBefestigungspunkteDkKreuzungsPunkt(BefestigungsPunkte, Schienen, vertikaleDks, RoofElemente, _
                                                    Me.DachKonstruktionenAusrichtungVertikal, _
                                                    Me.DatenZeichnung.BreiteDachkonstruktion_cm)

        'Diese Methode übernimmt bereits die Validierung ob Dachhaken am Platz existieren. Die Prüfung der bestehenden Haken ist in der Selektierung enthalten.
        DachhakenSelecktieren(vertikaleDks)

        ' The cantilever check runs last because it works on the freshly selected points.
        kragArmPruefen()
    End Sub

#End Region

#Region "Gestellsystem"

    ''' <summary>
    ''' Anbindung der Gestellsystemkomponeneten in das Modulfeld an das vorhandene Dacheindeckungssystem.
    ''' </summary>
    Public Overrides Sub setzeGestellsystem()
        ' These locals shadow the properties of the same name; they are assigned back after each
        ' helper call.
        Dim BefestigungsPunkte As List(Of RAFTERPOINT)
        Dim Schienen As List(Of RAIL)

        Dim dkVertikal As Boolean

        dkVertikal = Me.DachKonstruktionenAusrichtungVertikal

        ' Cleared before the feasibility check, so an early return leaves the field with no rails
        ' and no points.
        Me.Schienen.Clear()
        Me.BefestigungsPunkte.Clear()

        If (Not BerechnungMoeglich(Me.Gestellsystem.Modul)) Then
            Return
        End If

        'Setzte Schienen in Modulfeld
        Schienen = Me.Schienen
        ' Rails are laid from the module column and row maps, using end clamp distance, rail
        ' width, tolerance, vertical spacing and drawing scale.
        GestellsystemFunktionen.setzeSchienenEinlegeschienen(Schienen, Me.ModulSpaltenVonLinks, Me.ModulReihenVonOben, Me.Gestellsystem.EndklemmAbstand_m, Me.Gestellsystem.SchienenbreiteEindimensional_m, Me.Skalierungsfaktor, Me.RoofElemente, dkVertikal, Me.Gestellsystem.Toleranz_m, Me.Gestellsystem.VertikalAbstand_m(Me.ModulausrichtungHochkant))
        Me.Schienen = Schienen

        ' Without matching roof members no points can be placed, and every module is flagged as
        ' erroneous instead.
        If Me.DachKonstruktionen.Count > 0 Then

            BefestigungsPunkte = Me.BefestigungsPunkte

            'Festlegen der Schienen und Bflist
            GestellsystemFunktionen.setzeBefestigungspunkteDkKreuzungsPunkt(BefestigungsPunkte, Me.Schienen, Me.DachKonstruktionen, _
                                                        Me.RoofElemente, _
                                                        Me.DachKonstruktionenAusrichtungVertikal, _
                                                        Me.DatenZeichnung.BreiteDachkonstruktion_cm)

            Me.BefestigungsPunkte = BefestigungsPunkte
            ' Selection must follow crossing-point placement, because it only marks points that
            ' already exist.
            Me.DachhakenSelecktieren(Me.DachKonstruktionen)

            kragArmPruefen()
            ' The extension check comes after the cantilever check so it sees the adjusted rails
            ' and points.
            fehlerhafteModuleAufVerlaengernPruefen()
        Else
            For Each modul As PVModul In PvModule
                modul.HasError = True
            Next
        End If

    End Sub

    Public Overrides Sub setzeGestellsystemInRoofelemente(ByRef r_roofElemente As Galnelio.Dachzeichnung.RoofElemente, ByRef r_bedarfsListe As Galnelio.Dachzeichnung.BedarfsListe.BedarfsListe)
        ' Appends rather than replaces, so calling this twice for one field adds its rails and
        ' points twice.
        r_roofElemente.ListeSchienen.AddRange(Me.Schienen)
        r_roofElemente.RafterPoints.AddRange(Me.BefestigungsPunkte)

        'Vorläufig werden auf Modulebene die Bedarfspunkte in der Bedarfsliste aufsummiert.
        r_bedarfsListe.AnzahlEndklemmen_St += anzahlEndklemmen
        r_bedarfsListe.AnzahlMittelklemmen_St += anzahlMittelklemmen
        r_bedarfsListe.AnzahlBefestigungsmittel_St += anzahlBefestigungsmittel
        r_bedarfsListe.AnzahlAufstaenderungsStuetzen_St += anzahlModulhalter
    End Sub

    ''' <summary>
    ''' Appends to existing rails and points without clearing them first.
    ''' </summary>
    Public Overrides Sub setzeGestellsystemInModulfeld(ByVal p_schienen As List(Of RAIL), ByVal p_bfm As List(Of RAFTERPOINT))
        Me.Schienen.AddRange(p_schienen)
        Me.BefestigungsPunkte.AddRange(p_bfm)
    End Sub

#End Region

#End Region

    ''' <summary>
    ''' Portrait and landscape modules are grouped separately, each with its own horizontal and
    ''' vertical gaps, so one field never mixes the two orientations.
    ''' </summary>
    Public Overrides Function erzeugeZusammenGefassteModulFelder(ByVal p_ListeModule As ICollection(Of PVModul),
                                             ByVal p_HochkantAbstandHorizontal_mm As Double, ByVal p_HochkantAbstandVertikal_mm As Double,
                                             ByVal p_QuerAbstandHorizontal_mm As Double, ByVal p_QuerAbstandVertikal_mm As Double,
                                             ByRef r_Dach As Galnelio.Dachzeichnung.UserRoofComplete, ByVal p_EinrueckungMontageschieneProzent As Double) As ICollection(Of IModulFeld)

        Dim listeModulHochkant As List(Of PVModul) = New List(Of PVModul)
        Dim listeModulQuer As List(Of PVModul) = New List(Of PVModul)

        For Each modul In p_ListeModule
            If (modul.Hochkant) Then
                listeModulHochkant.Add(modul)
            Else
                listeModulQuer.Add(modul)
            End If
        Next

        Dim listeModulFelder As List(Of IModulFeld) = New List(Of IModulFeld)

        Dim listeModulFeldHK = erzeugeZusammenGefassteModulFelder(listeModulHochkant, p_HochkantAbstandHorizontal_mm, p_HochkantAbstandVertikal_mm, r_Dach)
        ' The overload returns Nothing for an empty group, hence the checks before adding.
        If (Not listeModulFeldHK Is Nothing) Then
            listeModulFelder.AddRange(listeModulFeldHK)
        End If

        Dim listeModulFeldQuer = erzeugeZusammenGefassteModulFelder(listeModulQuer, p_QuerAbstandHorizontal_mm, p_QuerAbstandVertikal_mm, r_Dach)
        If (Not listeModulFeldQuer Is Nothing) Then
            listeModulFelder.AddRange(listeModulFeldQuer)
        End If

        Return listeModulFelder
    End Function

    ''' <summary>
    ''' Links modules into neighbours by gap distance, then splits them into connected groups, one
    ''' new field per group.
    ''' </summary>
    Private Shared Overloads Function erzeugeZusammenGefassteModulFelder(ByVal p_ListeModule As ICollection(Of PVModul),
                                             ByVal p_AbstandHorizontal_mm As Double, ByVal p_AbstandVertikal_mm As Double,
                                              ByRef r_dach As Galnelio.Dachzeichnung.UserRoofComplete) As ICollection(Of IModulFeld)

        ' Gaps are widened by 1% so that rounding does not break a neighbour link; 20 mm becomes
        ' 20.2 mm.
        Dim randAddion As Double = 0.01

        p_AbstandHorizontal_mm = p_AbstandHorizontal_mm * (1 + randAddion)
        p_AbstandVertikal_mm = p_AbstandVertikal_mm * (1 + randAddion)

        ' Neighbour lists are reset first, so repeated calls do not pile up stale links.
        For Each modul In p_ListeModule
            modul.LinkeNachbarn = New List(Of PVModul)
            modul.RechteNachbarn = New List(Of PVModul)
            modul.ObereNachbarn = New List(Of PVModul)
            modul.UntereNachbarn = New List(Of PVModul)
        Next

        ' Die Module die weniger als die Abstände voneinander entfernt liegen werden einander zugeordnet.
        For Each modul1 In p_ListeModule
            Dim boxLeft As Double = modul1.PositionInMM.X
            Dim boxRight As Double = modul1.PositionInMM.X + modul1.sizeInMM.Width
            Dim boxTop As Double = modul1.PositionInMM.Y
            Dim boxBottom As Double = modul1.PositionInMM.Y + modul1.sizeInMM.Height

            ' Every ordered pair is tested and links are stored on both modules. A pair missed
            ' from one side can therefore still be linked when the roles swap.
            For Each modul2 As PVModul In p_ListeModule
                If (modul1 Is modul2) Then
                    Continue For
                End If

                Dim modul2boxLeft As Double = modul2.PositionInMM.X
                Dim modul2boxRight As Double = modul2.PositionInMM.X + modul2.sizeInMM.Width
                Dim modul2boxTop As Double = modul2.PositionInMM.Y
                Dim modul2boxBottom As Double = modul2.PositionInMM.Y + modul2.sizeInMM.Height

                ' modul2 is a left neighbour when its right edge lies strictly left of modul1 and
                ' within the gap. It must also overlap vertically, meaning its top or bottom lies
                ' within modul1's span.
                If (modul2boxRight + p_AbstandHorizontal_mm >= boxLeft AndAlso modul2boxRight < boxLeft) Then
                    'Prüfung ob modul2 links neben modul 1 liegt
                    If ((modul2boxTop >= boxTop AndAlso modul2boxTop <= boxBottom) OrElse
                        (modul2boxBottom >= boxTop AndAlso modul2boxBottom <= boxBottom)) Then

                        If (Not modul1.LinkeNachbarn.Contains(modul2)) Then
                            modul1.LinkeNachbarn.Add(modul2)
                        End If
                        If (Not modul2.RechteNachbarn.Contains(modul1)) Then
                            modul2.RechteNachbarn.Add(modul1)
                        End If
                    End If
                End If

                ' Mirror of the left test: modul2's left edge must lie strictly right of modul1's
                ' right edge and within the gap.
                If (modul2boxLeft - p_AbstandHorizontal_mm <= boxRight AndAlso modul2boxLeft > boxRight) Then
                    'Prüfung ob modul2 rechts neben modul 1 liegt
                    If ((modul2boxTop >= boxTop AndAlso modul2boxTop <= boxBottom) OrElse
                        (modul2boxBottom >= boxTop AndAlso modul2boxBottom <= boxBottom)) Then

                        If (Not modul1.RechteNachbarn.Contains(modul2)) Then
                            modul1.RechteNachbarn.Add(modul2)
                        End If
                        If (Not modul2.LinkeNachbarn.Contains(modul1)) Then
                            modul2.LinkeNachbarn.Add(modul1)
                        End If
                    End If
                End If

                ' Above uses a strict comparison. Exactly touching modules stacked vertically are
                ' linked through the below test instead, which accepts equality.
                If (modul2boxBottom + p_AbstandVertikal_mm >= boxTop AndAlso modul2boxBottom < boxTop) Then
                    'Prüfung ob modul2 oberhalb von modul 1 liegt
                    If ((modul2boxLeft >= boxLeft AndAlso modul2boxLeft <= boxRight) OrElse
                        (modul2boxRight >= boxLeft AndAlso modul2boxRight <= boxRight)) Then

                        If (Not modul1.ObereNachbarn.Contains(modul2)) Then
                            modul1.ObereNachbarn.Add(modul2)
                        End If
                        If (Not modul2.UntereNachbarn.Contains(modul1)) Then
                            modul2.UntereNachbarn.Add(modul1)
                        End If
                    End If
                End If

                ' Below accepts modul2's top equal to modul1's bottom, so a zero vertical gap
                ' still links the pair.
                If (modul2boxTop - p_AbstandVertikal_mm <= boxBottom AndAlso modul2boxTop >= boxBottom) Then
                    'Prüfung ob modul2 unterhalb von modul 1 liegt
                    If ((modul2boxLeft >= boxLeft AndAlso modul2boxLeft <= boxRight) OrElse
                        (modul2boxRight >= boxLeft AndAlso modul2boxRight <= boxRight)) Then

                        If (Not modul1.UntereNachbarn.Contains(modul2)) Then
                            modul1.UntereNachbarn.Add(modul2)
                        End If
                        If (Not modul2.ObereNachbarn.Contains(modul1)) Then
                            modul2.ObereNachbarn.Add(modul1)
                        End If
                    End If
                End If
            Next
        Next

        ' Eine Liste erstellen in der alle Module berücksichtigt werden
        Dim listeAllmodule As List(Of PVModul) = New List(Of PVModul)
        listeAllmodule.AddRange(p_ListeModule)

        ' Liste um die Module der Modulfelder zu speichern
        Dim listeModulfelder As List(Of IModulFeld) = Nothing

        ' Repeatedly takes the first unassigned module, collects its whole connected group, builds
        ' a field and removes the group. The loop ends once every module belongs to a field.
        While (listeAllmodule.Count > 0)
            ' Bestimmt eine Liste der NebenEinander liegenden Module
            Dim listeModulNebenEinander As List(Of PVModul) = New List(Of PVModul)
            listeModulNebenEinander = PVscout.Gestellsystem.StatischesModulfeld.erzeugeZusammenhaengendesFeld(listeAllmodule.Item(0), listeModulNebenEinander)

            ' The list is created only when there is a first group, so empty input returns
            ' Nothing.
            If (listeModulfelder Is Nothing) Then
                listeModulfelder = New List(Of IModulFeld)
            End If
            ' Each field is built through the private constructor from the group and the roof's
            ' RoofElemente1 and drawing data.
            listeModulfelder.Add(New EinlegesystemEinlagig(listeModulNebenEinander, r_dach.RoofElemente1, r_dach.DatenZeichnung))

            For Each modulDesModulfelder In listeModulNebenEinander
                listeAllmodule.Remove(modulDesModulfelder)
            Next
        End While

        Return listeModulfelder
    End Function

End Class
End Namespace
