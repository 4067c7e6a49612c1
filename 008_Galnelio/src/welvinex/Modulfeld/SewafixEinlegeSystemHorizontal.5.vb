' Places the rails of a module field and groups loose modules into connected fields. Base rails
' (Grundschienen) run under the module rows along the roof construction, and inlay rails
' (Einlegeschienen) cross a row at fixed fractions of its height. getModultraegerUnterModul then
' finds which inlay rails carry a given module. erzeugeZusammenGefassteModulFelder fills every
' module's left, right, upper and lower neighbour lists, which setzeGrundSchienenParalellZurDk
' later reads to bridge the gaps between adjacent modules. It then splits the modules into
' connected groups, each wrapped in a new SewafixEinlegeSystemHorizontal.
#Region "Imports"

Imports System.Drawing
Imports Galnelio.Dachzeichnung.Controls
Imports Galnelio.Dachzeichnung

#End Region

Namespace welvinex.Modulfeld
Partial Public Class SewafixEinlegeSystemHorizontal
    Inherits PVscout.Gestellsystem.StatischesModulfeld

#Region "Methods"

    ''' <summary>
    ''' unter jeden PV-Modul Reihe muss eine Grundschiene zu liegen kommen. 
    ''' </summary>
    Private Sub setzeGrundSchienenParalellZurDk(ByVal p_Dachkonstruktion As Dachkonstruktion, ByVal p_PvModule As List(Of PVModul))
        ' Nothing is placed when the field's own DachKonstruktionen list is empty, even if
        ' p_Dachkonstruktion is given.
        If DachKonstruktionen.Count = 0 Then Exit Sub

        ' Maps the construction's position (its left edge when vertical, its top when horizontal)
        ' to the spans that base rails must cover.
        Dim l_DachkonstruktionenMitStrecke As New Dictionary(Of Double, List(Of Strecke))
        Dim l_PvModuleMitStrecke As New Dictionary(Of Double, List(Of Strecke))
        Dim l_DkS As New List(Of Dachkonstruktion)(DachKonstruktionen)
        Dim l_DachkonstruktionTmp As Dachkonstruktion
        Dim l_allDKSorted As New List(Of Dachkonstruktion)

        l_DachkonstruktionTmp = p_Dachkonstruktion

        ' With vertical constructions the rails run top to bottom at the construction's left edge;
        ' otherwise they run left to right at its top.
        If DachKonstruktionenAusrichtungVertikal Then
            Dim l_moduleStart As New List(Of Strecke)
            Dim l_moduleEnd As New List(Of Strecke)
            For Each l_Modul In p_PvModule
                Dim l_top = l_Modul.Top_cm
                Dim l_bottom = l_Modul.Bottom_cm 'cm
                l_moduleEnd.Add(New Strecke(l_top, l_bottom))
                ' Extends the span to the bottom of the first lower neighbour that belongs to this
                ' field, so the gap between stacked modules gets rail too. Example: a module
                ' 0..170 cm with a neighbour 172..342 cm gives the span 0..342. Only one neighbour
                ' level is bridged per module.
                For Each l_MUnten In l_Modul.UntereNachbarn
                    If p_PvModule.Contains(l_MUnten) Then
                        l_bottom = l_MUnten.Bottom_cm
                        Exit For
                    End If
                Next
                l_moduleStart.Add(New Strecke(l_top, l_bottom))
            Next
            ' The bridged spans of neighbouring modules overlap, so they are passed through
            ' Strecke.bildeStrecken together before any rail is built from them.
            l_moduleStart = Strecke.bildeStrecken(l_moduleStart)
            l_moduleEnd = Strecke.bildeStrecken(l_moduleEnd)
            ' Dictionary.Add throws on a duplicate key, but each call creates a fresh dictionary
            ' and adds exactly one key.
            l_DachkonstruktionenMitStrecke.Add(l_DachkonstruktionTmp.leftInCM, l_moduleStart)
            l_PvModuleMitStrecke.Add(l_DachkonstruktionTmp.leftInCM, l_moduleEnd)
            Dim l_versatzAnkerschieneVonModulecm As Double = DatenZeichnung.BreiteDachkonstruktion_cm * 0.5 'die halbe breite der Halbkonstruktion sind immer über der Dachkonstruktion.
            ' Rail positions are given in this element's scale relative to the parent roof, hence
            ' the ratio of the two scale factors.
            Dim l_StreckenFaktor As Single = RoofElemente.ScaleFactor / RoofElemente.parentRoof.ScaleFactor
            For Each l_DachkonstruktionStart In l_DachkonstruktionenMitStrecke
                For Each l_Strecke In l_DachkonstruktionStart.Value

                    'Untere z-achse = Modul Oberkante
                    Dim l_2DPunkt As New PointF(l_DachkonstruktionStart.Key, l_Strecke.Start)
                    ' The width converts the rail width from metres to centimetres, and the height
                    ' is the span length, giving an upright rail.
                    Dim l_2DSize As New SizeF(Gestellsystem.SchienenbreiteZweindimensional_m * 100, l_Strecke.Laenge)

                    Dim l_Revon As New Rail(l_2DPunkt, l_StreckenFaktor, RoofElemente, l_2DSize, New List(Of Integer)({-1}), enumArtDerSchiene.GRUNDSCHIENE)
                    l_Revon.Selected = True
                    GrundSchienen.Add(l_Revon)
                Next
            Next

        Else

            Dim l_moduleStart As New List(Of Strecke)
            Dim l_moduleEnd As New List(Of Strecke)
            Dim l_DkTopcm As Double = p_Dachkonstruktion.top_cm(True)
            Dim l_DkHeightcm As Double = UserRoofComplete.SizeInCM.Height - p_Dachkonstruktion.top_cm(True)
            Dim l_DkLocationTopFromBottomInMeter As Double = UserRoofComplete.SizeInCM.Height - p_Dachkonstruktion.Location.Y / Skalierungsfaktor
            Dim l_DkBottomcm = l_DkTopcm
            For Each l_Modul In p_PvModule
                Dim l_left = l_Modul.Left_cm
                Dim l_right = l_Modul.Right_cm 'cm
                l_moduleEnd.Add(New Strecke(l_left, l_right))
                ' Horizontal counterpart of the lower-neighbour bridging: the span reaches the
                ' right edge of the first right neighbour inside the field.
                For Each l_MNebenan In l_Modul.RechteNachbarn
                    If p_PvModule.Contains(l_MNebenan) Then
                        l_right = l_MNebenan.Right_cm
                        Exit For
                    End If
                Next
                l_moduleStart.Add(New Strecke(l_left, l_right))
            Next
            l_moduleStart = Strecke.bildeStrecken(l_moduleStart)
            l_moduleEnd = Strecke.bildeStrecken(l_moduleEnd)
            ' The key, and thus every rail's y position, is the construction's top_cm(True) value.
            l_DachkonstruktionenMitStrecke.Add(l_DkBottomcm, l_moduleStart)
            l_PvModuleMitStrecke.Add(l_DkBottomcm, l_moduleEnd)
            Dim l_versatzAnkerschieneVonModulecm As Double = DatenZeichnung.BreiteDachkonstruktion_cm * 0.5 'die halbe breite der Halbkonstruktion sind immer über der Dachkonstruktion.
            Dim l_StreckenFaktor As Single = RoofElemente.ScaleFactor / RoofElemente.parentRoof.ScaleFactor
            For Each l_DachkonstruktionStart In l_DachkonstruktionenMitStrecke
                For Each l_Strecke In l_DachkonstruktionStart.Value

                    'Untere z-achse = Modul Oberkante
                    Dim l_2DPunkt As New PointF(l_Strecke.Start, l_DachkonstruktionStart.Key)
                    ' Width is the span length and height is the rail width, giving a lying rail.
                    Dim l_2DSize As New SizeF(l_Strecke.Laenge, Gestellsystem.SchienenbreiteZweindimensional_m * 100)

                    Dim l_Revon As New Rail(l_2DPunkt, l_StreckenFaktor, RoofElemente, l_2DSize, New List(Of Integer)({-1}), enumArtDerSchiene.GRUNDSCHIENE)
                    l_Revon.Selected = True
                    GrundSchienen.Add(l_Revon)
                Next
            Next
        End If

    End Sub

    ''' <summary>
    ''' Lays two inlay rails per module row, at 20 % and 80 % of its height, each reaching one cable
    ''' duct width past both ends. Example with height 1700 mm and top 1000 mm: rails at 1340 and
    ''' 2360 mm. If Kabelschacht_m were 0.05, a row 5000 mm long starting at 200 mm would give rails
    ''' from 150 to 5250 mm.
    ''' </summary>
    Private Sub setzeEinlegeschienen(ByVal p_OberkanteModulreihe_mm As Single, ByVal p_LinkeKanteModulReihe_mm As Single, p_laenge_mm As Single, p_hoehe_mm As Single)
        Dim l_LinksMasse, l_RechtsMasse, l_Unten, l_Oben, l_Laenge As Double

        Dim l_KoordianatenListe As New Dictionary(Of Double, List(Of Strecke))

        l_Laenge = p_laenge_mm + Gestellsystem.Kabelschacht_m * 2 * 1000
        l_Oben = p_OberkanteModulreihe_mm + p_hoehe_mm * 0.2
        l_Unten = p_OberkanteModulreihe_mm + p_hoehe_mm - p_hoehe_mm * 0.2

        'auf x-Achse
        l_LinksMasse = p_LinkeKanteModulReihe_mm - Gestellsystem.Kabelschacht_m * 1000
        l_RechtsMasse = l_LinksMasse + l_Laenge

        ' With zero height both offsets are equal, so both spans end up under one key; the guard
        ' keeps Add from throwing in that case.
        If Not l_KoordianatenListe.ContainsKey(l_Oben) Then
            l_KoordianatenListe.Add(l_Oben, New List(Of Strecke))
        End If
        l_KoordianatenListe(l_Oben).Add(New Strecke(l_LinksMasse, l_RechtsMasse))

        If Not l_KoordianatenListe.ContainsKey(l_Unten) Then
            l_KoordianatenListe.Add(l_Unten, New List(Of Strecke))
        End If
        l_KoordianatenListe(l_Unten).Add(New Strecke(l_LinksMasse, l_RechtsMasse))

        'koordinatenliste aufräumen
        If DachKonstruktionenAusrichtungVertikal Then
            'horizontal
            For Each l_KV In l_KoordianatenListe
                ' Coordinates are in millimetres here and are divided by 10 below because Rail is
                ' given centimetres.
                Dim l_Strecken = Strecke.bildeStrecken(l_KV.Value)

                For Each l_S In l_Strecken
                    Dim l_Punkt = New PointF(l_S.Start / 10, l_KV.Key / 10)
                    Dim l_Size As New SizeF(l_S.Laenge / 10, Gestellsystem.SchienenbreiteZweindimensional_m * 100)

                    'einlegeschienen setzen.
                    Dim l_Revon As New Rail(l_Punkt, Skalierungsfaktor, RoofElemente, l_Size, New List(Of Integer), enumArtDerSchiene.EINLEGESCHIENE)
                    l_Revon.Selected = True
                    EinlegeSchienen.Add(l_Revon)
                Next
            Next
        Else
            For Each l_KV In l_KoordianatenListe
                Dim l_Strecken = Strecke.bildeStrecken(l_KV.Value)

                For Each l_S In l_Strecken
                    ' In this branch the key (the row's height offset) becomes x, so the two rails
                    ' stand upright.
                    Dim l_Punkt = New PointF(l_KV.Key / 10, l_S.Start / 10)
                    Dim l_Size As New SizeF(Gestellsystem.SchienenbreiteZweindimensional_m * 100, l_S.Laenge / 10)

                    'einlegeschienen setzen.
                    Dim l_Revon As New Rail(l_Punkt, Skalierungsfaktor, RoofElemente, l_Size, New List(Of Integer), enumArtDerSchiene.EINLEGESCHIENE)
                    l_Revon.Selected = True
                    EinlegeSchienen.Add(l_Revon)
                Next
            Next
        End If

    End Sub

    ''' <summary>
    ''' A horizontal rail counts when the module's top and bottom lie strictly outside the rail's
    ''' top and bottom and the rail spans the module's whole width; a vertical rail is tested the
    ''' same way with the axes swapped. A rail shorter than the module is never returned. Returns an
    ''' empty list when nothing matches.
    ''' </summary>
    Private Function getModultraegerUnterModul(ByVal p_pvm As PVModul) As List(Of Rail)

        Dim l_alleModultraeger = New List(Of Rail)

        For Each l_Schiene In EinlegeSchienen
            If l_Schiene.istHorizontal Then
                If p_pvm.Top_cm < l_Schiene.Top_cm AndAlso p_pvm.Bottom_cm > l_Schiene.Bottom_cm AndAlso
                    p_pvm.Left_cm >= l_Schiene.Left_cm AndAlso p_pvm.Right_cm <= l_Schiene.Right_cm Then
                    l_alleModultraeger.Add(l_Schiene)
                End If
            Else
                'pruefen ob der schienen platz in der länge zwischenm top und Bottom liegt
                If p_pvm.Left_cm < l_Schiene.Left_cm AndAlso p_pvm.Right_cm > l_Schiene.Right_cm AndAlso
                    p_pvm.Top_cm >= l_Schiene.Top_cm AndAlso p_pvm.Bottom_cm <= l_Schiene.Bottom_cm Then
                    l_alleModultraeger.Add(l_Schiene)
                End If
            End If

        Next

        Return l_alleModultraeger
    End Function

    ''' <summary>
    ''' True for a flat roof whose modules are aligned horizontally, or when the rail direction
    ''' equals SPARRENDACH; false otherwise.
    ''' </summary>
    Shared Function GrundschieneParallelDachkonstruktion(ByVal DatenZeichnung As PVscout.Dachzeichnung.DatenDachzeichnung, ByVal p_ModuleHochkantMontiert As Boolean) As Boolean

        'Flachdach                
        If DatenZeichnung.istFlachDach(DatenZeichnung.Dachart) Then
            If DatenZeichnung.DachAusrichtungModul.istHorizontal Then
                Return True
            End If
        End If
        If DatenZeichnung.DachAusrichtungSchiene.Equals(Galnelio.Typ.Dachkonstruktion.SPARRENDACH) Then
            Return True
        End If

        Return False

    End Function

    ''' <summary>
    ''' Liefert alle Modulfelder in Gruppen zusammengefasst
    ''' </summary>
    ''' <param name="p_ListeModule">Ausgangsliste</param>
    ''' <returns>Sammlung an zusammenhängenden Modulfeldern aus p_ListeModule</returns>
    Private Overloads Shared Function erzeugeZusammenGefassteModulFelder(ByVal p_ListeModule As ICollection(Of PVModul), _
                                                        ByVal p_AbstandHorizontal_mm As Double, _
                                                        ByVal p_AbstandVertikal_mm As Double, _
                                                        ByRef r_dach As UserRoofComplete) As ICollection(Of IModulFeld)


        'ToleranzWert für die Module. Wird z.B. 4.0cm als Modulmass angegeben, so kann es sein, dass die Module z.b. 39,997cm gross sind. Das bringt die Code-Berechnung zum stoplern.
        Dim l_tolerance = 0.01
        ' Widens the allowed gap by 1 % to absorb rounding in module sizes, e.g. 20 mm becomes
        ' 20.2 mm.
        p_AbstandHorizontal_mm *= (1 + l_tolerance)
        p_AbstandVertikal_mm *= (1 + l_tolerance)
        'Nachbarn Ermitteln
        For Each p_PvModule In p_ListeModule
            ' Clears the neighbour lists first, so repeated calls do not accumulate stale
            ' neighbours.
            p_PvModule.LinkeNachbarn = New List(Of PVModul)
            p_PvModule.RechteNachbarn = New List(Of PVModul)
            p_PvModule.ObereNachbarn = New List(Of PVModul)
            p_PvModule.UntereNachbarn = New List(Of PVModul)
        Next
        ' Compares every ordered pair of modules (n² checks) using millimetre edges taken from
        ' PositionInMM and sizeInMM.
        For Each p_PvModule In p_ListeModule
            Dim l_left As Double = p_PvModule.PositionInMM.X
            Dim l_right As Double = p_PvModule.PositionInMM.X + p_PvModule.sizeInMM.Width
            Dim l_top As Double = p_PvModule.PositionInMM.Y
            Dim l_bottom As Double = p_PvModule.PositionInMM.Y + p_PvModule.sizeInMM.Height
            For Each p_PvModuleInnerloop In p_ListeModule

                If p_PvModule Is p_PvModuleInnerloop Then Continue For

                Dim l_leftInnerloop As Double = p_PvModuleInnerloop.PositionInMM.X
                Dim l_rightInnerloop As Double = p_PvModuleInnerloop.PositionInMM.X + p_PvModuleInnerloop.sizeInMM.Width
                Dim l_topInnerloop As Double = p_PvModuleInnerloop.PositionInMM.Y
                Dim l_bottomInnerloop As Double = p_PvModuleInnerloop.PositionInMM.Y + p_PvModuleInnerloop.sizeInMM.Height

                'Linke Kante
                If l_rightInnerloop + p_AbstandHorizontal_mm >= l_left AndAlso l_rightInnerloop < l_left Then
                    ' A left neighbour's right edge lies strictly left of this module's left edge,
                    ' within the widened gap. Example: left 1000, gap 20.2, other right edge 985
                    ' gives 1005.2 ≥ 1000, so it matches. It must also overlap vertically, meaning
                    ' its top or its bottom falls inside this module's range, inclusive.
                    If (l_topInnerloop >= l_top AndAlso l_topInnerloop <= l_bottom) OrElse _
                        (l_bottomInnerloop >= l_top AndAlso l_bottomInnerloop <= l_bottom) Then
                        ' Links are stored on both modules; the Contains checks stop duplicates
                        ' when the same pair is met again from the other side.
                        If Not p_PvModule.LinkeNachbarn.Contains(p_PvModuleInnerloop) Then p_PvModule.LinkeNachbarn.Add(p_PvModuleInnerloop)
                        If Not p_PvModuleInnerloop.RechteNachbarn.Contains(p_PvModule) Then p_PvModuleInnerloop.RechteNachbarn.Add(p_PvModule)

                    End If
                End If
                'Rechte Kante
                If l_leftInnerloop - p_AbstandHorizontal_mm <= l_right AndAlso l_leftInnerloop > l_right Then
                    ' Mirror of the left test: the other module starts strictly right of this
                    ' one's right edge, within the gap.
                    If (l_topInnerloop >= l_top AndAlso l_topInnerloop <= l_bottom) OrElse _
                        (l_bottomInnerloop >= l_top AndAlso l_bottomInnerloop <= l_bottom) Then
                        If Not p_PvModule.RechteNachbarn.Contains(p_PvModuleInnerloop) Then p_PvModule.RechteNachbarn.Add(p_PvModuleInnerloop)
                        If Not p_PvModuleInnerloop.LinkeNachbarn.Contains(p_PvModule) Then p_PvModuleInnerloop.LinkeNachbarn.Add(p_PvModule)
                    End If
                End If
                'Obere Kante
                If l_bottomInnerloop + p_AbstandVertikal_mm >= l_top AndAlso l_bottomInnerloop < l_top Then
                    ' An upper neighbour ends strictly above this module's top, within the
                    ' vertical gap, and its left or right edge lies within this module's width.
                    If (l_leftInnerloop >= l_left AndAlso l_leftInnerloop <= l_right) OrElse _
                        (l_rightInnerloop >= l_left AndAlso l_rightInnerloop <= l_right) Then
                        If Not p_PvModule.ObereNachbarn.Contains(p_PvModuleInnerloop) Then p_PvModule.ObereNachbarn.Add(p_PvModuleInnerloop)
                        If Not p_PvModuleInnerloop.UntereNachbarn.Contains(p_PvModule) Then p_PvModuleInnerloop.UntereNachbarn.Add(p_PvModule)
                    End If
                End If
                'Untere Kante
                If l_topInnerloop - p_AbstandVertikal_mm <= l_bottom AndAlso l_topInnerloop >= l_bottom Then
                    ' Uses >= here, so a module touching this one's bottom edge with zero gap is
                    ' linked. Through the symmetric update this also covers the strict test for
                    ' the upper edge.
                    If (l_leftInnerloop >= l_left AndAlso l_leftInnerloop <= l_right) OrElse _
                        (l_rightInnerloop >= l_left AndAlso l_rightInnerloop <= l_right) Then
                        If Not p_PvModule.UntereNachbarn.Contains(p_PvModuleInnerloop) Then p_PvModule.UntereNachbarn.Add(p_PvModuleInnerloop)
                        If Not p_PvModuleInnerloop.ObereNachbarn.Contains(p_PvModule) Then p_PvModuleInnerloop.ObereNachbarn.Add(p_PvModule)
                    End If
                End If
            Next
        Next

        Dim l_alleModuleTodo As New List(Of PVModul)
        l_alleModuleTodo.AddRange(p_ListeModule)
        ' Stays Nothing when p_ListeModule is empty, so callers get Nothing rather than an empty
        ' collection.
        Dim l_listeModulFelder As List(Of IModulFeld) = Nothing

        While l_alleModuleTodo.Count > 0
            Dim l_Module As New List(Of PVModul)
            ' The first remaining module seeds a group; the modules returned for it form one
            ' field.
            l_Module = erzeugeZusammenhaengendesFeld(l_alleModuleTodo(0), l_Module)

            If l_listeModulFelder Is Nothing Then
                l_listeModulFelder = New List(Of IModulFeld)
            End If
            ' Each group becomes its own field that shares the roof's RoofElemente1 and
            ' DatenZeichnung.
            l_listeModulFelder.Add(New SewafixEinlegeSystemHorizontal(l_Module, r_dach.RoofElemente1, r_dach.DatenZeichnung))

            'finales Entfernen der ZusammenhängendenMachfelder
            For Each l_modul In l_Module
                ' Removing the whole group ends the loop once every module has been assigned to a
                ' field.
                l_alleModuleTodo.Remove(l_modul)
            Next
        End While
        Return l_listeModulFelder

    End Function
#End Region

End Class
End Namespace
