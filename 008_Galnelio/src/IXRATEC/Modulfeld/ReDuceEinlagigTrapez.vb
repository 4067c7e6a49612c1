' Lays out the mounting system for a single-layer trapezoidal sheet-metal roof field and counts
' its parts for the bill of materials. Modules are first grouped into connected fields, one
' instance per field, with portrait and landscape modules kept apart. setzeGestellsystem then
' clears and rebuilds the Schienen and Befestiger lists and the clamp counters. Depending on the
' configured rail type it uses either short rail pieces at module edges ("Stick") or continuous
' rails per row ("Classic"). setzeGestellsystemInRoofelemente must run after that build, since it
' appends those lists to the roof elements and adds the counters to the bill. Load-dependent
' values are table lookups keyed by roof pitch, module height, wind pressure and ground snow load.
Imports Galnelio.Dachzeichnung
Imports Galnelio.Dachzeichnung.Controls
Imports Galnelio.Lastberechnung
Imports Galnelio.[Interface].Statik

Namespace IXRATEC.Modulfeld
Public Class ReDuceEinlagigTrapez
    Inherits PVscout.Gestellsystem.StatischesModulfeld

    ''' <summary>
    ''' End clamps collected by the rail builders. setzeGestellsystem resets this to zero, and
    ''' setzeGestellsystemInRoofelemente adds it to the bill with +=.
    ''' </summary>
    Dim m_AnzahlEndklemmen As Integer = 0
    Dim m_AnzahlMittelklemmen As Integer = 0

#Region "Standardroutinen"

    ''' <summary>
    ''' Looks up hooks per square metre in the fastener table for the drawing's material. Module
    ''' height is the module length for portrait and the width for landscape, converted from mm to m
    ''' (1650 mm gives 1.65 m). Wind pressure and ground snow load come from the rack system, not
    ''' from the project.
    ''' </summary>
    Protected Overrides Function getHakenProQmTheoretisch() As Double
        Dim l_Dachneigung_grad As Decimal = CDec(Me.UserRoofComplete.DachNeigung_grad)
        Dim l_Modulhoehe_m As Decimal = Me.UserRoofComplete.PVModul.Laenge_mm / 1000
        If Not ModulausrichtungHochkant Then
            l_Modulhoehe_m = Me.UserRoofComplete.PVModul.Breite_mm / 1000
        End If
        Dim l_Windlast_kN As Decimal = Gestellsystem.Winddruck_kN_pro_m2
        Dim l_Schneelast_kN As Decimal = Gestellsystem.SchneelastAmBoden_kN_pro_m2
        Return CDbl(Gestellsystem.Befestigungsmittel(DatenZeichnung.Materialart).getTabellenwert(l_Dachneigung_grad, l_Modulhoehe_m, l_Windlast_kN, l_Schneelast_kN))
    End Function

    'Bitte .net 2.0+ Routine verwenden
    ''' <summary>
    '''     Verschieben in den Gestellsystem-Dll's
    ''' </summary>
    ''' <param name="p_Modul"></param>
    ''' <param name="p_Richtung"></param>
    ''' <remarks></remarks>
    Public Overrides Sub schienenVerlaengern(ByVal p_Modul As PVModul, ByVal p_Richtung As Galnelio.Typ.Richtung)

    End Sub

    ''' <summary>
    ''' Typed view of the drawing's rack system. CType throws InvalidCastException if the drawing
    ''' holds a rack system of another type.
    ''' </summary>
    Private ReadOnly Property Gestellsystem() As PVscout.Gestellsystem.IXRATEC.ReDuceEinlagigTrapez
        Get
            Return CType(DatenZeichnung.Gestellsystem, PVscout.Gestellsystem.IXRATEC.ReDuceEinlagigTrapez)
        End Get
    End Property


    ''' <summary>
    ''' Rebuilds the layout from scratch. Clearing both lists and both counters first keeps repeated
    ''' calls from accumulating rails, points or clamps.
    ''' </summary>
    Public Overrides Sub setzeGestellsystem()
        Schienen.Clear()
        Befestiger.Clear()
        m_AnzahlEndklemmen = 0
        m_AnzahlMittelklemmen = 0
        ' When no calculation is possible the lists stay empty and the counters stay zero, so the
        ' later bill step adds nothing.
        If Not BerechnungMoeglich(Gestellsystem.Modul) Then
            Exit Sub
        End If
        ' The rail type chooses the layout: a match with the database lookup builds Stick pieces,
        ' any other type builds Classic rails.
        If Gestellsystem.Schienentyp = ModDatenbankIXRATEC.getDatabase_IXRATECSchienentyp("") Then
            ' Stick fastening points are derived from the rail pieces, so the rails must be built
            ' before the fasteners.
            Schienen = getSchienenReDuceStick()
            Befestiger = getBefestigerReDuceStick(Schienen)
        Else
            Schienen = getSchienenReDuceClassic()
            Befestiger = getBefestigerReDuceClassic()
        End If
    End Sub

    ''' <summary>
    '''     Setzt das Gestellsystem in die Roofelemente ein und trägt die Stückzahlen in die Bedarfsliste ein.
    ''' </summary>
    ''' <param name="r_roofElemente">Referenz auf die Roofelemente</param>
    ''' <remarks></remarks>
    Public Overrides Sub setzeGestellsystemInRoofelemente(ByRef r_roofElemente As Galnelio.Dachzeichnung.RoofElemente, ByRef r_bedarfsListe As Galnelio.Dachzeichnung.BedarfsListe.BedarfsListe)
        ' Appends to the roof elements rather than replacing their contents, so each module field
        ' adds its own rails and points.
        r_roofElemente.ListeSchienen.AddRange(Schienen)
        r_roofElemente.RafterPoints.AddRange(Me.Befestiger)
        r_bedarfsListe.AnzahlEndklemmen_St += Me.m_AnzahlEndklemmen
        r_bedarfsListe.AnzahlMittelklemmen_St += Me.m_AnzahlMittelklemmen
        ' Stick counts one fastening means per rail piece, while Classic counts one per fastening
        ' point.
        If Gestellsystem.Schienentyp = ModDatenbankIXRATEC.getDatabase_IXRATECSchienentyp("") Then
            r_bedarfsListe.AnzahlBefestigungsmittel_St += Schienen.Count
        Else
            r_bedarfsListe.AnzahlBefestigungsmittel_St += Befestiger.Count
        End If
        ' Anti-slip supports are only counted for framed modules. This is an assignment, not +=,
        ' so it replaces any value already in the bill.
        If Gestellsystem.Modul.ModulRahmen = Galnelio.Typ.PVModulrahmen.RAHMEN Then
            r_bedarfsListe.AnzahlAufstaenderungsStuetzen_St = getAnzAbrutschsicherung()
        Else
            r_bedarfsListe.AnzahlAufstaenderungsStuetzen_St = 0
        End If
    End Sub

    ''' <summary>
    ''' Has an empty body, so this rack system performs no check here.
    ''' </summary>
    Protected Overrides Sub fehlerhafteModuleAufVerlaengernPruefen()

    End Sub

    ''' <summary>
    ''' Appends the given rails and points to the current lists without clearing them first.
    ''' </summary>
    Public Overrides Sub setzeGestellsystemInModulfeld(ByVal p_schienen As List(Of Rail), ByVal p_bfm As List(Of RafterPoint))
        Me.Schienen.AddRange(p_schienen)
        Me.Befestiger.AddRange(p_bfm)
    End Sub

    ''' <summary>
    ''' For each row, counts modules with no lower neighbour and adds half that count, rounded up.
    ''' For example, 5 such modules add ceil(2.5) = 3. A row in which every module has a lower
    ''' neighbour adds nothing.
    ''' </summary>
    Private Function getAnzAbrutschsicherung() As Integer
        Dim anzahl As Integer = 0
        For Each l_ReihenInListe As List(Of ModulReihe) In Me.ModulReihenVonOben.Values
            For Each l_moduleDerReihe As ModulReihe In l_ReihenInListe

                ' Alle Module der Reihe durchlaufen
                ' ein Haken pro 2 Module
                Dim l_AnzahlModule As Integer = 0

                For Each l_ModulInZeile As PVModul In l_moduleDerReihe.ModuleDerReihe
                    If l_ModulInZeile.hatUnterenNachbar = False Then
                        l_AnzahlModule += 1
                    End If
                Next

                If l_AnzahlModule > 0 Then
                    anzahl = CInt(anzahl + Math.Max(Math.Ceiling(l_AnzahlModule / 2), 1.0))
                End If
            Next
        Next
        Return anzahl
    End Function


