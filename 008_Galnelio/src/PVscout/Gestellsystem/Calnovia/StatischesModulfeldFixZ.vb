' Groups PV modules into fields for the Calnovia Fix/Z system, then equips each field with rails,
' fixing points and clamp counts. Modules are split by orientation. Neighbours are linked within a
' gap tolerance, and linked modules are collected into StatischesModulfeldFixZ instances. For each
' field, setzeGestellsystem clears and rebuilds the rails, then fixing points at rail and
' roof-structure crossings, then selects the points, checks cantilevers and flags faulty modules.
' schienenVerlaengern repeats the fixing-point steps after an extension. The Schienen and
' BefestigungsPunkte lists are shared state: the methods fill them, and
' setzeGestellsystemInRoofelemente copies them and the clamp counts into the roof elements and the
' bill of materials.
Imports System.Drawing
Imports Calnovia.Montagesysteme
Imports Galnelio.Dachzeichnung.Controls
Imports PVscout.Dachzeichnung
Imports Galnelio.Typ
Imports Galnelio.Dachzeichnung
Imports Galnelio.Interface.Zeichnung
Imports PVscout.BaseGestellsystem
Imports Galnelio.Statik


Namespace PVscout.Gestellsystem.Calnovia

''' <summary>
''' Each instance is one connected field of modules with the same orientation. Its rails and fixing
''' points live in Schienen and BefestigungsPunkte.
''' </summary>
Public Class StatischesModulfeldFixZ
    Inherits StatischesModulfeld

    Public Sub New()
        MyBase.New()
    End Sub


    ''' <summary>
    ''' Ermittelt alle Module die zusammenhängend in einer Reihe oder Spalte liegen
    ''' und stellt sie zu einem Modulfeld zusammen
    ''' Dediziert für Calnovia Fix/Z
    ''' </summary>
    ''' <param name="p_ListeModule">
    ''' a.) Komplette Liste aller Module auf dem Dach/allen Dächern, 
    ''' oder
    ''' b.) Liste aller Module auf einer Fläche
    ''' </param>
    Public Overloads Overrides Function erzeugeZusammenGefassteModulFelder(ByVal p_ListeModule As ICollection(Of Galnelio.Dachzeichnung.Controls.PVModul), _
                                                                  ByVal p_HochkantAbstandHorizontal_mm As Double, _
                                                                  ByVal p_HochkantAbstandVertikal_mm As Double, _
                                                                  ByVal p_QuerAbstandHorizontal_mm As Double, _
                                                                  ByVal p_QuerAbstandVertikal_mm As Double, _
                                                                  ByRef r_Dach As UserRoofComplete, _
                                                                  ByVal p_EinrueckungMontageschieneProzent As Double) As ICollection(Of IModulFeld)
        ' Every module goes into exactly one of the two lists. Non-Hochkant (landscape) modules go
        ' into listeModule, so portrait and landscape fields are never mixed.
        Dim listeModule As New List(Of Galnelio.Dachzeichnung.Controls.PVModul)
        Dim listeModuleHochkant As New List(Of Galnelio.Dachzeichnung.Controls.PVModul)

        For Each modul In p_ListeModule
            If modul.Hochkant = True Then
                listeModuleHochkant.Add(modul)
            Else
                listeModule.Add(modul)
            End If
        Next

        'für alle Module die obere, untere, linke und rechte Nachbarn ermitteln!
        Dim listeModulfelder As New List(Of IModulFeld)
        ' Only the horizontal gap is passed for each orientation; the vertical tolerance is 0. A
        ' Nothing result (empty input) is skipped, so the combined list is empty rather than
        ' Nothing when no modules exist.
        Dim listeModulFeldHochkant = erzeugeZusammenGefassteModulFelder(listeModuleHochkant, p_HochkantAbstandHorizontal_mm, 0, r_Dach, p_EinrueckungMontageschieneProzent)
        If listeModulFeldHochkant IsNot Nothing Then
            listeModulfelder.AddRange(listeModulFeldHochkant)
        End If
        Dim listeModulfeldQuer = erzeugeZusammenGefassteModulFelder(listeModule, p_QuerAbstandHorizontal_mm, 0, r_Dach, p_EinrueckungMontageschieneProzent)
        If listeModulfeldQuer IsNot Nothing Then
            listeModulfelder.AddRange(listeModulfeldQuer)
        End If

        Return listeModulfelder

    End Function

    ''' <summary>
    ''' Ermittelt alle Module die zusammenhängend in einer Reihe oder Spalte liegen
    ''' und stellt sie zu einem Modulfeld zusammen
    ''' Dediziert für Calnovia Fix/Z
    ''' </summary>
    ''' <param name="p_ListeModule">
    ''' a.) Komplette Liste aller Module auf dem Dach/allen Dächern, 
    ''' oder
    ''' b.) Liste aller Module auf einer Fläche
    ''' </param>
    Private Overloads Shared Function erzeugeZusammenGefassteModulFelder(ByVal p_ListeModule As ICollection(Of Galnelio.Dachzeichnung.Controls.PVModul), _
                                                                  ByVal p_AbstandHorizontal_mm As Double, _
                                                                  ByVal p_AbstandVertikal_mm As Double, _
                                                                  ByRef r_dach As UserRoofComplete, _
                                                                  ByVal p_EinrueckungMontageschieneProzent As Double) As ICollection(Of IModulFeld)
        ' Widens the tolerance by 1% so small rounding in module positions does not drop a
        ' neighbour. For example, a 20 mm gap becomes 20.2 mm.
        Dim faktor As Double = 0.01
        p_AbstandHorizontal_mm = p_AbstandHorizontal_mm * (1 + faktor)
        p_AbstandVertikal_mm = p_AbstandVertikal_mm * (1 + faktor)
        ' Resets all four neighbour lists before linking, so links from an earlier run or from the
        ' other orientation group do not remain.
        For Each modul In p_ListeModule
            modul.LinkeNachbarn = New List(Of Galnelio.Dachzeichnung.Controls.PVModul)
            modul.RechteNachbarn = New List(Of Galnelio.Dachzeichnung.Controls.PVModul)
            modul.ObereNachbarn = New List(Of Galnelio.Dachzeichnung.Controls.PVModul)
            modul.UntereNachbarn = New List(Of Galnelio.Dachzeichnung.Controls.PVModul)
        Next

        ' Compares every ordered pair, O(n²). Each link is stored on both modules, and the
        ' Contains checks stop duplicates when the same pair comes up again in reverse.
        For Each modul In p_ListeModule

            Dim linkeKante As Double = modul.PositionInMM.X
            Dim rechteKante As Double = modul.PositionInMM.X + modul.sizeInMM.Width
            Dim obereKante As Double = modul.PositionInMM.Y
            Dim untereKante As Double = modul.PositionInMM.Y + modul.sizeInMM.Height

            For Each modul2 In p_ListeModule
                If modul Is modul2 Then Continue For

                Dim linkeKante2 As Double = modul2.PositionInMM.X
                Dim rechteKante2 As Double = modul2.PositionInMM.X + modul2.sizeInMM.Width
                Dim obereKante2 As Double = modul2.PositionInMM.Y
                Dim untereKante2 As Double = modul2.PositionInMM.Y + modul2.sizeInMM.Height

                'die Überprüfung, ob die Module direkt aneinandergrenzen
                'erfolgt mit einem Toleranzbereich p_abstand
                'Überprüfung, ob 2tes Modul im linken Bereich des 1ten Moduls liegt
                If rechteKante2 + p_AbstandHorizontal_mm >= linkeKante AndAlso rechteKante2 < linkeKante Then
                    ' Vertical overlap test. modul2's top or bottom edge must fall inside modul's
                    ' vertical span, inclusive. A modul2 that extends past both of modul's edges
                    ' passes neither clause and is not linked.
                    If (obereKante2 >= obereKante AndAlso obereKante2 <= untereKante) OrElse (untereKante2 >= obereKante AndAlso untereKante2 <= untereKante) Then
                    Else
                        ' Skips only the left registration. Control jumps to the right-side check,
                        ' so the remaining directions are still tested for this pair.
                        GoTo naechsteSeite
                    End If
                    If modul.LinkeNachbarn.Contains(modul2) = False Then
                        modul.LinkeNachbarn.Add(modul2)
                    End If
                    If modul2.RechteNachbarn.Contains(modul) = False Then
                        modul2.RechteNachbarn.Add(modul)
                    End If
                End If
