Imports Galnelio
Imports Galnelio.Dachzeichnung
Imports Velterex
Imports Galnelio.Dachzeichnung.Controls

Friend Module AluGridFunktionen

    ''' <summary>
    ''' Prüfe für alle Module im Feld, ob das Modul weiter vom Dachrand entfernt ist als
    ''' RandbereichLinksRechts (für linken und rechten Rand) bzw.
    ''' RandbereichObenUnten (für oberen und unteren Rand)
    ''' Ist das Modul näher am Rand: markiere als nicht OK (HasError = True)
    ''' </summary>
    ''' <param name="DatenZeichnung"></param>
    ''' <remarks></remarks>
    Public Sub makiereModuleImRandBereich(PvModule As List(Of PVModul), DatenZeichnung As Object, RoofElemente As Object, RandbereichLinksRechts As Double, RandbereichObenUnten As Double)

        ' Clears flags from any earlier run, so only the checks below decide HasError.
        For Each PVmodul As PVModul In PvModule
            PVmodul.HasError = False
        Next

        For Each PVmodul As PVModul In PvModule
            ' Module edges are in cm, margins and roof extents in mm, and the left and top roof
            ' edges are taken as 0. Example: Roofright_mm 10000 with a margin of 300 flags a
            ' module whose right edge is at 975 cm.
            If ((PVmodul.Left_cm * 10.0F < RandbereichLinksRechts) OrElse (PVmodul.Right_cm * 10.0F > (CType(RoofElemente, Galnelio.Dachzeichnung.RoofElemente).Roofright_mm - RandbereichLinksRechts))) Then
                PVmodul.HasError = True
            End If
            ' Skipping the vertical test for modules already flagged gives the same result as
            ' combining both tests with OR.
            If PVmodul.HasError = False Then
                If ((PVmodul.Top_cm * 10.0F < RandbereichObenUnten) OrElse (PVmodul.Bottom_cm * 10.0F > (CType(RoofElemente, Galnelio.Dachzeichnung.RoofElemente).RoofBottom_mm - RandbereichObenUnten))) Then
                    PVmodul.HasError = True
                End If
            End If
        Next
    End Sub