#End Region

#Region "Klassenvariablen"

    ''' <summary>
    ''' Backing fields for Schienen and Befestiger. They are created lazily by the property getters.
    ''' </summary>
    Dim m_Schienen As List(Of Rail)
    Dim m_Befestiger As List(Of RafterPoint)

#End Region

#Region "Properties"

    ''' <summary>
    ''' The getter creates an empty list on first access, so callers never get Nothing. If the
    ''' setter stores Nothing, the next read replaces it with a fresh list.
    ''' </summary>
    Public Property Schienen() As List(Of Rail)
        Get
            If Me.m_Schienen Is Nothing Then
                Me.m_Schienen = New List(Of Rail)
            End If
            Return Me.m_Schienen
        End Get
        Set(ByVal Value As List(Of Rail))
            Me.m_Schienen = Value
        End Set
    End Property

    Public Property Befestiger() As List(Of RafterPoint)
        Get
            If Me.m_Befestiger Is Nothing Then
                Me.m_Befestiger = New List(Of RafterPoint)
            End If
            Return Me.m_Befestiger
        End Get
        Set(ByVal Value As List(Of RafterPoint))
            Me.m_Befestiger = Value
        End Set
    End Property

#End Region

#Region "Konstruktoren"

    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' Used only by the shared grouping function to create one field per connected set of modules
    ''' on the given roof and drawing.
    ''' </summary>
    Private Sub New(ByVal p_Module As List(Of PVModul), ByVal p_Roofelemente As RoofElemente, ByVal p_DatenZeichnung As PVscout.Dachzeichnung.DatenDachzeichnung)
        MyBase.New(p_Module, p_Roofelemente, p_DatenZeichnung)
    End Sub

#End Region

#Region "Methoden"

    ''' <summary>
    ''' Groups modules of one orientation into connected fields. The allowed gaps are widened by 1%,
    ''' so 20 mm becomes 20.2 mm. Modules drawn a little further apart than the nominal gap
    ''' therefore still count as neighbours.
    ''' </summary>
    Private Overloads Shared Function erzeugeZusammenGefassteModulFelder(ByVal p_ListeModule As ICollection(Of PVModul), ByVal p_AbstandHorizontal_mm As Double, ByVal p_AbstandVertikal_mm As Double, ByRef r_dach As UserRoofComplete) As ICollection(Of IModulFeld)

        'Module, die etwas Abstand zur Zeichnung haben trotzdem als zusammenhängend erkennen
        Dim abstandsfaktor As Double = 0.01
        p_AbstandHorizontal_mm = p_AbstandHorizontal_mm * (1 + abstandsfaktor)
        p_AbstandVertikal_mm = p_AbstandVertikal_mm * (1 + abstandsfaktor)

        'Nachbarn in alle Richtungen suchen
        For Each l_Modul1 As PVModul In p_ListeModule
            ' Resets all four neighbour lists on the modules passed in, so relations left over
            ' from an earlier grouping never survive into this one.
            l_Modul1.LinkeNachbarn = New List(Of PVModul)
            l_Modul1.RechteNachbarn = New List(Of PVModul)
            l_Modul1.ObereNachbarn = New List(Of PVModul)
            l_Modul1.UntereNachbarn = New List(Of PVModul)
        Next
        For Each l_Modul1 As PVModul In p_ListeModule

            ' Edge coordinates in mm: L and R are left and right. O is the top edge and U = top +
            ' height is the bottom, so Y grows downwards.
            Dim m1L As Double = l_Modul1.PositionInMM.X
            Dim m1R As Double = l_Modul1.PositionInMM.X + l_Modul1.sizeInMM.Width
            Dim m1O As Double = l_Modul1.PositionInMM.Y
            Dim m1U As Double = l_Modul1.PositionInMM.Y + l_Modul1.sizeInMM.Height

            For Each l_Modul2 As PVModul In p_ListeModule
                'gleich? -> weiter
                If l_Modul1 Is l_Modul2 Then Continue For

                Dim m2L As Double = l_Modul2.PositionInMM.X
                Dim m2R As Double = l_Modul2.PositionInMM.X + l_Modul2.sizeInMM.Width
                Dim m2O As Double = l_Modul2.PositionInMM.Y
                Dim m2U As Double = l_Modul2.PositionInMM.Y + l_Modul2.sizeInMM.Height

                'Links
                If m2R + p_AbstandHorizontal_mm >= m1L AndAlso m2R < m1L Then
                    ' Module 2 is a left neighbour when its right edge lies left of module 1
                    ' within the gap. Example: m1L = 1000 and m2R = 985 with a 20.2 mm gap gives
                    ' 1005.2 >= 1000 and 985 < 1000. The inner test also requires module 2's top
                    ' or bottom edge to lie within module 1's vertical span.
                    If (m2O >= m1O AndAlso m2O <= m1U) OrElse (m2U >= m1O AndAlso m2U <= m1U) Then
                        ' Each relation is stored on both modules. The pair is visited once from
                        ' each side, so the Contains checks keep the lists free of duplicates.
                        If Not l_Modul1.LinkeNachbarn.Contains(l_Modul2) Then l_Modul1.LinkeNachbarn.Add(l_Modul2)
                        If Not l_Modul2.RechteNachbarn.Contains(l_Modul1) Then l_Modul2.RechteNachbarn.Add(l_Modul1)
                    End If
                End If

                'Rechts
                If m2L - p_AbstandHorizontal_mm <= m1R AndAlso m2L > m1R Then
                    ' Mirror of the left test: module 2's left edge must lie right of module 1 and
                    ' no further away than the gap.
                    If (m2O >= m1O AndAlso m2O <= m1U) OrElse (m2U >= m1O AndAlso m2U <= m1U) Then
                        If Not l_Modul1.RechteNachbarn.Contains(l_Modul2) Then l_Modul1.RechteNachbarn.Add(l_Modul2)
                        If Not l_Modul2.LinkeNachbarn.Contains(l_Modul1) Then l_Modul2.LinkeNachbarn.Add(l_Modul1)
                    End If
                End If

                'Oben
                If m2U + p_AbstandVertikal_mm >= m1O AndAlso m2U < m1O Then
                    ' Module 2 lies above when its bottom edge is above module 1's top edge within
                    ' the vertical gap, and one of its side edges falls within module 1's
                    ' horizontal span.
                    If (m2L >= m1L AndAlso m2L <= m1R) OrElse (m2R >= m1L AndAlso m2R <= m1R) Then
                        If Not l_Modul1.ObereNachbarn.Contains(l_Modul2) Then l_Modul1.ObereNachbarn.Add(l_Modul2)
                        If Not l_Modul2.UntereNachbarn.Contains(l_Modul1) Then l_Modul2.UntereNachbarn.Add(l_Modul1)
                    End If
                End If

                'Unten
                If m2O - p_AbstandVertikal_mm <= m1U AndAlso m2O >= m1U Then
                    ' Unlike the other three tests, this one accepts a zero gap (module 2's top
                    ' edge exactly on module 1's bottom edge). The reciprocal above relation is
                    ' recorded here as well.
                    If (m2L >= m1L AndAlso m2L <= m1R) OrElse (m2R >= m1L AndAlso m2R <= m1R) Then
                        If Not l_Modul1.UntereNachbarn.Contains(l_Modul2) Then l_Modul1.UntereNachbarn.Add(l_Modul2)
                        If Not l_Modul2.ObereNachbarn.Contains(l_Modul1) Then l_Modul2.ObereNachbarn.Add(l_Modul1)
                    End If
                End If
            Next
        Next
        ' Works on a copy, so removing assigned modules does not change the caller's collection.
        Dim listeModule As New List(Of PVModul)
        listeModule.AddRange(p_ListeModule)
        Dim listeModulFelder As List(Of IModulFeld)
        ' Stays Nothing when no modules are passed in; the caller checks for Nothing before adding
        ' the result.
        listeModulFelder = Nothing
        Do While listeModule.Count > 0
            Dim listeModulFeld As New List(Of PVModul)
            ' Each pass builds a field starting from the first remaining module. The modules in
            ' the returned field are then removed, and the loop repeats until none remain.
            listeModulFeld = erzeugeZusammenhaengendesFeld(listeModule(0), listeModulFeld)
            If listeModulFelder Is Nothing Then
                listeModulFelder = New List(Of IModulFeld)
            End If
            ' Every field becomes its own instance of this class, sharing the roof's elements and
            ' drawing data.
            listeModulFelder.Add(New ReDuceEinlagigTrapez(listeModulFeld, r_dach.RoofElemente1, CType(r_dach.DatenZeichnung, PVscout.Dachzeichnung.DatenDachzeichnung)))
            For Each l_Modul As PVModul In listeModulFeld
                listeModule.Remove(l_Modul)
            Next
        Loop
        Return listeModulFelder
    End Function


    ''' <summary>
    ''' Splits the modules by orientation so that portrait and landscape each use their own
    ''' horizontal and vertical gap. A field therefore never mixes orientations. Example: 6 portrait
    ''' and 4 landscape modules give two grouping passes, and their fields are concatenated with
    ''' portrait first.
    ''' </summary>
    Public Overrides Function erzeugeZusammenGefassteModulFelder(ByVal p_ListeModule As ICollection(Of PVModul), ByVal p_HochkantAbstandHorizontal_mm As Double, ByVal p_HochkantAbstandVertikal_mm As Double, ByVal p_QuerAbstandHorizontal_mm As Double, ByVal p_QuerAbstandVertikal_mm As Double, ByRef r_Dach As UserRoofComplete, ByVal p_EinrueckungMontageschieneProzent As Double) As ICollection(Of IModulFeld)

        Dim l_ListeModuleQuer As New List(Of PVModul)
        Dim l_ListeModuleHochkant As New List(Of PVModul)
        For Each l_Modul As PVModul In p_ListeModule
            If l_Modul.Hochkant Then
                l_ListeModuleHochkant.Add(l_Modul)
            Else
                l_ListeModuleQuer.Add(l_Modul)
            End If
        Next
        Dim listeModulFelder As New List(Of IModulFeld)
        Dim listeModulFelderHochkant As ICollection(Of IModulFeld) = erzeugeZusammenGefassteModulFelder(l_ListeModuleHochkant, p_HochkantAbstandHorizontal_mm, p_HochkantAbstandVertikal_mm, r_Dach)
        ' A group with no modules yields Nothing from the grouping function and contributes no
        ' fields.
        If Not listeModulFelderHochkant Is Nothing Then listeModulFelder.AddRange(listeModulFelderHochkant)
        Dim listeModulFelderQuer As ICollection(Of IModulFeld) = erzeugeZusammenGefassteModulFelder(l_ListeModuleQuer, p_QuerAbstandHorizontal_mm, p_QuerAbstandVertikal_mm, r_Dach)
        If Not listeModulFelderQuer Is Nothing Then listeModulFelder.AddRange(listeModulFelderQuer)
        Return listeModulFelder

    End Function