naechsteSeite:
                'Überprüfung, ob 2tes Modul im rechten Bereich des 1ten Moduls liegt
                If linkeKante2 - p_AbstandHorizontal_mm <= rechteKante AndAlso linkeKante2 > rechteKante Then
                    If (obereKante2 >= obereKante AndAlso obereKante2 <= untereKante) OrElse (untereKante2 >= obereKante AndAlso untereKante2 <= untereKante) Then
                    Else
                        GoTo naechsteSeite2
                    End If
                    If modul.RechteNachbarn.Contains(modul2) = False Then
                        modul.RechteNachbarn.Add(modul2)
                    End If
                    If modul2.LinkeNachbarn.Contains(modul) = False Then
                        modul2.LinkeNachbarn.Add(modul)
                    End If
                End If
naechsteSeite2:
                'Überprüfung, ob 2tes Modul im oberen Bereich des 1ten Moduls liegt
                If untereKante2 + p_AbstandVertikal_mm >= obereKante AndAlso untereKante2 < obereKante Then
                    ' Horizontal overlap test. modul2's left or right edge must lie inside modul's
                    ' horizontal span, inclusive.
                    If (linkeKante2 >= linkeKante AndAlso linkeKante2 <= rechteKante) OrElse (rechteKante2 >= linkeKante AndAlso rechteKante2 <= rechteKante) Then
                    Else
                        GoTo naechsteSeite3
                    End If
                    If modul.ObereNachbarn.Contains(modul2) = False Then
                        modul.ObereNachbarn.Add(modul2)
                    End If
                    If modul2.UntereNachbarn.Contains(modul) = False Then
                        modul2.UntereNachbarn.Add(modul)
                    End If
                End If