#Region "Lücken finden"
    ''' <summary>
    ''' In ModulReihenVonOben sind nach Reihen sortierte Gruppen von 
    ''' Modulreihen abgelegt. Wenn mehr als ein Modulreihe in einer Gruppe
    ''' ist, heißt das: es gibt eine Lücke, z.B. für einen Durchlauf der  
    ''' durchgängigen Reihen.
    ''' 
    ''' Der Schlüssel von ModulReihenVonObenist die Y-Position des oberen
    ''' Abschlusses der Modulreihen, das sind die Koordinaten im
    ''' Alugrid.
    ''' Nach diesem Schlüssel kann man die Lücken gruppiert zu den
    ''' zugehörigen Gruppen finden...
    ''' 
    ''' Lücken werden zwischen Reihen im mittleren Teil der Dachfläche 
    ''' gesucht. Geordnet von links nach rechts.
    ''' 
    ''' Lücken werden von der Befestigungsebene (= Modulebene) nach oben
    ''' Richtung Solarrahmen mit dem Parameter VerschattungsAbstand_mm
    ''' "aufgeweitet".
    ''' Daraus ergibt sich zusammengenommen die Verschattung der Module 
    ''' untereinander.
    ''' </summary>
    ''' <param name="Luecken"></param>
    ''' <param name="ModulReihenVonOben"></param>
    ''' <param name="VerschattungsAbstand_mm"></param>
    ''' <param name="MaximaleBreite_m"></param>
    ''' <remarks></remarks>
    Public Sub findeLuecken(ByRef Luecken As List(Of RectangleF), ModulReihenVonOben As SortedDictionary(Of Double, Generic.List(Of ModulReihe)), VerschattungsAbstand_mm As Double, Links_m As Double, Rechts_m As Double, MaximaleBreite_m As Double)
        Dim alleLuecken As New List(Of RectangleF)
        Dim gefilterteLuecken As New List(Of RectangleF)

        Dim weite As Double = VerschattungsAbstand_mm
        ' finde die Lücken, sortiert nach oberem Rand der Reihen (die untenstehenden)
        For Each kvp As List(Of ModulReihe) In ModulReihenVonOben.Values
            If (kvp.Count > 1) Then
                ' This sorts the caller's list in place, and the walk below relies on the rows
                ' being ordered by X.
                kvp.Sort(New PVscout.Gestellsystem.StatischesModulfeld.ModulreihenVonLinksNachRechts())
                ' Links_m and Rechts_m are in metres, while all rectangle coordinates are in
                ' millimetres.
                Dim laluecke As Double = Links_m * 1000.0
                Dim lnextpv As Double = kvp.Item(0).X_Links_mm
                For i As Integer = 0 To kvp.Count - 1
                    Dim modul As ModulReihe = kvp.Item(i)
                    ' Gaps of 1 mm or less count as touching rows and produce no rectangle.
                    If (Math.Abs(laluecke - lnextpv) > 1.0) Then
                        Dim leechbreite As Double = lnextpv - laluecke
                        ' The gap before row i takes row i's top and height, widened by weite on
                        ' both sides. Example: top 2000, height 1000 and weite 150 give top 1850
                        ' and height 1300.
                        Dim leechbereich As New RectangleF(laluecke, modul.Y_Oben_mm - weite, leechbreite, modul.Hoehe_mm + 2.0 * weite)
                        alleLuecken.Add(leechbereich)
                    End If
                    laluecke = modul.X_Rechts_mm
                    If (i <> kvp.Count - 1) Then
                        lnextpv = kvp.Item(i + 1).X_Links_mm
                    Else
                        lnextpv = Rechts_m * 1000.0
                    End If
                Next
                If (Math.Abs(laluecke - lnextpv) > 1.0) Then
                    Dim leechbreite As Double = lnextpv - laluecke
                    ' The trailing gap up to Rechts_m uses the first row's top and height.
                    Dim leechbereich As New RectangleF(laluecke, kvp.Item(0).Y_Oben_mm - weite, leechbreite, kvp.Item(0).Hoehe_mm + 2.0 * weite)
                    alleLuecken.Add(leechbereich)
                End If
            ElseIf (kvp.Count = 1) Then
                'abschauen, ob bei der durchlaufenden Reihe
                'ein Durchschuss entstehen soll.
                If (Math.Abs(kvp.Item(0).Laenge_mm - (MaximaleBreite_m) * 1000.0) > 0.1) Then

                    Dim leerbereichlinks_mm As Double = kvp.Item(0).X_Links_mm - Links_m * 1000.0
                    Dim leerbereichrechts_mm As Double = Rechts_m * 1000.0 - kvp.Item(0).X_Rechts_mm

                    If (leerbereichlinks_mm > 0.0) Then
                        Dim leechbereich As New RectangleF(Links_m * 1000.0, kvp.Item(0).Y_Oben_mm - weite, leerbereichlinks_mm, kvp.Item(0).Hoehe_mm + 2.0 * weite)
                        alleLuecken.Add(leechbereich)
                    End If
                    If (leerbereichrechts_mm > 0.0) Then
                        Dim leechbereich As New RectangleF(Rechts_m * 1000.0 - leerbereichrechts_mm, kvp.Item(0).Y_Oben_mm - weite, leerbereichrechts_mm, kvp.Item(0).Hoehe_mm + 2.0 * weite)
                        alleLuecken.Add(leechbereich)
                    End If
                End If
            End If
        Next

        ' filtere die Luecken, überlappende mit kleinerer Breite raus 
        For i As Integer = 0 To alleLuecken.Count - 1
            ' Absorbed gaps are skipped both as i and as j, so each gap is merged into at most one
            ' other.
            If (Not (gefilterteLuecken.Contains(alleLuecken(i)))) Then
                For j As Integer = 0 To alleLuecken.Count - 1
                    If (i <> j) Then
                        If (gefilterteLuecken.Contains(alleLuecken(j)) = False) Then
                            ' A gap j merges into i when its top or bottom lies within i's
                            ' vertical span and its left or right lies within i's horizontal span.
                            ' i becomes the bounding box of both and j is recorded as absorbed.
                            ' Because i grows in place, later j are tested against the merged
                            ' rectangle.
                            If ((between(alleLuecken.Item(i).Top, alleLuecken.Item(i).Bottom, alleLuecken.Item(j).Top)) OrElse (between(alleLuecken.Item(i).Top, alleLuecken.Item(i).Bottom, alleLuecken.Item(j).Bottom))) Then
                                If ((between(alleLuecken.Item(i).Left, alleLuecken.Item(i).Right, alleLuecken.Item(j).Left)) OrElse (between(alleLuecken.Item(i).Left, alleLuecken.Item(i).Right, alleLuecken.Item(j).Right))) Then
                                    Dim w As Double = Math.Max(alleLuecken.Item(i).Right, alleLuecken.Item(j).Right) - Math.Min(alleLuecken.Item(i).Left, alleLuecken.Item(j).Left)
                                    Dim h As Double = Math.Max(alleLuecken.Item(i).Bottom, alleLuecken.Item(j).Bottom) - Math.Min(alleLuecken.Item(i).Top, alleLuecken.Item(j).Top)
                                    alleLuecken(i) = New RectangleF(Math.Min(alleLuecken.Item(i).Left, alleLuecken.Item(j).Left), Math.Min(alleLuecken.Item(i).Top, alleLuecken.Item(j).Top), w, h)

                                    gefilterteLuecken.Add(alleLuecken.Item(j))
                                End If
                            End If
                        End If
                    End If
                Next
            End If
        Next

        ' übergib alle ungefilterten Einträge, schmeiße die gefilterten weg
        For Each luecke As RectangleF In alleLuecken
            ' Contains compares RectangleF by value, so any remaining rectangle equal to an
            ' absorbed one is dropped too.
            If (gefilterteLuecken.Contains(luecke) = False) Then
                ' Appends to the caller's list and keeps its existing entries.
                Luecken.Add(luecke)
            End If
        Next

    End Sub

    ''' <summary>
    ''' Liefert den ersten Schlüssel, der höchstens um p_tol vom Suchpunkt p_ref
    ''' abweicht. Wird kein solcher Schlüssel gefunden, gilt der Suchpunkt selbst.
    ''' </summary>
    ''' <param name="p_Keys"></param>
    ''' <param name="p_ref"></param>
    ''' <param name="p_tol"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function findeKeyLinks(ByVal p_Keys As List(Of Double), ByVal p_ref As Double, ByVal p_tol As Double) As Double

        Dim l_Ausgabe As Double = Double.MinValue

        ' Returns the first key in list order that lies within p_tol, not the closest one. An
        ' empty list yields p_ref.
        For Each kvp As Double In p_Keys
            If (Math.Abs(kvp - p_ref) <= p_tol) Then
                l_Ausgabe = kvp
                Exit For
            End If
        Next

        ' Double.MinValue marks "not found", so a matching key equal to Double.MinValue also
        ' yields p_ref.
        If (l_Ausgabe = Double.MinValue) Then
            l_Ausgabe = p_ref
        End If

        Return l_Ausgabe

    End Function

#End Region

#Region "Bodenschienen"
    ''' <summary>
    ''' Legt die Bodenschienen des AluGrid: je Modulspalte eine Schiene in der Fuge links und
    ''' rechts der Spalte (mittig im horizontalen Modulabstand), über die Höhe der Spalte. Fugen,
    ''' die zwei Spalten teilen, bekommen eine Schiene; übereinanderliegende Stücke einer Fuge
    ''' werden zu einer Schiene zusammengefasst (Strecke.bildeStrecken).
    ''' Die Maße der Zeichnung sind in cm; Schienenbreite und Modulabstand kommen in m.
    ''' </summary>
    Public Sub setzeBodenschienen(ByRef Schienen As List(Of Galnelio.Dachzeichnung.Controls.Rail), ModulSpaltenVonLinks As SortedDictionary(Of Double, List(Of ModulSpalte)), Schienenbreite_m As Single, HorizontalAbstand_m As Single, RoofElemente As Object, Skalierungsfaktor As Single)

        If Schienen Is Nothing Then Schienen = New List(Of Galnelio.Dachzeichnung.Controls.Rail)
        If ModulSpaltenVonLinks Is Nothing Then Return

        Dim breite_cm As Double = Schienenbreite_m * 100
        Dim fuge_cm As Double = HorizontalAbstand_m * 100
        ' Die linke Kante der Schiene je Fuge, gerundet, damit die gemeinsame Fuge zweier Spalten
        ' nur einmal vorkommt. Beispiel: Spalten 0..100 cm und 102..202 cm mit 2 cm Fuge und 4 cm
        ' Schiene ergeben Schienen bei -3, 99 und 201 cm.
        Dim fugen As New SortedDictionary(Of Double, List(Of Strecke))

        For Each spalten As List(Of ModulSpalte) In ModulSpaltenVonLinks.Values
            For Each spalte As ModulSpalte In spalten
                Dim oben_cm As Double = spalte.Y_Oben_mm / 10
                Dim unten_cm As Double = spalte.Y_Unten_mm / 10
                For Each x_cm As Double In New Double() {spalte.X_Links_mm / 10 - fuge_cm / 2 - breite_cm / 2, spalte.X_Rechts_mm / 10 + fuge_cm / 2 - breite_cm / 2}
                    Dim schluessel As Double = System.Math.Round(x_cm, 2)
                    If Not fugen.ContainsKey(schluessel) Then fugen.Add(schluessel, New List(Of Strecke))
                    fugen(schluessel).Add(New Strecke(oben_cm, unten_cm))
                Next
            Next
        Next

        For Each kvp As KeyValuePair(Of Double, List(Of Strecke)) In fugen
            For Each strk As Strecke In Strecke.bildeStrecken(kvp.Value)
                Dim schiene As New Galnelio.Dachzeichnung.Controls.Rail(New PointF(CSng(kvp.Key), CSng(strk.Start)), Skalierungsfaktor, CType(RoofElemente, Galnelio.Dachzeichnung.RoofElemente), New SizeF(CSng(breite_cm), CSng(strk.Laenge)), New List(Of Integer), enumArtDerSchiene.Grundschiene)
                Schienen.Add(schiene)
            Next
        Next
    End Sub
#End Region
End Module