#Region "Länge des Gestells"

    ''' <summary>
    ''' Reads the span from the rail type's static table, using the same pitch, module height and
    ''' load inputs as getHakenProQmTheoretisch.
    ''' </summary>
    Private Function getSpannweite_m() As Single
        Dim l_Dachneigung_grad As Decimal = CDec(Me.UserRoofComplete.DachNeigung_grad)
        Dim l_Modulhoehe_m As Decimal = Me.UserRoofComplete.PVModul.Laenge_mm / 1000
        If Not ModulausrichtungHochkant Then
            l_Modulhoehe_m = Me.UserRoofComplete.PVModul.Breite_mm / 1000
        End If
        Dim l_Windlast_kN As Decimal = Gestellsystem.Winddruck_kN_pro_m2
        Dim l_Schneelast_kN As Decimal = Gestellsystem.SchneelastAmBoden_kN_pro_m2
        Return CSng(Gestellsystem.Schienentyp.StatikWerteTabelle.getTabellenwert(l_Dachneigung_grad, l_Modulhoehe_m, l_Windlast_kN, l_Schneelast_kN))
    End Function


#End Region

#End Region

    ''' <summary>
    ''' Fastening points per rail for the Classic layout. Loads come from the manual project entries
    ''' or are computed from location and roof. For each of shear and pull-out, the load times the
    ''' generator area is divided by the per-fastener value from the thickness tables, and the
    ''' larger result is used. Reads Schienen, so the rails must already be built.
    ''' </summary>
    Private Function getAnzahlNietenFuerClassic() As Integer

        Dim l_lastBerechnung As LastberechnungAllgemein
        Dim cultureInfo As System.Globalization.CultureInfo
        Dim dach As IDach
        Dim l_dachlast As Dachlast
        Dim l_befestigerQuer As Double
        Dim l_befestigerAuszug As Double
        Dim l_anzahlBefestiger As Integer
        Dim l_ergebnis As Integer
        Dim standort As IStandort

        l_ergebnis = 0
        cultureInfo = Nothing
        ' If the country or continent lookup fails, the load calculation receives Nothing as its
        ' culture instead of aborting.
        Try
            cultureInfo = Galnelio.Konverter.getCultureInfoFromId(ModPVscout.g_projekt.Standort.IDLand, ModPVscout.g_projekt.Standort.IDKontinent)
        Catch ex As Exception
            cultureInfo = Nothing
        End Try
        standort = Galnelio.Konverter.erzeugeStatikStandort(ModPVscout.g_projekt)
        dach = Galnelio.Konverter.erzeugeStatikDachAusDachzeichnung(DatenZeichnung)
        l_lastBerechnung = Nothing
        ' Manual mode uses the entered wind pressure and snow load directly, otherwise the loads
        ' are derived from location and roof.
        If ModPVscout.g_projekt.LasteingabeManuell Then
            l_lastBerechnung = New LastberechnungAllgemein(cultureInfo,
                                                           ModPVscout.g_projekt.Winddruck_aus_Windgeschwindigkeit_manuell,
                                                           ModPVscout.g_projekt.SchneelastAmBoden_Manuell)
        Else
            l_lastBerechnung = New LastberechnungAllgemein(cultureInfo, standort, dach, True, False)
        End If
        l_dachlast = New Dachlast(l_lastBerechnung, dach, DatenZeichnung.getStatikPvModul(ModulausrichtungHochkant))
        Dim l_befestigerQuerStandard As Double = l_dachlast.SenkrechteBelastungJeMeterMittelBereich_kN_pro_m2 * GeneratorFlaeche_m2 / 1.07
        Dim l_befestigerAuszugStandard As Double = CDbl(l_dachlast.WindLastMittelbereichMaximum_kN_pro_m2) * GeneratorFlaeche_m2 / 0.71
        l_befestigerQuer = l_dachlast.SenkrechteBelastungJeMeterMittelBereich_kN_pro_m2 * GeneratorFlaeche_m2 / getQuerKraft()
        l_befestigerAuszug = CDbl(l_dachlast.WindLastMittelbereichMaximum_kN_pro_m2) * GeneratorFlaeche_m2 / getAusZugsKraft()
        ' Example: area 20 m², shear result 1.5 and pull-out result 2.0 gives ceil(20 × 2.0) = 40
        ' fastenings.
        l_anzahlBefestiger = CInt(Math.Ceiling(GeneratorFlaeche_m2 * Math.Max(l_befestigerQuer, l_befestigerAuszug)))
        ' Spreads the total over the rails, rounding up. For example, 40 fastenings on 8 rails
        ' gives 5 per rail.
        l_ergebnis = CInt(Math.Ceiling(l_anzahlBefestiger / Schienen.Count))
        Return l_ergebnis

    End Function


    ''' <summary>
    ''' Classic fastening points: along each row they are spaced at the drawing's high-corrugation
    ''' spacing, and each is snapped to a nearby roof construction element. Every position yields
    ''' two points, one at the upper and one at the lower rail.
    ''' </summary>
    Private Function getBefestigerReDuceClassic() As List(Of RafterPoint)

        Dim Liste As New List(Of RafterPoint)
        Dim p As RafterPoint

        'Reihen von oben abarbeiten
        'Alle Reihen abarbeiten
        For Each key As Double In ModulReihenVonOben.Keys

            For Each l_reihe As ModulReihe In ModulReihenVonOben(key)

                ' Example: a 5000 mm row with 30 cm spacing gives d = 300 mm and drCount =
                ' ceil(5050 / 300) = 17. The length is 505 cm and the step is 505 / 16 = 31.5625
                ' cm, measured from the row's left edge in cm.
                Dim drLength_cm As Double = (l_reihe.Laenge_mm + 50) / 10.0
                Dim d As Double = System.Convert.ToDouble(DatenZeichnung.AbstandHochSicken_cm * 10)
                Dim drCount As Integer = CInt(Math.Ceiling((l_reihe.Laenge_mm + 50) / d))
                Dim factor As Double = drLength_cm / (drCount - 1)
                For i As Integer = 0 To drCount - 1
                    Dim x As Double
                    x = CSng(l_reihe.X_Links_mm) / 10 + i * factor

                    ' Two lookups that differ only in the second argument supply the snap
                    ' candidates. A missing candidate becomes Single.MinValue or Single.MaxValue
                    ' below.
                    Dim dkR As Galnelio.Dachzeichnung.Controls.Dachkonstruktion = getDachkonstruktionLautPos(CSng(x), True, True, Galnelio.Typ.Dachkonstruktion.BLECHDACH)
                    Dim dkL As Galnelio.Dachzeichnung.Controls.Dachkonstruktion = getDachkonstruktionLautPos(CSng(x), False, True, Galnelio.Typ.Dachkonstruktion.BLECHDACH)

                    Dim posLinks As Single = Single.MinValue
                    If dkR IsNot Nothing Then posLinks = CSng(dkR.left_cm)

                    Dim posRechts As Single = Single.MaxValue
                    If dkL IsNot Nothing Then posRechts = CSng(dkL.left_cm)

                    ' Chooses the snap target. If the left candidate is left of the field's left
                    ' edge (Links_m × 100 gives cm), the right one is used. If the right candidate
                    ' is beyond the right edge, the left one is used. Otherwise the nearer one
                    ' wins: x = 130 with candidates 120 and 150 picks 120.
                    If posLinks < Links_m * 100 Then
                        'die Reihe reicht über die linke Kante hinaus
                        x = posRechts
                    ElseIf posRechts > Rechts_m * 100 Then
                        'die Reihe reicht über die rechte Kante hinaus
                        x = posLinks
                    ElseIf Math.Abs(x - posLinks) < Math.Abs(x - posRechts) Then
                        'die Reihe zwischen den Kanten
                        x = posLinks
                    Else
                        'die Reihe zwischen den Kanten
                        x = posRechts
                    End If

                    'die Einrückung berücksichtigen
                    Dim yo As Single = CSng(l_reihe.Y_Oben_mm + l_reihe.ModuleDerReihe.Item(0).Laenge_mm * 0.25F) / 10 + 5
                    ' Both heights sit a quarter of the first module's length inside the row,
                    ' converted to cm, plus 5 cm. Example: top at 1000 mm and length 1700 mm gives
                    ' (1000 + 425) / 10 + 5 = 147.5 cm. The 5 cm is half the 10 cm rail height the
                    ' rail builders use.
                    Dim yu As Single = CSng(l_reihe.Y_Unten_mm - l_reihe.ModuleDerReihe.Item(0).Laenge_mm * 0.25F) / 10 + 5

                    p = New RafterPoint(New PointF(CSng(x), yo), MyBase.RoofElemente.GetFactor(), MyBase.RoofElemente, -1, 10)
                    p.Selected = True
                    Liste.Add(p)
                    p = New RafterPoint(New PointF(CSng(x), yu), MyBase.RoofElemente.GetFactor(), MyBase.RoofElemente, -1, 10)
                    p.Selected = True
                    Liste.Add(p)
                Next

            Next

        Next

        Return Liste

    End Function


    ''' <summary>
    ''' Classic rails: two continuous rails per row at the quarter points, each overhanging 2 cm on
    ''' both ends. Each row adds 4 end clamps and 2 middle clamps per module joint. A row of 5
    ''' modules gives 4 end and 8 middle clamps.
    ''' </summary>
    Private Function getSchienenReDuceClassic() As List(Of Rail)

        Dim ueberstand As Single = 2
        Dim factor As Single = Me.RoofElemente.GetFactor()

        Dim Liste As New List(Of Rail)
        Dim p As Rail
        Dim size As SizeF
        Dim leftRafter As Single
        Dim topRafter As Single
        Dim bottomRafter As Single

        For Each key As Double In ModulReihenVonOben.Keys
            For Each l_reihe As ModulReihe In ModulReihenVonOben(key)

                'Schiene beginnt oben
                Dim w As Single = CSng(l_reihe.Laenge_mm) / 10 + 2 * ueberstand       'UK Schiene + Überstand links und rechts
                ' Example: a 5000 mm row gives a rail 500 + 2 × 2 = 504 cm long and 10 cm high.
                size = New SizeF(w, 10)

                ' Same quarter-length inset as getBefestigerReDuceClassic, without its +5 cm, so
                ' the rails' top edges sit 5 cm above the fastening points.
                topRafter = CSng(l_reihe.Y_Oben_mm / 10 + l_reihe.ModuleDerReihe.Item(0).Laenge_mm / 10 * 0.25F)
                bottomRafter = CSng(l_reihe.Y_Unten_mm / 10 - l_reihe.ModuleDerReihe.Item(0).Laenge_mm / 10 * 0.25F)
                leftRafter = CSng(l_reihe.X_Links_mm) / 10 - ueberstand

                p = New Rail(New PointF(leftRafter, topRafter), factor, MyBase.RoofElemente, size, -1, True)
                p.Selected = True
                Liste.Add(p)
                p = New Rail(New PointF(leftRafter, bottomRafter), factor, MyBase.RoofElemente, size, -1, True)
                p.Selected = True
                Liste.Add(p)

                'Endklemmen
                m_AnzahlEndklemmen += 4

                'Mittelklemmen
                m_AnzahlMittelklemmen += (l_reihe.ModuleDerReihe.Count - 1) * 2
            Next

        Next


        Return Liste

    End Function


    ''' <summary>
    ''' One fastening point at each end of every rail piece, 5 cm below its top edge, so the list
    ''' holds twice as many points as there are pieces.
    ''' </summary>
    Private Function getBefestigerReDuceStick(ByVal schienenstuecke As IList(Of Rail)) As List(Of RafterPoint)

        Dim Liste As New List(Of RafterPoint)
        Dim p As RafterPoint

        For Each l_schiene As Rail In schienenstuecke
            p = New RafterPoint(New PointF(l_schiene.Left_cm, l_schiene.Top_cm + 5), RoofElemente.GetFactor(), RoofElemente, -1, 10)
            p.Selected = True
            Liste.Add(p)
            p = New RafterPoint(New PointF(l_schiene.Right_cm, l_schiene.Top_cm + 5), RoofElemente.GetFactor(), RoofElemente, -1, 10)
            p.Selected = True
            Liste.Add(p)
        Next

        Return Liste

    End Function


    ''' <summary>
    ''' Stick layout: 45 cm pieces at a quarter of the module length from the module's top and
    ''' bottom edges, placed at each module's left edge. Modules without a right neighbour get an
    ''' extra pair at the right edge. Clamps are counted per module from its neighbours.
    ''' </summary>
    Private Function getSchienenReDuceStick() As List(Of Rail)

        Dim l_laenge_cm As Single = 45
        Dim l_position_prozent As Single = 0.25

        Dim l_schienenGroesse As New SizeF(l_laenge_cm, 10)

        Dim factor As Single = RoofElemente.GetFactor

        Dim Liste As New List(Of Rail)
        Dim p As Rail
        Dim yo As Single
        Dim yu As Single
        Dim xl As Single
        Dim xr As Single

        For Each key As Double In ModulReihenVonOben.Keys

            For Each reihe As ModulReihe In ModulReihenVonOben(key)

                For Each modul As PVModul In reihe.ModuleDerReihe
                    yo = modul.Top_cm + modul.Laenge_mm / 10 * l_position_prozent
                    yu = modul.Bottom_cm - modul.Laenge_mm / 10 * l_position_prozent
                    ' Centres the left piece on the module's left edge but never starts it below
                    ' 0. A module at Left 10 cm gives 10 − 22.5 = −12.5, so the piece starts at 0.
                    xl = CSng(Math.Max(0, CSng(modul.Left_cm - l_laenge_cm / 2)))
                    ' The right piece is shifted half its length left of the module's right edge,
                    ' but never further right than the roof's right edge (mm / 10 to cm) minus the
                    ' full piece length.
                    xr = CSng(Math.Min(modul.Right_cm - l_laenge_cm / 2, RoofElemente.Roofright_mm / 10.0F - l_laenge_cm))

                    p = New Rail(New PointF(xl, yo), factor, RoofElemente, l_schienenGroesse, -1, True)
                    p.Selected = True
                    Liste.Add(p)

                    p = New Rail(New PointF(xl, yu), factor, RoofElemente, l_schienenGroesse, -1, True)
                    p.Selected = True
                    Liste.Add(p)

                    'aktuell werden Schienen an jedem Modulrand durchgehend gesetzt, also nur am linken, sobald man aber was weiß wirds hier komplexer
                    If modul.hatRechtenNachbar = False Then
                        ' A joint between two modules is served by the right neighbour's left-edge
                        ' pair, so only a module without a right neighbour closes the row. Three
                        ' modules in a row give 4 pairs, which is 8 pieces.
                        p = New Rail(New PointF(xr, yo), factor, RoofElemente, l_schienenGroesse, -1, True)
                        p.Selected = True
                        Liste.Add(p)
                        p = New Rail(New PointF(xr, yu), factor, RoofElemente, l_schienenGroesse, -1, True)
                        p.Selected = True
                        Liste.Add(p)
                    End If

                    'Endklemmen
                    'Am Rand ist die Reihe aufgrund der Modulrahmenform kein eigentlicher Rand, man rutscht auf halber Modulbreite links und rechts raus
                    If modul.hatLinkenNachbar AndAlso modul.hatRechtenNachbar Then
                        'Nur Mittelklemmen
                        m_AnzahlMittelklemmen += 2

                    ElseIf modul.hatLinkenNachbar AndAlso Not modul.hatRechtenNachbar Then
                        'Am rechten Rand
                        m_AnzahlMittelklemmen += 2
                        ' Taken together, the branches give a row of 3 modules 4 end and 4 middle
                        ' clamps: 2 end clamps at the left module, 2 middle at the centre module,
                        ' and 2 middle plus 2 end here. A lone module gets 4 end clamps.
                        m_AnzahlEndklemmen += 2

                    ElseIf Not modul.hatLinkenNachbar AndAlso modul.hatRechtenNachbar Then
                        'Am linken Rand
                        m_AnzahlEndklemmen += 2

                    Else
                        'Am oberen und unteren Rand
                        m_AnzahlEndklemmen += 4

                    End If

                Next

            Next

        Next

        Return Liste

    End Function


    ''' <summary>
    ''' Per-fastener shear value chosen by material and sheet thickness. For aluminium, a check on
    ''' Stahlqualitaet picks one of two tables. Any material other than aluminium or steel returns
    ''' 0.
    ''' </summary>
    Private Function getQuerKraft() As Double
        If DatenZeichnung.Materialart = Galnelio.Typ.Materialart.Aluminium Then
            If DatenZeichnung.Stahlqualitaet.Contains("") Then
                Return getQuerKraftAlu215(CDbl(DatenZeichnung.Blechdicke_mm))
            Else
                Return getQuerKraftAlu165(CDbl(DatenZeichnung.Blechdicke_mm))
            End If
        ElseIf DatenZeichnung.Materialart = Galnelio.Typ.Materialart.Stahl Then
            Return getQuerKraftStahl(CDbl(DatenZeichnung.Blechdicke_mm))
        End If
        Return 0
    End Function

    ''' <summary>
    ''' Same selection as getQuerKraft, but using the pull-out tables.
    ''' </summary>
    Private Function getAusZugsKraft() As Double
        If DatenZeichnung.Materialart = Galnelio.Typ.Materialart.Aluminium Then
            If DatenZeichnung.Stahlqualitaet.Contains("") Then
                Return getAuszugsKraftAlu215(CDbl(DatenZeichnung.Blechdicke_mm))
            Else
                Return getAuszugsKraftAlu165(CDbl(DatenZeichnung.Blechdicke_mm))
            End If
        ElseIf DatenZeichnung.Materialart = Galnelio.Typ.Materialart.Stahl Then
            Return getAuszugsKraftStahl(CDbl(DatenZeichnung.Blechdicke_mm))
        End If
        Return 0
    End Function

    ''' <summary>
    ''' Select Case matches exact Double values, so a thickness not listed (for example 0.7) falls
    ''' to Case Else. The Case Else value equals the 0.5 mm entry.
    ''' </summary>
    Private Function getQuerKraftStahl(ByVal p_Staerke As Double) As Double
        Select Case p_Staerke
            Case 0.5
                Return 1.07
            Case 0.55
                Return 1.15
            Case 0.63
                Return 1.29
            Case 0.75
                Return 1.38
            Case 0.88
                Return 1.38
            Case 1
                Return 1.38
            Case 1.25
                Return 1.38
            Case 1.5
                Return 1.38
            Case Else
                Return 1.07
        End Select
    End Function

    ''' <summary>
    ''' Exact-match lookup like the shear table. Values rise with thickness up to 1.25 mm and stay
    ''' the same at 1.5 mm, and unlisted thicknesses get the 0.5 mm value.
    ''' </summary>
    Private Function getAuszugsKraftStahl(ByVal p_Staerke As Double) As Double
        Select Case p_Staerke
            Case 0.5
                Return 0.71
            Case 0.55
                Return 0.82
            Case 0.63
                Return 1
            Case 0.75
                Return 1.26
            Case 0.88
                Return 1.51
            Case 1
                Return 1.74
            Case 1.25
                Return 2.34
            Case 1.5
                Return 2.34
            Case Else
                Return 0.71
        End Select
    End Function


    ''' <summary>
    ''' Aluminium shear table for the non-matching Stahlqualitaet case. It lists 0.9 and 2 mm as
    ''' well as the steel thicknesses, is flat from 0.9 mm upwards, and unlisted values fall back to
    ''' the 0.5 mm entry.
    ''' </summary>
    Private Function getQuerKraftAlu165(ByVal p_Staerke As Double) As Double
        Select Case p_Staerke
            Case 0.5
                Return 0.35
            Case 0.55
                Return 0.45
            Case 0.63
                Return 0.58
            Case 0.75
                Return 0.69
            Case 0.88
                Return 0.86
            Case 0.9
                Return 1.02
            Case 1
                Return 1.02
            Case 1.2
                Return 1.02
            Case 1.5
                Return 1.02
            Case 2
                Return 1.02
            Case Else
                Return 0.35
        End Select
    End Function

    ''' <summary>
    ''' Aluminium pull-out table for the non-matching Stahlqualitaet case. It is flat from 1 mm
    ''' upwards, and unlisted thicknesses return the 0.5 mm value.
    ''' </summary>
    Private Function getAuszugsKraftAlu165(ByVal p_Staerke As Double) As Double
        Select Case p_Staerke
            Case 0.5
                Return 0.42
            Case 0.55
                Return 0.54
            Case 0.63
                Return 0.66
            Case 0.75
                Return 0.78
            Case 0.88
                Return 0.89
            Case 0.9
                Return 0.99
            Case 1
                Return 1.17
            Case 1.2
                Return 1.17
            Case 1.5
                Return 1.17
            Case 2
                Return 1.17
            Case Else
                Return 0.42
        End Select
    End Function

    ''' <summary>
    ''' Aluminium shear table for the matching Stahlqualitaet case. It gives higher values than
    ''' getQuerKraftAlu165 at each listed thickness and is flat from 0.9 mm upwards.
    ''' </summary>
    Private Function getQuerKraftAlu215(ByVal p_Staerke As Double) As Double
        Select Case p_Staerke
            Case 0.5
                Return 0.45
            Case 0.55
                Return 0.6
            Case 0.63
                Return 0.75
            Case 0.75
                Return 0.9
            Case 0.88
                Return 1.12
            Case 0.9
                Return 1.33
            Case 1
                Return 1.33
            Case 1.2
                Return 1.33
            Case 1.5
                Return 1.33
            Case 2
                Return 1.33
            Case Else
                Return 0.45
        End Select
    End Function

    ''' <summary>
    ''' Aluminium pull-out table for the matching Stahlqualitaet case. Its entries are identical to
    ''' getAuszugsKraftAlu165, so both aluminium branches give the same pull-out value.
    ''' </summary>
    Private Function getAuszugsKraftAlu215(ByVal p_Staerke As Double) As Double
        Select Case p_Staerke
            Case 0.5
                Return 0.42
            Case 0.55
                Return 0.54
            Case 0.63
                Return 0.66
            Case 0.75
                Return 0.78
            Case 0.88
                Return 0.89
            Case 0.9
                Return 0.99
            Case 1
                Return 1.17
            Case 1.2
                Return 1.17
            Case 1.5
                Return 1.17
            Case 2
                Return 1.17
            Case Else
                Return 0.42
        End Select
    End Function

End Class

End Namespace