naechsteSeite3:
                'Überprüfung, ob 2tes Modul im unteren Bereich des 1ten Moduls liegt
                If obereKante2 - p_AbstandVertikal_mm <= untereKante AndAlso obereKante2 >= untereKante Then
                    If (linkeKante2 >= linkeKante AndAlso linkeKante2 <= rechteKante) OrElse (rechteKante2 >= linkeKante AndAlso rechteKante2 <= rechteKante) Then
                    Else
                        ' This is the last of the four checks, so skipping here simply moves on to
                        ' the next modul2.
                        Continue For
                    End If
                    If modul.UntereNachbarn.Contains(modul2) = False Then
                        modul.UntereNachbarn.Add(modul2)
                    End If
                    If modul2.ObereNachbarn.Contains(modul) = False Then
                        modul2.ObereNachbarn.Add(modul)
                    End If
                End If
            Next
        Next

        'aus den Nachbarn die zusammenhängenden Modulfelder bilden
        Dim listModuleToProcess As New List(Of Galnelio.Dachzeichnung.Controls.PVModul)
        ' Works on a copy, so removing processed modules leaves the caller's collection untouched.
        listModuleToProcess.AddRange(p_ListeModule)
        ' Stays Nothing when the input is empty. This is why the public overload checks both
        ' results for Nothing.
        Dim l_Modulfelder As List(Of IModulFeld) = Nothing
        While listModuleToProcess.Count > 0
            Dim liste As New List(Of Galnelio.Dachzeichnung.Controls.PVModul)
            ' Seeds a group from the first pending module. Every module in the returned group is
            ' removed below, so it is not seeded or assigned again.
            liste = erzeugeZusammenhaengendesFeld(listModuleToProcess(0), liste)
            If l_Modulfelder Is Nothing Then l_Modulfelder = New List(Of IModulFeld)
            ' Every field gets the roof's elements, the drawing data and the same rail inset
            ' percentage.
            l_Modulfelder.Add(New StatischesModulfeldFixZ(liste, r_dach.RoofElemente1, r_dach.DatenZeichnung, p_EinrueckungMontageschieneProzent))
            For Each modulimfeld In liste
                listModuleToProcess.Remove(modulimfeld)
            Next
        End While

        Return l_Modulfelder
    End Function

    ''' <summary>
    ''' Private, so fields are created only by the grouping function above. The inset percentage is
    ''' stored for the later rail layout in setzeGestellsystem.
    ''' </summary>
    Private Sub New(ByVal p_Module As List(Of Galnelio.Dachzeichnung.Controls.PVModul), ByVal p_Roofelemente As RoofElemente, ByVal p_DatenZeichnung As DatenDachzeichnung, ByVal p_EinrueckungMontageschieneProzent As Double)
        MyBase.New(p_Module, p_Roofelemente, p_DatenZeichnung)
        EinrueckungMontageschieneProzent = p_EinrueckungMontageschieneProzent
    End Sub


    ''' <summary>
    ''' Created on first access, so callers can Clear or AddRange without a null check. Assigning
    ''' Nothing just causes a fresh empty list on the next Get.
    ''' </summary>
    Public Property Schienen() As List(Of Rail)
        Get
            If m_Schienen Is Nothing Then m_Schienen = New List(Of Rail)
            Return m_Schienen
        End Get
        Set(ByVal value As List(Of Rail))
            m_Schienen = value
        End Set
    End Property
    Private m_Schienen As List(Of Rail)

    ''' <summary>
    ''' Same lazy creation as Schienen. Holds all crossing points; only the selected ones count as
    ''' fixings.
    ''' </summary>
    Public Property BefestigungsPunkte() As List(Of Galnelio.Dachzeichnung.Controls.RafterPoint)
        Get
            If m_BefestigungsPunkte Is Nothing Then m_BefestigungsPunkte = New List(Of Galnelio.Dachzeichnung.Controls.RafterPoint)
            Return m_BefestigungsPunkte
        End Get
        Set(ByVal value As List(Of Galnelio.Dachzeichnung.Controls.RafterPoint))
            m_BefestigungsPunkte = value
        End Set
    End Property
    Private m_BefestigungsPunkte As List(Of Galnelio.Dachzeichnung.Controls.RafterPoint)

