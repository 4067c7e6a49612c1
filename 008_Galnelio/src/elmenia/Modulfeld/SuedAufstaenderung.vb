' Groups PV modules into connected module fields and derives rails and part counts for each field.
' Grouping first links every module to its left, right, upper and lower neighbours by comparing
' edge coordinates against an enlarged gap. It then repeatedly takes the first unassigned module,
' collects its connected group and wraps that group in a new instance of this class. On such an
' instance, setzeGestellsystem clears and refills the lazily created Schienen list.
' setzeGestellsystemInRoofelemente later copies that list into the roof elements, together with
' clamp and support counts computed from ModulReihenVonOben.
Imports Galnelio.Dachzeichnung
Imports System.Math
Imports Galnelio.Dachzeichnung.Controls
Imports Galnelio.Dachzeichnung.Data
Imports PVscout.Gestellsystem
Imports Galnelio.Statik
Imports Galnelio.Typ

Namespace elmenia.Modulfeld
Public Class SuedAufstaenderung
    Inherits StatischesModulfeld

    ''' <summary>
    ''' Portrait and landscape modules are grouped separately, each with its own gap pair, so a
    ''' returned field never mixes the two orientations. The result holds the portrait fields first,
    ''' then the landscape fields. An empty input gives an empty list, not Nothing.
    ''' </summary>
    Public Overrides Function erzeugeZusammenGefassteModulFelder(p_ListeModule As ICollection(Of Galnelio.Dachzeichnung.Controls.PVModul), p_HochkantAbstandHorizontal_mm As Double, p_HochkantAbstandVertikal_mm As Double, p_QuerAbstandHorizontal_mm As Double, p_QuerAbstandVertikal_mm As Double, ByRef r_Dach As Galnelio.Dachzeichnung.UserRoofComplete, p_EinrueckungMontageschieneProzent As Double) As ICollection(Of IModulFeld)
        ' In beiden Richtungen gibt es nur einen durchgehenden Abstand. Bedeutet, ein kombiniertes Modulfeld kann auch ein Hochkantfeld und ein Querfeld umfassen.
        Dim l_ListeHochkantModule As New List(Of Galnelio.Dachzeichnung.Controls.PVModul)
        Dim l_ListeQuerModule As New List(Of Galnelio.Dachzeichnung.Controls.PVModul)
        For Each l_modul In p_ListeModule
            ' Each module goes to exactly one of the two lists, so the two grouping passes never
            ' share a module.
            If l_modul.Hochkant Then
                l_ListeHochkantModule.Add(l_modul)
            Else
                l_ListeQuerModule.Add(l_modul)
            End If
        Next

        Dim l_ModulFelder As New List(Of IModulFeld)

        ' Biete erst einmal alle Hochkant Module als zusammgehänge Module 
        Dim l_gefassteModule As ICollection(Of IModulFeld) = erzeugeZusammenGefassteModulFelder(l_ListeHochkantModule, p_HochkantAbstandHorizontal_mm, p_HochkantAbstandVertikal_mm, r_Dach)
        If l_gefassteModule IsNot Nothing Then
            l_ModulFelder.AddRange(l_gefassteModule)
        End If

        ' dann die Querfelder
        l_gefassteModule = erzeugeZusammenGefassteModulFelder(l_ListeQuerModule, p_QuerAbstandHorizontal_mm, p_QuerAbstandVertikal_mm, r_Dach)
        If l_gefassteModule IsNot Nothing Then
            l_ModulFelder.AddRange(l_gefassteModule)
        End If

        ' This is always a list, even when both passes returned Nothing because their input lists
        ' were empty.
        Return l_ModulFelder
    End Function

    ''' <summary>
    ''' Works in two phases: an all-pairs neighbour search (quadratic in the module count), then a
    ''' grouping loop. Returns Nothing, not an empty list, when p_ListeModule is empty. The gap
    ''' parameters are ByVal, so scaling them below does not affect the caller.
    ''' </summary>
    Private Overloads Shared Function erzeugeZusammenGefassteModulFelder(p_ListeModule As ICollection(Of Galnelio.Dachzeichnung.Controls.PVModul), p_AbstandHorizontal_mm As Double, p_AbstandVertikal_mm As Double, ByRef r_dach As Galnelio.Dachzeichnung.UserRoofComplete) As ICollection(Of IModulFeld)
        ' Widens both gaps by 1 % so that rounding in the stored positions does not break a
        ' neighbour link. For example, a 20 mm gap becomes 20.2 mm, and a module 20.1 mm away is
        ' still linked.
        Dim fassungsFehler As Double = 0.01
        Dim l_ohneFehler As Double = 1 + fassungsFehler
        p_AbstandHorizontal_mm = p_AbstandHorizontal_mm * l_ohneFehler
        p_AbstandVertikal_mm = p_AbstandVertikal_mm * l_ohneFehler

        Dim X_links, X_rechts, Y_oben, Y_unten As Double ' X und Y für das erweterte Modul (also das, welches einen Nachbarn (Var. Modul) sucht.
        Dim var_X_links, var_X_rechts, var_Y_oben, var_Y_unten As Double ' Die Koordinanten des variablen Moduls (also des Nachbarn).
        ' Neighbour lists are reset first, because the pair loop below writes into both modules of
        ' a pair. Without the reset, links from a previous grouping would survive.
        For Each modul In p_ListeModule
            modul.LinkeNachbarn = New List(Of Galnelio.Dachzeichnung.Controls.PVModul)
            modul.RechteNachbarn = New List(Of Galnelio.Dachzeichnung.Controls.PVModul)
            modul.ObereNachbarn = New List(Of Galnelio.Dachzeichnung.Controls.PVModul)
            modul.UntereNachbarn = New List(Of Galnelio.Dachzeichnung.Controls.PVModul)
        Next
        For Each modul In p_ListeModule
            X_links = modul.PositionInMM.X
            X_rechts = modul.PositionInMM.X + modul.sizeInMM.Width
            Y_oben = modul.PositionInMM.Y
            Y_unten = modul.PositionInMM.Y + modul.sizeInMM.Height

            For Each var_modul In p_ListeModule
                ' A module is never its own neighbour.
                If modul Is var_modul Then
                    Continue For
                End If

                var_X_links = var_modul.PositionInMM.X
                var_X_rechts = var_modul.PositionInMM.X + var_modul.sizeInMM.Width
                var_Y_oben = var_modul.PositionInMM.Y
                var_Y_unten = var_modul.PositionInMM.Y + var_modul.sizeInMM.Height

                ' Prüfe auf linke und rechte Nachbarn
                If var_X_rechts + p_AbstandHorizontal_mm >= X_links AndAlso var_X_rechts < X_links Then
                    ' horinzontal exakt links vom akt. Modul.
                    If var_Y_oben < Y_oben OrElse var_Y_oben > Y_unten Then
                        ' The other module only counts if its top or its bottom edge lies within
                        ' this module's vertical range. A module that reaches past both the top
                        ' and the bottom of this one is not linked.
                        If var_Y_unten < Y_oben OrElse var_Y_unten > Y_unten Then
                            ' Das variable Modul liegt nicht vertikal auf dem Höhenniveaeu des aktuellen Moduls.
                            GoTo KeinLinkerNachbar
                        End If
                    End If
                    ' Each pair is visited twice, once from each side, so the Contains checks keep
                    ' the lists free of duplicates while both directions are recorded.
                    If ((Not modul.LinkeNachbarn.Contains(var_modul))) Then
                        modul.LinkeNachbarn.Add(var_modul)
                    End If

                    If ((Not var_modul.RechteNachbarn.Contains(modul))) Then
                        var_modul.RechteNachbarn.Add(modul)
                    End If
                End If
