Imports System.Runtime.CompilerServices
Imports PVscout.Gestellsystem
Imports Galnelio.Dachzeichnung
Imports Galnelio.Dachzeichnung.Controls

Namespace welvinex.Modulfeld
Partial Public Class WasefixEinlegeSystemVertikal
    Inherits PVscout.Gestellsystem.StatischesModulfeld

    <MethodImpl(MethodImplOptions.NoInlining)> _
    Private Sub setzeGrundSchienenParalellZurDk(ByVal p_Dachkonstruktion As Dachkonstruktion, ByVal p_PvModule As List(Of PVModul))
        ' No base rails are created when DachKonstruktionen is empty, whatever p_Dachkonstruktion
        ' holds.
        If DachKonstruktionen.Count = 0 Then Return
        'muss fuer jede Dachkontruktion separat ausgefuehrt werden, ausser eine ist kleiner als 1,161m oder 
        'sie haben so wenig gemeinsamkeiten, dass eine Schiene weniger schon eine lücke freilaesst.
        'Abgrenzung der Dachkonstruktionen.
        Dim PositionSchiene As New Dictionary(Of Double, List(Of Strecke))
        Dim LaengeSchiene As New Dictionary(Of Double, List(Of Strecke))
        Dim listDK As New List(Of Dachkonstruktion)(DachKonstruktionen)
        Dim ListeDKMitModul As New List(Of Dachkonstruktion)
        Dim g As Dachkonstruktion = p_Dachkonstruktion

        If DachKonstruktionenAusrichtungVertikal Then
            'für jede Dachkonstruktion muss markiert werden welches die ausenste linke Reihe ist
            'die Reihe mit dem modul ganz links wird immer die Linke Reihe sein, anhand dieser auslegung wird die linke aussenreihe markiert
            Dim p As New List(Of Strecke)
            Dim Rechts As New List(Of Strecke)

            'alle punkte aufnehmen die vor einem Punkt liegen
            Dim top_cm As Double
            Dim bottom_cm As Double
            For Each pvm In p_PvModule
                top_cm = pvm.Top_cm
                bottom_cm = pvm.Bottom_cm
                ' Rechts keeps each module's own span without bridging.
                Rechts.Add(New Strecke(top_cm, bottom_cm))
                ' Only the first lower neighbour that belongs to this field stretches the span, so
                ' the base rail bridges the gap between stacked modules; e.g. module 0–170 cm with
                ' a neighbour at 172–342 cm gives one span 0–342 cm.
                For Each c In pvm.UntereNachbarn
                    If p_PvModule.Contains(c) Then
                        bottom_cm = c.Bottom_cm
                        Exit For
                    End If
                Next
                p.Add(New Strecke(top_cm, bottom_cm))
            Next
            'alle ueberlappungen streichen
            p = Galnelio.Dachzeichnung.Strecke.bildeStrecken(p)
            Rechts = Galnelio.Dachzeichnung.Strecke.bildeStrecken(Rechts)

            ' Each call adds a single key, so Add cannot meet a duplicate; all base rails of the
            ' vertical case lie at the left edge of p_Dachkonstruktion.
            PositionSchiene.Add(g.leftInCM, p)
            LaengeSchiene.Add(g.leftInCM, Rechts)

            'nun wird die Endposition anhand der ausrichtung abgeleitet
            Dim shift As Double = DatenZeichnung.BreiteDachkonstruktion_cm * 0.5
            ' Ratio between this element's scale and the parent roof's scale.
            Dim scale As Single = RoofElemente.ScaleFactor / RoofElemente.parentRoof.ScaleFactor
            For Each k In PositionSchiene
                'jede beginnt an der Linken Aussenkannte
                For Each strt In k.Value
                    Dim p2 As New PointF(k.Key, strt.Start)
                    ' Rail width comes in m and is converted to cm; the length is the merged span.
                    Dim s As New SizeF(CSng(Me.Gestellsystem.SchienenbreiteZweindimensional_m * 100), strt.Laenge)
                    Dim r = New Rail(p2, scale, RoofElemente, s, New List(Of Integer)({-1}), enumArtDerSchiene.GrundSchiene)
                    r.Selected = True
                    GrundSchienen.Add(r)
                Next
            Next

        Else
            Dim p As New List(Of Strecke)
            Dim Rechts As New List(Of Strecke)
            Dim listPVModules = p_PvModule
            'für jede Dachkonstruktion muss markiert werden welches die ausenste linke Reihe ist
            'die Reihe mit dem Modul ganz oben wird immer die Top Reihe sein

            Dim Top As Double = g.top_cm(True)
            Dim bottom As Double = CDec(UserRoofComplete.SizeInCM.Height) - g.top_cm(True)
            Dim bottomLage As Double = UserRoofComplete.SizeInCM.Height - g.Location.Y / Skalierungsfaktor

            Dim left_cm As Double
            Dim right_cm As Double

            For Each pvm In listPVModules
                left_cm = pvm.Left_cm
                right_cm = pvm.Right_cm
                Rechts.Add(New Strecke(left_cm, right_cm))
                ' Same bridging as in the vertical case, but towards the first right neighbour
                ' inside this field.
                For Each n In pvm.RechteNachbarn
                    If listPVModules.Contains(n) Then
                        right_cm = n.Right_cm
                        Exit For
                    End If
                Next
                p.Add(New Strecke(left_cm, right_cm))
            Next

            'alle ueberlappungen streichen
            p = Galnelio.Dachzeichnung.Strecke.bildeStrecken(p)
            Rechts = Galnelio.Dachzeichnung.Strecke.bildeStrecken(Rechts)

            ''für die Obere Reihe
            PositionSchiene.Add(Top, p)
            'für die untere reihe
            LaengeSchiene.Add(Top, Rechts)


            'nun wird die Endposition anhand der ausrichtung abgeleitet
            Dim shift As Double = DatenZeichnung.BreiteDachkonstruktion_cm * 0.5
            Dim scale As Single = RoofElemente.ScaleFactor / RoofElemente.parentRoof.ScaleFactor
            For Each k In PositionSchiene
                'jede beginnt an der Linken Aussenkannte
                For Each strt In k.Value
                    Dim p2 As New PointF(strt.Start, k.Key)
                    Dim s As New SizeF(strt.Laenge, CSng(Me.Gestellsystem.SchienenbreiteZweindimensional_m * 100))
                    Dim r = New Rail(p2, scale, RoofElemente, s, New List(Of Integer)({-1}), enumArtDerSchiene.GrundSchiene)
                    r.Selected = True
                    GrundSchienen.Add(r)
                Next
            Next
        End If


    End Sub

    ''' <summary>
    ''' Erzeugt alle Einlegeschienen
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)> _
    Private Sub setzeEinlegeschienen(ByVal p_OberkanteModulreihe_mm As Single, ByVal p_LinkeKanteModulReihe_mm As Single, ByVal p_laenge_mm As Single, ByVal p_hoehe_mm As Single)
        'Die Einlegeschienen unterscheiden sich nicht voneinander, sie sind selber sturkturierter Teil der Statik
        'grouped by reihen

        Dim oberkante As Double
        Dim untereReihe As Double
        Dim Linkekante As Double
        Dim Rechtekante As Double
        Dim laenge As Double
        Dim list As New Dictionary(Of Double, List(Of Strecke))

        ' Length and left edge add the rail length without overhang at both ends; e.g. a 3400 mm
        ' row with 0.05 m gives 3500 mm, starting 50 mm left of the row.
        laenge = p_laenge_mm + Me.Gestellsystem.SchienenLaengeOhneUeberstand_m * 2 * 1000
        ' The two insert rails sit at 20 % and 80 % of the row height; e.g. top 0 and height 1000
        ' mm give 200 and 800 mm.
        oberkante = p_OberkanteModulreihe_mm + p_hoehe_mm * 0.2
        untereReihe = p_OberkanteModulreihe_mm + p_hoehe_mm - p_hoehe_mm * 0.2
        Linkekante = p_LinkeKanteModulReihe_mm - Me.Gestellsystem.SchienenLaengeOhneUeberstand_m * 1000
        Rechtekante = Linkekante + laenge

        'es muessen alle obere Aussenkanten jeder Modulreihe eine emm fuer sich erzeugen
        If Not list.ContainsKey(oberkante) Then list.Add(oberkante, New List(Of Strecke))
        list(oberkante).Add(New Strecke(Linkekante, Rechtekante))
        If Not list.ContainsKey(untereReihe) Then list.Add(untereReihe, New List(Of Strecke))
        list(untereReihe).Add(New Strecke(Linkekante, Rechtekante))

        If DachKonstruktionenAusrichtungVertikal Then
            For Each reihe In list
                Dim strecken = Galnelio.Dachzeichnung.Strecke.bildeStrecken(reihe.Value)
                For Each s In strecken
                    ' Inputs are in mm and the rail uses cm, hence the division by 10; the width
                    ' is converted from m to cm.
                    Dim p As New PointF(s.Start / 10, reihe.Key / 10)
                    Dim size As New SizeF(s.Laenge / 10, Me.Gestellsystem.SchienenbreiteInM * 100)
                    Dim E = New Rail(p, RoofElemente.ScaleFactor / RoofElemente.parentRoof.ScaleFactor, RoofElemente, size, New List(Of Integer), enumArtDerSchiene.EinlegeSchiene)
                    E.Selected = True
                    EinlegeSchienen.Add(E)
                Next
            Next

        Else
            For Each reihe In list
                Dim strecken = Galnelio.Dachzeichnung.Strecke.bildeStrecken(reihe.Value)
                For Each s In strecken
                    ' Here the row offset becomes x and the span runs along y, giving upright
                    ' rails.
                    Dim p As New PointF(reihe.Key / 10, s.Start / 10)
                    Dim size As New SizeF(Me.Gestellsystem.SchienenbreiteInM * 100, s.Laenge / 10)
                    Dim E = New Rail(p, RoofElemente.ScaleFactor / RoofElemente.parentRoof.ScaleFactor, RoofElemente, size, New List(Of Integer), enumArtDerSchiene.EinlegeSchiene)
                    E.Selected = True
                    EinlegeSchienen.Add(E)
                Next
            Next

        End If

    End Sub
    ''' <summary>
    ''' Gibt alle Schienen zurück, die Unter der Modulreihe hingen
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)> _
    Private Function getModultraegerUnterModul(p_pvm As PVModul) As List(Of Rail)
        Dim list As New List(Of Rail)
        For Each mtr In EinlegeSchienen
            If mtr.istHorizontal Then
                'Modul Ueber einlegeschiene
                If p_pvm.top_cm < mtr.top_cm AndAlso
                    p_pvm.bottom_cm > mtr.bottom_cm AndAlso
                    p_pvm.Left_cm >= mtr.left_cm AndAlso
                    p_pvm.right_cm <= mtr.right_cm Then
                    list.Add(mtr)
                End If
            Else
                'Modul Ueber einlegeschiene
                If p_pvm.left_cm < mtr.left_cm AndAlso
                    p_pvm.right_cm > mtr.right_cm AndAlso
                    p_pvm.top_cm >= mtr.top_cm AndAlso
                    p_pvm.Bottom_cm <= mtr.bottom_cm Then
                    list.Add(mtr)
                End If
            End If
        Next
        Return list
    End Function