#Region "Convenience-Eigenschaften - von Aussen12 verwendet"

    Public ReadOnly Property Gestellsystem() As FixZ
        Get
            Return DatenZeichnung.Gestellsystem
        End Get
    End Property

    ''' <summary>
    ''' Sheet-metal roofs with Hochsicken shown and fixing on the roof covering are checked first.
    ''' Such a roof yields vertical BLECHDACH structures even if it is also a rafter roof. All other
    ''' roofs except rafter roofs use the horizontal structures.
    ''' </summary>
    Private ReadOnly Property DachKonstruktionen() As List(Of Galnelio.Dachzeichnung.Controls.Dachkonstruktion)
        Get
            'Calnovia:  Spezialbehandlung für Blechdachelemente
            If DatenZeichnung.HochsickenAnzeigen AndAlso DatenZeichnung.BaseGestellsystem.istBefestiungAufDachEindeckung() Then
                Return getVertikaleDk(Galnelio.Typ.Dachkonstruktion.BLECHDACH)
            End If
            'Calnovia: Spezialbehandlung für Sparrendach
            If DatenZeichnung.DachKonstruktion = Galnelio.Typ.Dachkonstruktion.SPARRENDACH Then
                Return getVertikaleDk(Galnelio.Typ.Dachkonstruktion.SPARRENDACH)
            End If

            Return getHorizontaleDk()
        End Get
    End Property

    ''' <summary>
    ''' Repeats the two conditions of DachKonstruktionen, so this flag always matches the
    ''' orientation of the list returned there.
    ''' </summary>
    Private ReadOnly Property DachKonstruktionenAusrichtungVertikal() As Boolean

        Get
            'Calnovia: Spezialbehandlung für Blechdachelemente
            If DatenZeichnung.HochsickenAnzeigen AndAlso DatenZeichnung.BaseGestellsystem.istBefestiungAufDachEindeckung() Then
                Return True
            End If
            'Calnovia: Spezialbehandlung für Sparrendach
            If DatenZeichnung.DachKonstruktion = Galnelio.Typ.Dachkonstruktion.SPARRENDACH Then
                Return True
            End If

            Return False
        End Get
    End Property

    Private ReadOnly Property HakenProQm() As Double
        Get
            Return getHakenProQmTheoretisch()
        End Get
    End Property

    ''' <summary>
    ''' Uses the Hochsicken spacing only when the structures are vertical and Hochsicken are shown.
    ''' For example, a rafter roof without Hochsicken returns AbstandDachkonstruktion_cm.
    ''' </summary>
    Private ReadOnly Property AbstandDK_cm() As Double
        Get
            If DachKonstruktionenAusrichtungVertikal Then
                'Abstand Hochsicken
                If DatenZeichnung.HochsickenAnzeigen Then
                    Return DatenZeichnung.AbstandHochSicken_cm
                Else
                    Return DatenZeichnung.AbstandDachkonstruktion_cm
                End If
            End If

            Return DatenZeichnung.AbstandDachkonstruktion_cm
        End Get
    End Property

    ''' <summary>
    ''' Same case split as AbstandDK_cm, but for width instead of spacing.
    ''' </summary>
    Private ReadOnly Property BreiteDK_cm() As Double
        Get
            If DachKonstruktionenAusrichtungVertikal Then
                'Abstand Hochsicken
                If DatenZeichnung.HochsickenAnzeigen Then
                    Return DatenZeichnung.BreiteHochSicke_cm
                Else
                    Return DatenZeichnung.BreiteDachkonstruktion_cm
                End If
            End If

            Return DatenZeichnung.BreiteDachkonstruktion_cm
        End Get
    End Property

    Public ReadOnly Property anzahlEndklemmen() As Integer
        Get
            ' Two end clamps per rail, so 3 rails give 6.
            Return Schienen.Count * 2 'immer doppelt
        End Get
    End Property
    ''' <summary>
    ''' Each row or column of n modules has n−1 joints, each with two mid clamps. A row of 4 gives
    ''' (4−1)·2 = 6. Portrait fields count the rows from the top; landscape fields count the columns
    ''' from the left.
    ''' </summary>
    Public ReadOnly Property anzahlMittelklemmen() As Integer
        Get
            Dim reihe As ModulReihe
            Dim spalte As ModulSpalte
            Dim count As Integer = 0

            If ModulausrichtungHochkant Then

                For Each liste In ModulReihenVonOben.Values
                    For Each reihe In liste
                        count += (reihe.ModuleDerReihe.Count - 1) * 2 'immer doppelt
                    Next
                Next
            Else
                For Each liste In ModulSpaltenVonLinks.Values
                    For Each spalte In liste
                        count += (spalte.PVModule.Count - 1) * 2                 'Calnovia Fix/z - immer doppelt
                    Next
                Next
            End If

            Return count
        End Get
    End Property

    Public ReadOnly Property anzahlBefestigungsmittel() As Integer
        Get
            ' Only points with Selected set are counted; unselected crossing points stay in the
            ' list.
            Return BefestigungsPunkte.FindAll(Function(bfp) bfp.Selected).Count
        End Get
    End Property

    ''' <summary>
    ''' Builds a new list on every access, so changes to the result do not affect the field.
    ''' </summary>
    Public ReadOnly Property FehlerhafteModule() As List(Of Galnelio.Dachzeichnung.Controls.PVModul)
        Get
            Dim liste As New List(Of Galnelio.Dachzeichnung.Controls.PVModul)
            For Each modul In PvModule
                If modul.HasError Then
                    liste.Add(modul)
                End If
            Next
            Return liste
        End Get
    End Property