KeinLinkerNachbar:

                ' Mirror of the left test: the other module's left edge lies strictly right of
                ' this module's right edge, by at most the widened gap.
                If var_X_links - p_AbstandHorizontal_mm <= X_rechts AndAlso var_X_links > X_rechts Then
                    ' horinzontal exakt rechts vom akt. Modul.
                    If var_Y_oben < Y_oben OrElse var_Y_oben > Y_unten Then
                        If var_Y_unten < Y_oben OrElse var_Y_unten > Y_unten Then
                            ' Das variable Modul liegt nicht vertikal auf dem Höhenniveaeu des aktuellen Moduls.
                            GoTo KeinRechterNachbar
                        End If
                    End If
                    If ((Not modul.RechteNachbarn.Contains(var_modul))) Then
                        modul.RechteNachbarn.Add(var_modul)
                    End If
                    If ((Not var_modul.LinkeNachbarn.Contains(modul))) Then
                        var_modul.LinkeNachbarn.Add(modul)
                    End If
                End If
KeinRechterNachbar:
                ' Prüfe auf oberen und unteren Nachbarn
                If var_Y_unten + p_AbstandVertikal_mm >= Y_oben AndAlso var_Y_unten < Y_oben Then
                    ' das variable modul liegt vertikal direkt auf der Höhe der Oberseite des akt. Moduls
                    If (var_X_links < X_links OrElse var_X_links > X_rechts) Then
                        If (var_X_rechts < X_links OrElse var_X_rechts > X_rechts) Then
                            ' Nicht übereinstimmung seitlich.
                            GoTo KeinObererNachbar
                        End If
                    End If

                    If (Not modul.ObereNachbarn.Contains(var_modul)) Then
                        modul.ObereNachbarn.Add(var_modul)
                    End If
                    If (Not var_modul.UntereNachbarn.Contains(modul)) Then
                        var_modul.UntereNachbarn.Add(modul)
                    End If
                End If