#Region "statisches modulfeld klasse"

    <MethodImpl(MethodImplOptions.NoInlining)> _
    Public Shared Function GrundschieneParallelDachkonstruktion(ByVal DatenZeichnung As PVscout.Dachzeichnung.DatenDachzeichnung, p_ModuleHochkantMontiert As Boolean) As Boolean
        ' A predefined base rail crosswise to the roof construction decides before the roof type
        ' is checked.
        If DatenZeichnung.IstGrundschieneVorgegeben AndAlso DatenZeichnung.Grundschiene.QuerZurDachkonstruktion Then
            Return False
        End If

        'prüfung auf Sparrendach
        Select Case TypeOfDachkonstruktion(DatenZeichnung)
            Case Galnelio.Typ.Dachkonstruktion.SPARRENDACH
                Return False
            Case Else : Return True
        End Select

    End Function


    <MethodImpl(MethodImplOptions.NoInlining)> _
    Private Overloads Shared Function erzeugeZusammenGefassteModulFelder(ByVal p_ListeModule As ICollection(Of Controls.PVModul), p_AbstandHorizontal_mm As Double, p_AbstandVertikal_mm As Double, ByRef r_dach As UserRoofComplete) As ICollection(Of IModulFeld)
        ' Widens both gaps by 1 % so modules placed exactly at the nominal gap still count as
        ' neighbours despite rounding; e.g. 20 mm becomes 20.2 mm.
        Dim addi As Double = 0.01
        p_AbstandHorizontal_mm = p_AbstandHorizontal_mm * (1 + addi)
        p_AbstandVertikal_mm = p_AbstandVertikal_mm * (1 + addi)

        'erstmal Nachbarn bilden
        For Each pvm In p_ListeModule
            'vorher alle vorherige Nachbarn löschen
            pvm.LinkeNachbarn = New List(Of Controls.PVModul)
            pvm.RechteNachbarn = New List(Of Controls.PVModul)
            pvm.ObereNachbarn = New List(Of Controls.PVModul)
            pvm.UntereNachbarn = New List(Of Controls.PVModul)
        Next

        Dim topLeftX As Double
        Dim topLeftY As Double
        Dim bottomRightX As Double
        Dim bottomRightY As Double

        Dim topLeftXN As Double
        Dim topLeftYN As Double
        Dim bottomRightXN As Double
        Dim bottomRightYN As Double
        For Each pvm In p_ListeModule
            topLeftX = pvm.PositionInMM.X
            bottomRightX = pvm.PositionInMM.X + pvm.sizeInMM.Width
            topLeftY = pvm.PositionInMM.Y
            bottomRightY = pvm.PositionInMM.Y + pvm.sizeInMM.Height

            For Each pvmN In p_ListeModule
                If pvm Is pvmN Then
                    Continue For
                End If
                topLeftXN = pvmN.PositionInMM.X
                bottomRightXN = pvmN.PositionInMM.X + pvmN.sizeInMM.Width
                topLeftYN = pvmN.PositionInMM.Y
                bottomRightYN = pvmN.PositionInMM.Y + pvmN.sizeInMM.Height

                'es gibt eine linke nachbarschaft, wenn auf linker seite innerhalb der seitenlaenge ein Punkt als top oder bottom identifiziert wird
                If bottomRightXN + p_AbstandHorizontal_mm >= topLeftX AndAlso bottomRightXN < topLeftX Then
                    'der linke muss in der höhe überlappen
                    If ((topLeftYN >= topLeftY) AndAlso (topLeftYN <= bottomRightY)) OrElse ((bottomRightYN >= topLeftY) AndAlso (bottomRightYN <= bottomRightY)) Then
                        'es ist ein linker nachbar
                        If Not pvm.LinkeNachbarn.Contains(pvmN) Then pvm.LinkeNachbarn.Add(pvmN)
                        If Not pvmN.RechteNachbarn.Contains(pvm) Then pvmN.RechteNachbarn.Add(pvm)
                    End If
                End If

                'es gibt eine rechte nachbarschaft, wenn auf rechter seite innerhalb der seitenlaenge ein Punkt als top oder bottom identifiziert wird
                If topLeftXN - p_AbstandHorizontal_mm <= bottomRightX AndAlso topLeftXN > bottomRightX Then
                    'der rechte muss in der höhe überlappen
                    If ((topLeftYN >= topLeftY) AndAlso (topLeftYN <= bottomRightY)) OrElse ((bottomRightYN >= topLeftY) AndAlso (bottomRightYN <= bottomRightY)) Then
                        'es ist ein rechter nachbar
                        If Not pvm.RechteNachbarn.Contains(pvmN) Then pvm.RechteNachbarn.Add(pvmN)
                        If Not pvmN.LinkeNachbarn.Contains(pvm) Then pvmN.LinkeNachbarn.Add(pvm)
                    End If
                End If

                'oberer nachbar
                If bottomRightYN + p_AbstandVertikal_mm >= topLeftY AndAlso bottomRightYN < topLeftY Then
                    'der obere muss in der breite überlappen
                    If ((topLeftXN >= topLeftX) AndAlso (topLeftXN <= bottomRightX)) OrElse ((bottomRightXN >= topLeftX) AndAlso (bottomRightXN <= bottomRightX)) Then
                        'es ist ein oberer nachbar
                        If Not pvm.ObereNachbarn.Contains(pvmN) Then pvm.ObereNachbarn.Add(pvmN)
                        If Not pvmN.UntereNachbarn.Contains(pvm) Then pvmN.UntereNachbarn.Add(pvm)
                    End If
                End If

                'unterer nachbar
                ' der Untere muss in der breite überlappen
                If topLeftYN - p_AbstandVertikal_mm <= bottomRightY AndAlso topLeftYN >= bottomRightY Then
                    If ((topLeftXN >= topLeftX) AndAlso (topLeftXN <= bottomRightX)) OrElse ((bottomRightXN >= topLeftX) AndAlso (bottomRightXN <= bottomRightX)) Then
                        'es ist ein unterer nachbar
                        If Not pvm.UntereNachbarn.Contains(pvmN) Then pvm.UntereNachbarn.Add(pvmN)
                        If Not pvmN.ObereNachbarn.Contains(pvm) Then pvmN.ObereNachbarn.Add(pvm)
                    End If
                End If

            Next

        Next


        Dim ListeModule As New List(Of PVModul)
        ListeModule.AddRange(p_ListeModule)
        Dim ListeModulFelder As ICollection(Of IModulFeld) = Nothing
        ' Ends only if every returned field holds at least one module still in ListeModule, since
        ' only those are removed. With no modules the result stays Nothing, not an empty list.
        While ListeModule.Count > 0
            Dim feld As New List(Of PVModul)
            feld = PVscout.Gestellsystem.StatischesModulfeld.erzeugeZusammenhaengendesFeld(ListeModule(0), feld)
            If ListeModulFelder Is Nothing Then ListeModulFelder = New List(Of IModulFeld)
            ListeModulFelder.Add(New WasefixEinlegeSystemVertikal(feld, r_dach.RoofElemente1, r_dach.DatenZeichnung))
            'jeweils die verwendeten Module entfernen
            For Each pvm In feld
                ListeModule.Remove(pvm)
            Next
        End While

        Return ListeModulFelder

    End Function

#End Region

End Class
End Namespace