#End Region

    Private ReadOnly Property BaseGestellsystem As PVscout.BaseGestellsystem.Calnovia
        Get
            Return DatenZeichnung.BaseGestellsystem
        End Get
    End Property

    ''' <summary>
    ''' Looks up hooks per m² from the fastener table, using roof pitch, module height in metres,
    ''' wind pressure and ground snow load. Height is the module length for portrait and the width
    ''' for landscape; 1700 mm becomes 1.7.
    ''' </summary>
    Protected Overrides Function getHakenProQmTheoretisch() As Double
        Dim l_HakenProQm As Double
        Dim dachneigung As Double = UserRoofComplete.DachNeigung_grad
        Dim modulHoehe_m As Double = CDbl(UserRoofComplete.PVModul.Laenge_mm / 1000)
        If Not ModulausrichtungHochkant Then
            modulHoehe_m = CDbl(UserRoofComplete.PVModul.Breite_mm / 1000)
        End If
        Dim windlast As Double = CDbl(Gestellsystem.Winddruck_kN_pro_m2)
        Dim schneelast As Double = CDbl(Gestellsystem.SchneelastAmBoden_kN_pro_m2)

        ' Default of 1 is used when no fastener entry exists for the current Mitaufliegen setting.
        l_HakenProQm = 1
        If Gestellsystem.Befestigungsmittel(Gestellsystem.Mitaufliegen) IsNot Nothing Then
            l_HakenProQm = CDbl(Gestellsystem.Befestigungsmittel(Gestellsystem.Mitaufliegen).getTabellenwert(CDec(dachneigung), CDec(modulHoehe_m), CDec(windlast), CDec(schneelast)))
        End If

        ' Hooks and stock screws return the table value unchanged, even below 1. Other fasteners
        ' are raised to at least 1, so 0.6 becomes 1.
        If Gestellsystem.Befestigungsmittel.istHaken() Then Return l_HakenProQm
        If Gestellsystem.Befestigungsmittel.istStockSchraube() Then Return l_HakenProQm

        If l_HakenProQm < 1 Then Return 1
        Return l_HakenProQm
    End Function

#Region "Verlangern"

    ''' <summary>
    ''' Extends the rails of the modules along one edge in the given direction. It then rebuilds the
    ''' fixing points from the roof structures near the field, reselects them and rechecks
    ''' cantilevers.
    ''' </summary>
    Public Overrides Sub schienenVerlaengern(ByVal p_Modul As Galnelio.Dachzeichnung.Controls.PVModul, ByVal p_Richtung As Richtung)
        Dim listeNeuerModule As New List(Of Galnelio.Dachzeichnung.Controls.PVModul)
        Dim listeMitModulenGleicherKante As New List(Of Galnelio.Dachzeichnung.Controls.PVModul)
        RoofElemente.setListenMitModulenGleicherKanteVonRefModulAbhaengigRichtung(p_Modul, p_Richtung, listeMitModulenGleicherKante, listeNeuerModule)

        Dim listeModuleZumVerlaengern As New List(Of Galnelio.Dachzeichnung.Controls.PVModul)
        For Each modulGleicherKante In listeMitModulenGleicherKante
            ' Maps each module on the shared edge to this field's own instance by ID before
            ' testing whether it is relevant for extending.
            Dim modul As Galnelio.Dachzeichnung.Controls.PVModul = getModul(modulGleicherKante.ID)
            If istModulRelevantZumVerlaengern(modul, p_Richtung) Then
                listeModuleZumVerlaengern.Add(modul)
            End If
        Next

        Dim vertikal As Boolean = DachKonstruktionenAusrichtungVertikal
        Dim modulFeld As ModulField = Nothing
        If listeModuleZumVerlaengern IsNot Nothing AndAlso listeModuleZumVerlaengern.Count > 0 Then
            Dim idModulfeld As Integer = -1
            ' The field ID comes from the first relevant module. If the lookup throws, the
            ' exception is swallowed and modulFeld stays Nothing, which is passed on as such.
            idModulfeld = RoofElemente.getModulFeldID(listeModuleZumVerlaengern(0).ID)
            Try
                modulFeld = RoofElemente.ListeModulFelder(idModulfeld)
            Catch ex As Exception
            End Try
        End If

        ' Without roof structures nothing is extended, because DachKonstruktionen(0) is read.
        If DachKonstruktionen.Count = 0 Then Exit Sub
        ' The end clamp distance is passed in cm: metres times 100.
        GestellsystemFunktionen.UeberkragungKoriegierenEinlagig(listeModuleZumVerlaengern, p_Richtung, Schienen, RoofElemente.GesamteDachkonstruktionAufDach, ModulausrichtungHochkant, DachKonstruktionenAusrichtungVertikal, DachKonstruktionen(0).ArtDerDachkonstruktion, Gestellsystem.SchienenbreiteEindimensional_m, vertikal, CDbl(Gestellsystem.EndklemmAbstand_m * 100), modulFeld)

        ' Error flags on the extended modules are cleared, since their rails have just been
        ' corrected.
        For Each modul In listeModuleZumVerlaengern
            modul.HasError = False
        Next

        'nur die Dachkonstruktionen im Bereich des Modulfelds berücksichtigen
        Dim l_Dachkonstruktionen As New List(Of Galnelio.Dachzeichnung.Controls.Dachkonstruktion)
        ' Keeps structures of the same kind as the first one that lie within the field's extent
        ' widened by one structure spacing, with 1 cm slack. For vertical ones, with Links_m 2 and
        ' spacing 80 cm, dk.left_cm must be at least 119.
        For Each dk In RoofElemente.GesamteDachkonstruktionAufDach
            If dk.ArtDerDachkonstruktion <> DachKonstruktionen(0).ArtDerDachkonstruktion Then Continue For
            If DachKonstruktionenAusrichtungVertikal Then
                If CDbl(dk.left_cm + 1) >= Links_m * 100 - AbstandDK_cm AndAlso Rechts_m * 100 + AbstandDK_cm >= CDbl(dk.right_cm - 1) AndAlso dk.IstVertikal() Then
                    l_Dachkonstruktionen.Add(dk)
                End If
            Else
                If CDbl(dk.top_cm(True) + 1) >= Oben_m * 100 - AbstandDK_cm AndAlso Unten_m * 100 + AbstandDK_cm >= CDbl(dk.Bottom_cm(True) - 1) AndAlso dk.istHorizontal() Then
                    l_Dachkonstruktionen.Add(dk)
                End If
            End If
        Next

        'Alle BEfestigungspunkte erstellen
        BefestigungsPunkte.Clear()
        ' Fixing points are rebuilt at rail and structure crossings before selection and the
        ' cantilever check, because both of those read BefestigungsPunkte.
        GestellsystemFunktionen.setzeBefestigungspunkteDkKreuzungsPunkt(BefestigungsPunkte, Schienen, l_Dachkonstruktionen, RoofElemente, DachKonstruktionenAusrichtungVertikal, CDbl(DatenZeichnung.BreiteDachkonstruktion_cm))
        DachhakenSelecktieren(l_Dachkonstruktionen)

        kragArmPruefen()
    End Sub