KeinObererNachbar:

                ' Lower neighbour. Unlike the other three tests, equality is allowed here, so
                ' modules whose edges touch exactly are still linked vertically.
                If var_Y_oben - p_AbstandVertikal_mm <= Y_unten AndAlso var_Y_oben >= Y_unten Then
                    ' das variable modul liegt vertikal direkt auf der Unterseite des akt. Moduls
                    If (var_X_links < X_links OrElse var_X_links > X_rechts) Then
                        If (var_X_rechts < X_links OrElse var_X_rechts > X_rechts) Then
                            ' Nicht übereinstimmung seitlich.
                            GoTo KeinUntererNachbar
                        End If
                    End If

                    If (Not modul.UntereNachbarn.Contains(var_modul)) Then
                        modul.UntereNachbarn.Add(var_modul)
                    End If
                    If (Not var_modul.ObereNachbarn.Contains(modul)) Then
                        var_modul.ObereNachbarn.Add(modul)
                    End If
                End If
KeinUntererNachbar:
            Next

        Next
        ' Alle möglichen Nachbarn gefunden und zugewiesen, nun sind die ModulFelder zu erzeugen.
        Dim l_ZuZuordnendeModule As New List(Of Galnelio.Dachzeichnung.Controls.PVModul)
        ' Working copy of the input, so that removing assigned modules does not change the
        ' caller's collection.
        l_ZuZuordnendeModule.AddRange(p_ListeModule)

        Dim l_ListeModulFelder As List(Of IModulFeld) = Nothing
        Dim l_ListeZusammenhaengenderModule As New List(Of Galnelio.Dachzeichnung.Controls.PVModul)
        ' Each pass removes the modules of one group. The loop ends only if each returned group
        ' contains at least the module it started from.
        Do While l_ZuZuordnendeModule.Count > 0
            l_ListeZusammenhaengenderModule = New List(Of Galnelio.Dachzeichnung.Controls.PVModul)
            ' Starts from the first module still unassigned and passes in a fresh list to be
            ' filled with the connected group.
            l_ListeZusammenhaengenderModule = erzeugeZusammenhaengendesFeld(l_ZuZuordnendeModule(0), l_ListeZusammenhaengenderModule)
            If l_ListeModulFelder Is Nothing Then
                l_ListeModulFelder = New List(Of IModulFeld)
            End If

            ' Every group becomes its own field, built with the private constructor and bound to
            ' the roof's elements and drawing data.
            l_ListeModulFelder.Add(New SuedAufstaenderung(l_ListeZusammenhaengenderModule, r_dach.RoofElemente1, r_dach.DatenZeichnung))
            For Each l_modul In l_ListeZusammenhaengenderModule
                l_ZuZuordnendeModule.Remove(l_modul)
            Next
        Loop

        Return l_ListeModulFelder
    End Function

    Public ReadOnly Property Gestellsystem As PVscout.Gestellsystem.elmenia.SuedAufstaenderung
        Get
            ' DirectCast throws InvalidCastException if the drawing holds a different rack system
            ' type.
            Return DirectCast(DatenZeichnung.Gestellsystem, PVscout.Gestellsystem.elmenia.SuedAufstaenderung)
        End Get
    End Property

    ''' <summary>
    ''' Clearing first matters: both setter steps only append to Schienen, so calling this twice
    ''' would otherwise duplicate every rail. Floor rails are set before module-securing rails.
    ''' </summary>
    Public Overrides Sub setzeGestellsystem()
        Schienen.Clear()
        setzeBodenschienen()
        setzeModulSicherung()
    End Sub

    Dim m_Schienen As List(Of Galnelio.Dachzeichnung.Controls.Rail)
    ''' <summary>
    ''' Created on first read, so callers never get Nothing unless Nothing is assigned explicitly.
    ''' </summary>
    Public Property Schienen As List(Of Galnelio.Dachzeichnung.Controls.Rail)
        Get
            If m_Schienen Is Nothing Then
                m_Schienen = New List(Of Galnelio.Dachzeichnung.Controls.Rail)
            End If
            Return m_Schienen
        End Get
        Set(value As List(Of Galnelio.Dachzeichnung.Controls.Rail))
            m_Schienen = value
        End Set
    End Property

    Dim m_luecken As List(Of RectangleF)
    Public Property Luecken As List(Of RectangleF)
        Get
            If m_luecken Is Nothing Then
                m_luecken = new list(Of RectangleF)
            End If
            Return m_luecken
        End Get
        Set(value As List(Of RectangleF))
            m_luecken = value
        End Set
    End Property

    ''' <summary>
    ''' Appends without clearing, so rails already in the list are kept.
    ''' </summary>
    Public Overrides Sub setzeGestellsystemInModulfeld(p_schienen As List(Of Galnelio.Dachzeichnung.Controls.Rail), p_bfm As List(Of Controls.RafterPoint))
        Schienen.AddRange(p_schienen)
    End Sub

    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' Used by the grouping step for each connected group it finds.
    ''' </summary>
    Private Sub New(ByVal p_Module As List(Of Galnelio.Dachzeichnung.Controls.PVModul), ByVal p_Roofelemente As Galnelio.Dachzeichnung.RoofElemente, ByVal p_DatenZeichnung As PVscout.Dachzeichnung.DatenDachzeichnung)
        MyBase.New(p_Module, p_Roofelemente, p_DatenZeichnung)

    End Sub

    Protected Overrides Function getHakenProQmTheoretisch() As Double
        Throw New NotSupportedException
    End Function

    Public Overrides Sub schienenVerlaengern(p_Modul As Galnelio.Dachzeichnung.Controls.PVModul, p_Richtung As Galnelio.Typ.Richtung)
        Throw New NotSupportedException
    End Sub

    ''' <summary>
    ''' Rails are appended to the roof's list, while the three counts overwrite the demand list's
    ''' values. The counts are recomputed from the current rows on every call.
    ''' </summary>
    Public Overrides Sub setzeGestellsystemInRoofelemente(ByRef r_roofElemente As Galnelio.Dachzeichnung.RoofElemente, ByRef r_bedarfsListe As BedarfsListe.BedarfsListe)
        r_roofElemente.ListeSchienen.AddRange(Schienen)
        r_bedarfsListe.AnzahlEndklemmen_St = anzahlEndklemmen
        r_bedarfsListe.AnzahlMittelklemmen_St = anzahlMittelklemmen

        r_bedarfsListe.AnzahlAufstaenderungsStuetzen_St = AnzahlStuetzen
    End Sub

    Protected Overrides Sub fehlerhafteModuleAufVerlaengernPruefen()
        ' nur leer: bei Elmenia kann man die Module nicht verlängern 
    End Sub

    ''' <summary>
    ''' A new zone division is built on every access, from the drawing's dimensions, height and roof
    ''' pitch. Each read of the two properties below therefore recomputes it.
    ''' </summary>
    Private ReadOnly Property Randbereiche As Galnelio.Statik.ZoneEinteilungFlachdach
        Get
            Dim l_abmessung As SizeF = DatenZeichnung.getAbmessungen
            Dim l_zone As New Galnelio.Statik.ZoneEinteilungFlachdach(l_abmessung.Width, DatenZeichnung.getAbmessungen.Height, DatenZeichnung.Hoehe_mm, DatenZeichnung.DachNeigung_grad)
            Return l_zone
        End Get
    End Property

    Private ReadOnly Property RandbereichObenUnten As Double
        Get
            Return Randbereiche.HoeheAussen_mm
        End Get
    End Property

    Private ReadOnly Property RandbereichLinksRechts As Double
        Get
            Return Randbereiche.BreiteAussen_mm
        End Get
    End Property

    ''' <summary>
    ''' Counts the modules whose HasError flag is set.
    ''' </summary>
    Public ReadOnly Property AnzahlModuleInRandbereich As Integer
        Get
            Dim l_Anzahl As Integer = 0
            For Each l_modul In PvModule
                If l_modul.HasError Then
                    l_Anzahl += 1
                End If
            Next
            Return l_Anzahl
        End Get
    End Property

    ''' <summary>
    ''' Four per row in every row group. For example, 3 rows give 12, whatever the row lengths.
    ''' </summary>
    Public ReadOnly Property anzahlEndklemmen As Integer
        Get
            Dim l_Anzahl As Integer = 0
            For Each myKeyValuePair In ModulReihenVonOben.Values
                For Each l_reihe In myKeyValuePair
                    l_Anzahl += 4  ' Die Endklemmen im Kreuzungsbereich werden gezählt.
                Next
            Next
            Return l_Anzahl
        End Get
    End Property
    ''' <summary>
    ''' Two per joint between adjacent modules of a row. For example, a row of 5 modules gives (5 −
    ''' 1) × 2 = 8, and a single-module row gives 0.
    ''' </summary>
    Public ReadOnly Property anzahlMittelklemmen As Integer
        Get
            Dim l_Anzahl As Integer = 0
            For Each myKeyValuePair In ModulReihenVonOben.Values
                For Each l_reihe In myKeyValuePair
                    l_Anzahl += (l_reihe.ModuleDerReihe.Count - 1) * 2
                Next
            Next
            Return l_Anzahl
        End Get
    End Property

    ''' <summary>
    ''' One more support than modules per row. For example, a row of 5 modules gives 6.
    ''' </summary>
    Private ReadOnly Property AnzahlStuetzen As Integer
        Get
            Dim l_Anzahl As Integer = 0
            For Each myKeyValuePair In ModulReihenVonOben.Values
                For Each l_reihe In myKeyValuePair
                    l_Anzahl += (l_reihe.ModuleDerReihe.Count + 1)
                Next
            Next
            Return l_Anzahl
        End Get
    End Property

    Private Sub setzeBodenschienen()
        ' Passes this instance's rails, columns, rail width, horizontal spacing, roof elements and
        ' scale to the general overload.
        setzeBodenschienen(Schienen, ModulSpaltenVonLinks, Me.Gestellsystem.SchienenbreiteEindimensional_m, Me.Gestellsystem.HorizontalAbstand_m(False), RoofElemente, Skalierungsfaktor)
    End Sub

    Public Sub setzeBodenschienen(ByRef Schienen As List(Of Galnelio.Dachzeichnung.Controls.Rail), ByVal ModulSpaltenVonLinks As SortedDictionary(Of Double, List(Of ModulSpalte)), ByVal SchienenbreiteEindimensional_m As Single, ByVal HorizontalAbstand_m As Single, ByVal RoofElemente As Galnelio.Dachzeichnung.RoofElemente, ByVal skalierungsFaktor As Single) '#### Neuer Ansatz 24.01.2017

        ' Half of rail width plus spacing, converted from metres to millimetres. For example,
        ' (0.04 + 0.02) × 500 = 30 mm, by which every column edge is shifted left.
        Dim startabstand_mm As Single = (SchienenbreiteEindimensional_m + HorizontalAbstand_m) * 500
        Dim l_Strecken As New SortedDictionary(Of Double, List(Of Galnelio.Dachzeichnung.Strecke))

        ' durchlaufe Spaltenweise die Module. 
        Dim X_links, X_rechts As Double
        Dim l_Spalte As List(Of ModulSpalte)
        For Each l_Spalte In ModulSpaltenVonLinks.Values
            X_links = l_Spalte(0).X_Links_mm - startabstand_mm
            X_rechts = l_Spalte(0).X_Rechts_mm - startabstand_mm
            For Each l_modul In l_Spalte
                ' Only the left edge is snapped to an existing key within 2 mm, so nearly equal
                ' left edges from different columns share one key. The right edge is used as
                ' computed.
                X_links = findeKeyLinks(l_Strecken.Keys.ToList, l_modul.X_Links_mm - startabstand_mm, 2)
                X_rechts = l_modul.X_Rechts_mm - startabstand_mm

                ' Each x key collects the vertical extents of all module edges at that position.
                If Not l_Strecken.ContainsKey(X_links) Then l_Strecken.Add(X_links, New List(Of Galnelio.Dachzeichnung.Strecke))
                If Not l_Strecken.ContainsKey(X_rechts) Then l_Strecken.Add(X_rechts, New List(Of Galnelio.Dachzeichnung.Strecke))
                l_Strecken(X_links).Add(New Galnelio.Dachzeichnung.Strecke(l_modul.Y_Oben_mm, l_modul.Y_Unten_mm))
                l_Strecken(X_rechts).Add(New Galnelio.Dachzeichnung.Strecke(l_modul.Y_Oben_mm, l_modul.Y_Unten_mm))
            Next
        Next
        ' Für alle X exisitieren jetzt Listen von Kanten. Den Kanten eine Richtung zuweisen. Es ist von oben nach unten.
        Dim l_xSegmente As List(Of Galnelio.Dachzeichnung.Strecke)
        For Each l_x In l_Strecken
            ' The segments collected per x are passed through Strecke.bildeStrecken before
            ' positions are derived.
            l_xSegmente = Galnelio.Dachzeichnung.Strecke.bildeStrecken(l_x.Value)
            For Each l_strecke In l_xSegmente
                ' Millimetres divided by 10 and metres multiplied by 100 both give centimetres, so
                ' position and size use the same unit.
                Dim Modulposition As New PointF(l_x.Key / 10, l_strecke.Start / 10)
                Dim Modulgroesse As SizeF = New SizeF(SchienenbreiteEindimensional_m * 100, l_strecke.Laenge / 10)
            Next
        Next
    End Sub

    ''' <summary>
    ''' Returns the first key within p_tol of p_ref, or p_ref itself if none is close. For example,
    ''' with keys {100, 250} and a tolerance of 2, a reference of 101.5 gives 100, while 103 gives
    ''' 103.
    ''' </summary>
    Private Function findeKeyLinks(ByVal p_Keys As List(Of Double), ByVal p_ref As Double, ByVal p_tol As Double) As Double
        Dim result As Double = Double.MinValue
        For Each key In p_Keys
            If Abs(key - p_ref) <= p_tol Then
                result = key
                Exit For
            End If
        Next
        If result = Double.MinValue Then result = p_ref

        Return result
    End Function

    Private Sub setzeModulSicherung()
        ' Same inputs as the floor rails, but driven by the module rows instead of the columns.
        setzeModulSicherung(Schienen, ModulReihenVonOben, Me.Gestellsystem.SchienenbreiteEindimensional_m, Me.Gestellsystem.HorizontalAbstand_m(False), RoofElemente, Skalierungsfaktor)
    End Sub

    Public Sub setzeModulSicherung(ByRef Schienen As List(Of Galnelio.Dachzeichnung.Controls.Rail), ByVal ModulReihenVonOben As SortedDictionary(Of Double, List(Of ModulReihe)), ByVal SchienenbreiteEindimensional_m As Single, ByVal HorizontalAbstand_m As Single, ByVal RoofElemente As Galnelio.Dachzeichnung.RoofElemente, ByVal skalierungsFaktor As Single)

        Dim startabstand_mm As Single = (SchienenbreiteEindimensional_m + HorizontalAbstand_m) * 500
        Dim l_Strecken As New SortedDictionary(Of Double, List(Of Galnelio.Dachzeichnung.Strecke))

        ' durchlaufe Zeilenweise die Module. 
        Dim Y_unten As Double
        Dim l_Reihe As List(Of ModulReihe)
        For Each l_Reihe In ModulReihenVonOben.Values
            ' Every row in one dictionary entry is keyed by the lower edge of that entry's first
            ' row, so all its strips lie on one line.
            Y_unten = l_Reihe(0).Y_Unten_mm

            For Each l_modul As ModulReihe In l_Reihe
                If Not l_Strecken.ContainsKey(Y_unten) Then l_Strecken.Add(Y_unten, New List(Of Galnelio.Dachzeichnung.Strecke))
                ' Each strip reaches 35 mm beyond the row on both sides. For example, a row from 0
                ' to 3000 mm gives a strip from −35 to 3035 mm.
                l_Strecken(Y_unten).Add(New Galnelio.Dachzeichnung.Strecke(l_modul.X_Links_mm - 35, l_modul.X_Rechts_mm + 35))
            Next
        Next
        ' Für alle Y exisitieren jetzt Listen von Kanten. Den Kanten eine Richtung zuweisen. 
        Dim l_xSegmente As List(Of Galnelio.Dachzeichnung.Strecke)
        For Each l_y In l_Strecken
            l_xSegmente = Galnelio.Dachzeichnung.Strecke.bildeStrecken(l_y.Value)
            For Each l_strecke In l_xSegmente
                ' Strip start and row edge are converted from millimetres to centimetres, and the
                ' rail height is the rail width in centimetres.
                Dim Modulposition As New PointF(l_strecke.Start / 10, l_y.Key / 10)
                Dim Modulgroesse As New SizeF(l_strecke.Laenge / 10, SchienenbreiteEindimensional_m * 100)
                Dim myRail As New Galnelio.Dachzeichnung.Controls.Rail(Modulposition, skalierungsFaktor, RoofElemente, Modulgroesse, New List(Of Integer), enumArtDerSchiene.Modulsicherung)
                ' Each module-securing rail is created selected, typed as Modulsicherung and
                ' appended to the given list.
                myRail.Selected = True
                Schienen.Add(myRail)
            Next
        Next
    End Sub

End Class
End Namespace