#End Region

#Region "Gestellsystem anlegen und entfernen, Gestellsystem bedarfsermittlung"
    ''' <summary>
    ''' Rebuilds the whole mounting for this field: rails first, then fixing points, then their
    ''' selection, then the cantilever and faulty-module checks.
    ''' </summary>
    Public Overrides Sub setzeGestellsystem()
        Dim vertikal As Boolean = DachKonstruktionenAusrichtungVertikal

        ' Clears before the feasibility check, so an impossible calculation leaves the field with
        ' no rails rather than stale ones.
        Schienen.Clear()
        BefestigungsPunkte.Clear()

        If Not BerechnungMoeglich(Gestellsystem.Modul) Then Exit Sub

        ' Lays the rails from the module columns and rows. It uses the end clamp distance, rail
        ' width, scale factor, rail tolerance and the inset percentage given to the constructor.
        GestellsystemFunktionen.setzeSchienenMontageSchiene(Schienen, ModulSpaltenVonLinks, ModulReihenVonOben, _
                                    Gestellsystem.EndklemmAbstand_m, _
                                    Gestellsystem.SchienenbreiteEindimensional_m, _
                                    Skalierungsfaktor, _
                                    RoofElemente, _
                                    vertikal, _
                                    Gestellsystem.SchienenToleranz_m, _
                                    EinrueckungMontageschieneProzent)

        ' DachKonstruktionen is evaluated again here and in the calls below; its result depends
        ' only on the drawing data.
        If DachKonstruktionen.Count > 0 Then
            'die Befestigungspunkte neu berechnen, um eventuell vorhandener Dachkonstruktionen zu nutzen
            GestellsystemFunktionen.setzeBefestigungspunkteDkKreuzungsPunkt(BefestigungsPunkte, Schienen, DachKonstruktionen, RoofElemente, DachKonstruktionenAusrichtungVertikal, CDbl(DatenZeichnung.BreiteDachkonstruktion_cm))
            DachhakenSelecktieren(DachKonstruktionen)

            kragArmPruefen()

#Region "fehlerhafte Module bereinigen"

            ' Runs after the cantilever check, on the fixing points just selected.
            fehlerhafteModuleAufVerlaengernPruefen()

#End Region
        Else

#Region "nur zur Auswahl - unsels"

            ' Without roof structures no fixing points can be placed, so every module is flagged
            ' as faulty.
            For Each modul In PvModule
                modul.HasError = True
            Next

#End Region
        End If
    End Sub

    ''' <summary>
    ''' Appends the rails and points and adds the clamp and fastener counts to the running totals.
    ''' Calling it twice for the same field counts everything twice.
    ''' </summary>
    Public Overrides Sub setzeGestellsystemInRoofelemente(ByRef r_roofElemente As RoofElemente, ByRef r_bedarfsListe As Galnelio.Dachzeichnung.BedarfsListe.BedarfsListe)
        r_roofElemente.ListeSchienen.AddRange(Schienen)
        r_roofElemente.RafterPoints.AddRange(BefestigungsPunkte)
        r_bedarfsListe.AnzahlEndklemmen_St += anzahlEndklemmen
        r_bedarfsListe.AnzahlMittelklemmen_St += anzahlMittelklemmen
        r_bedarfsListe.AnzahlBefestigungsmittel_St += anzahlBefestigungsmittel
    End Sub
#End Region

#Region "Sonstiges"
    ''' <summary>
    ''' Appends to the existing lists without clearing them first.
    ''' </summary>
    Public Overrides Sub setzeGestellsystemInModulfeld(ByVal p_schienen As List(Of Rail), ByVal p_bfm As List(Of Galnelio.Dachzeichnung.Controls.RafterPoint))
        Schienen.AddRange(p_schienen)
        BefestigungsPunkte.AddRange(p_bfm)
    End Sub

    Protected Overrides Sub fehlerhafteModuleAufVerlaengernPruefen()
        ' Returns early only when there are no rails. It reads DachKonstruktionen(0), so it
        ' expects at least one roof structure.
        If Schienen.Count = 0 Then Exit Sub

        Dim vertikal As Boolean = DachKonstruktionenAusrichtungVertikal
        GestellsystemFunktionen.fehlerhafteModuleAufVerlaengernPruefenEinlagig(PvModule, BefestigungsPunkte, Schienen, RoofElemente.GesamteDachkonstruktionAufDach, ModulausrichtungHochkant, DachKonstruktionenAusrichtungVertikal, DachKonstruktionen(0).ArtDerDachkonstruktion, Gestellsystem.SchienenbreiteEindimensional_m, RoofElemente, outofroof, vertikal, CDbl(Gestellsystem.EndklemmAbstand_m * 100))
    End Sub

    Private Sub DachhakenSelecktieren(ByVal p_Dks As List(Of Galnelio.Dachzeichnung.Controls.Dachkonstruktion))
        ' When the utilisation dialog is shown, points are freed on every x-th structure, with
        ' jedeXteDk raised to at least 1. Otherwise the selection uses structure spacing, hooks
        ' per m², maximum fixing distance, generator area and the edge-zone sizes.
        If DatenZeichnung.AuslastungsDlgAnzeigen() Then
            GestellsystemFunktionen.selectiereBfpDkkomplettFrei(BefestigungsPunkte, Schienen, p_Dks, Math.Max(BaseGestellsystem.jedeXteDk, 1), RoofElemente, False, CDec(getBreiteRandbereichVertikal_m()), CDec(getHoeheRandbereichHorizontal_m()))
        Else
            GestellsystemFunktionen.selectiereBefestigungspunkte(BefestigungsPunkte, Schienen, p_Dks, RoofElemente, CDec(AbstandDK_cm), CDec(HakenProQm), Gestellsystem.MaximalerBefestigungsMittelabstandErsteDimension_m(ModulausrichtungHochkant), CDec(GeneratorFlaeche_m2), CDec(getBreiteRandbereichVertikal_m()), CDec(getHoeheRandbereichHorizontal_m()), False, True, False)
        End If
    End Sub

#Region "Überkragung"
    ''' <summary>
    ''' Oblique distance is taken into account (flag False) only on purlin roofs, unless Hochsicken
    ''' are shown with fixing on the roof covering. All other roofs ignore it.
    ''' </summary>
    Private Sub kragArmPruefen()
        Dim schraegeAbstandIgnorieren As Boolean = True
        If DatenZeichnung.HochsickenAnzeigen AndAlso DatenZeichnung.DachKonstruktion = Galnelio.Typ.Dachkonstruktion.PFETTENDACH AndAlso Not DatenZeichnung.BaseGestellsystem.istBefestiungAufDachEindeckung() Then
            schraegeAbstandIgnorieren = False
        ElseIf DatenZeichnung.DachKonstruktion = Galnelio.Typ.Dachkonstruktion.PFETTENDACH AndAlso Not DatenZeichnung.HochsickenAnzeigen Then
            schraegeAbstandIgnorieren = False
        End If

        ' Cantilever length and end clamp distance are converted from metres to millimetres, so
        ' 0.3 m becomes 300.
        Galnelio.Dachzeichnung.RoofElemente.UeberschrittenenKragarmPruefen(Gestellsystem.KragarmEindimensional_m * 1000, Gestellsystem.EndklemmAbstand_m * 1000, PvModule, _
                                                  Schienen, BefestigungsPunkte, RoofElemente, schraegeAbstandIgnorieren)
    End Sub
#End Region

#End Region

End Class
End Namespace
