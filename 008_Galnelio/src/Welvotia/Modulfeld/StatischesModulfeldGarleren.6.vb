' Cleans up and adds sheet-metal pieces for a module field, places bracket markers for arrows, and
' groups modules into connected fields. The instance's Verblechung list is the shared state:
' erzeugeTraufschuerze adds eave aprons to it, and the two overlap checks first collect candidates
' and then delete matching entries from it. The arrow methods build brackets through builtItem,
' sort them by one coordinate and wrap them with the extents from RoofElemente. The shared
' function rebuilds every module's neighbour lists and then splits the modules into connected
' groups, one StatischesModulfeldGarleren per group.
Imports Galnelio.Dachzeichnung
Imports Galnelio.Helper

Namespace Welvotia.Modulfeld
    Partial Public Class StatischesModulfeldGarleren
        Inherits PVscout.Gestellsystem.StatischesModulfeld

#Region "Methods"
        ''' <summary>
        ''' Prueft ob die Seitenbleche und die Firstbleche einander ueberlappen.
        ''' Die ueberlappenden Bleche werden aus der Verblechung entfernt.
        ''' </summary>
        ''' <remarks></remarks>
        Private Sub SeitenBlecheUndFirstBlecheAufUngueltigeUeberlappungPruefen()
            ' Holds both ridge sheets and side sheets to delete, whatever its name suggests.
            Dim l_SeitenBleche As New List(Of Controls.Verblechung)
            For Each l_Blech As Controls.Verblechung In Me.Seitenbleche
                Dim l_hasUeberlappung As Boolean = False
                For Each l_Firstblech As Controls.Verblechung In Me.Firstbleche
                    ' A ridge sheet counts as overlapping when one of its horizontal edges, moved
                    ' 5 cm inward, lies in the side sheet's Left..Right span (as judged by
                    ' liegtZwischen) and a point 5 cm off its top lies in the side sheet's
                    ' Top..Bottom span. Example: side sheet 100..200 cm, ridge Left 190 → 195 is
                    ' tested against 100..200.
                    If (liegtZwischen(l_Blech.Left_cm, l_Blech.Right_cm, l_Firstblech.Left_cm + 5) OrElse liegtZwischen(l_Blech.Left_cm, l_Blech.Right_cm, l_Firstblech.Right_cm - 5)) _
                        AndAlso (liegtZwischen(l_Blech.Top_cm, l_Blech.Bottom_cm, l_Firstblech.Top_cm + 5) OrElse liegtZwischen(l_Blech.Top_cm, l_Blech.Bottom_cm, l_Firstblech.Top_cm - 5)) Then
                        ' A ridge sheet is added once for each side sheet it meets, so the list
                        ' can hold it several times, and each copy drives its own removal pass
                        ' below.
                        l_SeitenBleche.Add(l_Firstblech)
                        l_hasUeberlappung = True
                    End If
                Next
                ' The side sheet itself is added only once, after all ridge sheets have been
                ' tested against it.
                If l_hasUeberlappung = True Then
                    l_SeitenBleche.Add(l_Blech)
                End If

            Next

            Dim l_index As Int32
            ' Deletion waits until matching is done, so the loops above see the sheets as they
            ' were before any removal.
            For Each l_Blech As Controls.Verblechung In l_SeitenBleche
                ' Scanning from the end keeps RemoveAt from shifting entries not yet visited. Exit
                ' Do means each candidate removes at most one entry: the last one in the list
                ' whose area overlaps its own.
                l_index = Me.Verblechung.Count - 1
                Do While (l_index >= 0)
                    If ueberlappt(l_Blech.Flaeche, Me.Verblechung(l_index).Flaeche) Then
                        Me.Verblechung.RemoveAt(l_index)
                        Exit Do
                    End If
                    l_index = l_index - 1
                Loop
            Next

        End Sub


        ''' <summary>
        ''' Adds one eave apron below each lower edge of each row that has lower edges. The apron
        ''' reaches 250 mm past both ends of the edge and is converted from mm to cm by dividing by
        ''' 10. The height is Verblechungshoehe taken as it is, without that division. Example: an
        ''' edge at 1000 mm of length 2000 mm gives X = 75 cm and width = 250 cm, with Y =
        ''' FirstUnten_mm / 10.
        ''' </summary>
        Private Sub erzeugeTraufschuerze()
            'Taufschuerze
            For Each l_Reihe As Controls.ModulReihe In getListeUntereReihen_mm()
                Dim l_UntereKanten As List(Of Strecke) = l_Reihe.UntereKanten
                For Each l_Kante As Strecke In l_UntereKanten
                    Me.Verblechung.Add(getVerblechung(New PointF(CSng(Links(l_Kante) - 250) / 10, CSng(l_Reihe.FirstUnten_mm) / 10), New SizeF(CSng(Laenge(l_Kante) + 500) / 10, CSng(Me.Verblechungshoehe)), ArtDerVerblechung.Traufschuerze, New List(Of Integer)))
                Next
            Next
        End Sub

#Region "Überlappung prüfen"
        ''' <summary>
        ''' Prueft ob die Traufschuerzen und die Seitenbleche einander ueberlappen.
        ''' Die ueberlappenden Seitenbleche werden aus der Verblechung entfernt.
        ''' </summary>
        ''' <remarks></remarks>
        Private Sub SeitenBlecheUndTraufSchuerzeAufUngueltigeUeberlappungPruefen()
            ' Despite its name, this list collects side sheets that meet an eave apron.
            Dim l_Traufschuerzen As New List(Of Controls.Verblechung)
            'Alle Seitenbleche holen, welche der Überlappung unterworfen sind
            For Each l_traufe As Controls.Verblechung In Traufschuerze
                For Each l_Seite As Controls.Verblechung In Seitenbleche
                    ' A side sheet is caught when its left or right edge, moved 5 cm inward, falls
                    ' in the apron's horizontal span and its top plus 5 cm falls in the apron's
                    ' vertical span. A side sheet that meets several aprons is added several
                    ' times.
                    If (liegtZwischen(l_traufe.Left_cm, l_traufe.Right_cm, l_Seite.Left_cm + 5) OrElse liegtZwischen(l_traufe.Left_cm, l_traufe.Right_cm, l_Seite.Right_cm - 5)) _
                        AndAlso liegtZwischen(l_traufe.Top_cm, l_traufe.Bottom_cm, l_Seite.Top_cm + 5) Then
                        l_Traufschuerzen.Add(l_Seite)
                    End If
                Next
            Next

            Dim l_index As Int32
            For Each l_Blech As Controls.Verblechung In l_Traufschuerzen
                ' This is the same backward single-hit removal as in the side/ridge check: at most
                ' one overlapping entry goes per collected side sheet.
                l_index = Me.Verblechung.Count - 1
                Do While (l_index >= 0)
                    If ueberlappt(l_Blech.Flaeche, Me.Verblechung(l_index).Flaeche) Then
                        Me.Verblechung.RemoveAt(l_index)
                        Exit Do
                    End If
                    l_index = l_index - 1
                Loop
            Next

        End Sub
#End Region

        ''' <summary>
        ''' Gathers rows from every key of ModulReihenVonOben in key order. Rows whose UntereKanten
        ''' is Nothing are skipped, so erzeugeTraufschuerze can enumerate the edges without a null
        ''' check.
        ''' </summary>
        Private Function getListeUntereReihen_mm() As List(Of Controls.ModulReihe)
            Dim l_rows As New List(Of Controls.ModulReihe)
            For Each l_key As Double In ModulReihenVonOben.Keys
                For Each l_row As Controls.ModulReihe In ModulReihenVonOben(l_key)
                    If l_row.UntereKanten IsNot Nothing Then
                        l_rows.Add(l_row)
                    End If
                Next
            Next
            Return l_rows
        End Function

#Region "GetVerblechung"


        ''' <summary>
        ''' Returns the first ridge sheet, cover strip or side sheet whose ModulIDs contains the
        ''' module's ID, or Nothing if there is none. Other kinds, such as eave aprons, are never
        ''' returned.
        ''' </summary>
        Private Function getFirstVerblechungZuModul(p_Modul As Controls.PVModul) As Controls.Verblechung

            Dim l_verblechung As Controls.Verblechung = Nothing

            For Each l_tmp As Controls.Verblechung In Me.Verblechung
                If l_tmp.artderverblechung = ArtDerVerblechung.Firstblech _
                    OrElse l_tmp.artderverblechung = ArtDerVerblechung.Deckleste _
                    OrElse l_tmp.artderverblechung = ArtDerVerblechung.Seitenblech Then

                    If l_tmp.ModulIDs.Contains(p_Modul.ID) Then
                        l_verblechung = l_tmp
                        Exit For
                    End If
                End If
            Next
            Return l_verblechung
        End Function
#End Region

#Region "Buegel"
        ''' <summary>
        ''' Places one bracket point for each step up the right edge. l_anzahlBuegel is the row
        ''' count plus 1, and the loop runs 0 To that value inclusive, so 3 row keys give 5 points.
        ''' Y starts at the bottom and rises by the effective module height per step. Example: Unten
        ''' 5 m and height 1.7 m at index 2 give (5 − 3.4) × 100 = 160 cm, placed 1 cm above.
        ''' </summary>
        Public Function getPosVertikalePfeile() As List(Of Galnelio.Dachzeichnung.Data.Item)
            Dim l_Buegel As New List(Of Controls.Buegel)
            Dim l_anzahlBuegel = getModulReihenVonOben().Keys.Count + 1

            For index As Int32 = 0 To l_anzahlBuegel
                Dim vabst_cm As Single = CType(Me.Rechts_m * 100, Single)
                Dim habst_cm As Single = CType((Me.Unten_m - Me.Gestellsystem.ModulAbmessungEffektiv_m(Me.ModulausrichtungHochkant).Height * index) * 100, Single)
                l_Buegel.Add(builtItem(New PointF(vabst_cm, habst_cm - 1), New SizeF(1, 1)))
            Next

            'Nach aufsteigendem Höhenabstand sortieren
            Dim l_tmpList As New SortedList(Of Single, Controls.Buegel)
            For Each l_Buegel_tmp As Controls.Buegel In l_Buegel
                ' SortedList.Add throws on a duplicate key. The Y values differ only while the
                ' effective module height is nonzero.
                l_tmpList.Add(l_Buegel_tmp.positionInCM.Y, l_Buegel_tmp)
            Next
            l_Buegel.Clear()
            For Each l_buegel_tmp As Controls.Buegel In l_tmpList.Values
                l_Buegel.Add(l_buegel_tmp)
            Next
            Dim l_fMinX As Single = Single.MaxValue
            Dim l_fMaxX As Single = Single.MinValue
            ' The ByRef extents stay at their sentinel values if nothing fills them, and then an
            ' empty list is returned.
            RoofElemente.erzeugeMinXundMaxY_mm(l_fMinX, l_fMaxX)
            Dim ll_buegelListe As New List(Of Galnelio.Dachzeichnung.Data.Buegel)
            If l_fMinX <> Single.MaxValue AndAlso l_fMaxX <> Single.MinValue Then
                If l_Buegel IsNot Nothing AndAlso l_Buegel.Count > 0 Then
                    For Each l_buegel_tmp As Controls.Buegel In l_Buegel
                        ll_buegelListe.Add(New Galnelio.Dachzeichnung.Data.Buegel(l_buegel_tmp, l_fMinX, l_fMaxX))
                    Next
                End If
            End If

            Return Galnelio.Dachzeichnung.Data.Item.convertToListOfItem(ll_buegelListe)
        End Function
        ''' <summary>
        ''' Places one bracket point per column boundary along the bottom edge: the column count
        ''' plus 1 points, because the loop bound is inclusive. X starts 0.022 m right of Rechts_m
        ''' and moves left by the module width plus the horizontal gap. Example: Rechts 10 m, width
        ''' 1 m and gap 0.02 m give (10.022 − 1.02) × 100 = 900.2 cm at index 1, shifted 1 cm right.
        ''' </summary>
        Public Function getPosHorizontalePfeile() As List(Of Galnelio.Dachzeichnung.Data.Item)
            Dim l_Buegel As New List(Of Controls.Buegel)
            Dim l_anzahlBuegel = getModulSpaltenVonLinks().Keys.Count

            For index As Int32 = 0 To l_anzahlBuegel
                Dim vabst_cm As Single = CType((Me.Rechts_m + 0.022 - (Me.Gestellsystem.ModulAbmessungEffektiv_m(Me.ModulausrichtungHochkant).Width + Convert.ToSingle(Me.Gestellsystem.HorizontalAbstand_m(Me.ModulausrichtungHochkant))) * index) * 100, Single)
                Dim habst_cm As Single = CType(Me.Unten_m * 100, Single)
                l_Buegel.Add(builtItem(New PointF(vabst_cm + 1, habst_cm), New SizeF(1, 1)))
            Next

            'Nach aufsteigendem Seitenabstand sortieren
            Dim l_tmpList As New SortedList(Of Single, Controls.Buegel)
            For Each l_Buegel_tmp As Controls.Buegel In l_Buegel
                ' The keys stay distinct only while width plus gap is nonzero, because Add throws
                ' on a duplicate X.
                l_tmpList.Add(l_Buegel_tmp.positionInCM.X, l_Buegel_tmp)
            Next
            l_Buegel.Clear()
            For Each l_buegel_tmp As Controls.Buegel In l_tmpList.Values
                l_Buegel.Add(l_buegel_tmp)
            Next
            Dim l_fMinX As Single = Single.MaxValue
            Dim l_fMaxX As Single = Single.MinValue
            RoofElemente.erzeugeMinXundMaxY_mm(l_fMinX, l_fMaxX)
            Dim ll_buegelListe As New List(Of Galnelio.Dachzeichnung.Data.Buegel)
            If l_fMinX <> Single.MaxValue AndAlso l_fMaxX <> Single.MinValue Then
                If l_Buegel IsNot Nothing AndAlso l_Buegel.Count > 0 Then
                    For Each l_buegel_tmp As Controls.Buegel In l_Buegel
                        ll_buegelListe.Add(New Galnelio.Dachzeichnung.Data.Buegel(l_buegel_tmp, l_fMinX, l_fMaxX))
                    Next
                End If
            End If

            Return Galnelio.Dachzeichnung.Data.Item.convertToListOfItem(ll_buegelListe)
        End Function

        ''' <summary>
        ''' Builds a bracket of variant HorizontalUndVertikal at the given position and size. Its
        ''' height comes from firsthoeheKollektorCM for the current RoofElemente, and the cast
        ''' RoofElemente reference is written back to the instance.
        ''' </summary>
        Private Function builtItem(ByVal p_pos As PointF, ByVal p_size As SizeF) As Controls.Buegel

            Dim l_hoehe As Single = firsthoeheKollektorCM(RoofElemente)
            ' CType throws InvalidCastException if RoofElemente is not a RoofElemente.
            Dim l_roofElemente As RoofElemente = CType(RoofElemente, RoofElemente)
            Dim l_verblechung As Controls.Buegel = New Controls.Buegel(p_pos, l_hoehe, l_roofElemente, p_size, BuegelVariante.HorizontalUndVertikal)

            Me.RoofElemente = l_roofElemente


            Return l_verblechung
        End Function

#End Region

        ''' <summary>
        ''' Widens both gaps by 1 % so that spacings that are slightly off still count as
        ''' neighbouring. Example: a 20 mm gap becomes 20.2 mm.
        ''' </summary>
        Private Overloads Shared Function erzeugeZusammenGefassteModulFelder(p_ListeModule As ICollection(Of Controls.PVModul), p_AbstandHorizontal_mm As Double, p_AbstandVertikal_mm As Double, ByRef r_dach As UserRoofComplete) As ICollection(Of IModulFeld)

            Dim l_toleranz1 As Double = 0.01
            p_AbstandHorizontal_mm *= (1 + l_toleranz1)
            p_AbstandVertikal_mm *= (1 + l_toleranz1)

            ' Every module gets fresh neighbour lists, so links from an earlier call do not
            ' survive into this grouping.
            For Each l_Modul As Controls.PVModul In p_ListeModule
                l_Modul.LinkeNachbarn = New List(Of Controls.PVModul)
                l_Modul.RechteNachbarn = New List(Of Controls.PVModul)
                l_Modul.ObereNachbarn = New List(Of Controls.PVModul)
                l_Modul.UntereNachbarn = New List(Of Controls.PVModul)
            Next

            For Each l_Modul As Controls.PVModul In p_ListeModule
                Dim l_OAbst, l_LAbst, l_UAbst, l_RAbst As Double
                l_LAbst = l_Modul.PositionInMM.X
                l_RAbst = l_Modul.PositionInMM.X + l_Modul.sizeInMM.Width
                l_OAbst = l_Modul.PositionInMM.Y
                l_UAbst = l_Modul.PositionInMM.Y + l_Modul.sizeInMM.Height
                'Benachbarte Module in allen vier Richtungen aufzeichnen
                For Each l_Modul_tmp As Controls.PVModul In p_ListeModule
                    ' Compares references so that a module is never recorded as its own neighbour.
                    If CObj(l_Modul) Is CObj(l_Modul_tmp) Then Continue For

                    Dim l_OAbst_tmp, l_LAbst_tmp, l_UAbst_tmp, l_RAbst_tmp As Double
                    l_LAbst_tmp = l_Modul_tmp.PositionInMM.X
                    l_RAbst_tmp = l_Modul_tmp.PositionInMM.X + l_Modul_tmp.sizeInMM.Width
                    l_OAbst_tmp = l_Modul_tmp.PositionInMM.Y
                    l_UAbst_tmp = l_Modul_tmp.PositionInMM.Y + l_Modul_tmp.sizeInMM.Height
                    'Links - Rechts
                    If l_RAbst_tmp + p_AbstandHorizontal_mm >= l_LAbst AndAlso l_RAbst_tmp < l_LAbst Then
                        'Die Reihenfelder müssen sich decken. (zahlenmäßig 10 von 20 bis 30 würd ausreichen - aber Optik)
                        If (l_OAbst_tmp >= l_OAbst AndAlso l_OAbst_tmp <= l_UAbst) OrElse (l_UAbst_tmp >= l_OAbst AndAlso l_UAbst_tmp <= l_UAbst) Then
                            ' This is a left neighbour when the other module's right edge lies
                            ' left of this left edge by no more than the widened gap, and its top
                            ' or bottom lies within this module's vertical span. Example: left
                            ' edge 1000 mm, gap 20.2 mm, other right edge 985 mm → accepted. The
                            ' link is stored on both sides, and Contains stops duplicates because
                            ' each pair is visited twice.
                            If Not l_Modul.LinkeNachbarn.Contains(l_Modul_tmp) Then
                                l_Modul.LinkeNachbarn.Add(l_Modul_tmp)
                            End If
                            If Not l_Modul_tmp.RechteNachbarn.Contains(l_Modul) Then
                                l_Modul_tmp.RechteNachbarn.Add(l_Modul)
                            End If
                        End If
                    End If
                    'Rechts - links
                    If l_LAbst_tmp - p_AbstandHorizontal_mm <= l_RAbst AndAlso l_LAbst_tmp > l_RAbst Then
                        'Die Reihenfelder müssen sich decken. (zahlenmäßig 10 von 20 bis 30 würd ausreichen - aber Optik)
                        If (l_OAbst_tmp >= l_OAbst AndAlso l_OAbst_tmp <= l_UAbst) OrElse (l_UAbst_tmp >= l_OAbst AndAlso l_UAbst_tmp <= l_UAbst) Then
                            If Not l_Modul.RechteNachbarn.Contains(l_Modul_tmp) Then
                                l_Modul.RechteNachbarn.Add(l_Modul_tmp)
                            End If
                            If Not l_Modul_tmp.LinkeNachbarn.Contains(l_Modul) Then
                                l_Modul_tmp.LinkeNachbarn.Add(l_Modul)
                            End If
                        End If
                    End If


                    'Oben - Unten
                    If l_UAbst_tmp + p_AbstandVertikal_mm >= l_OAbst AndAlso l_UAbst_tmp < l_OAbst Then
                        'Die Reihenfelder müssen sich decken. (zahlenmäßig 10 von 20 bis 30 würd ausreichen - aber Optik)

                        If (l_LAbst_tmp >= l_LAbst AndAlso l_LAbst_tmp <= l_RAbst) OrElse (l_RAbst_tmp >= l_LAbst AndAlso l_RAbst_tmp <= l_RAbst) Then
                            ' The upward test requires a strictly positive distance (<), while the
                            ' downward test below uses >=, so modules whose edges touch exactly
                            ' are linked through the downward case.
                            If Not l_Modul.ObereNachbarn.Contains(l_Modul_tmp) Then
                                l_Modul.ObereNachbarn.Add(l_Modul_tmp)
                            End If
                            If Not l_Modul_tmp.UntereNachbarn.Contains(l_Modul) Then
                                l_Modul_tmp.UntereNachbarn.Add(l_Modul)
                            End If
                        End If
                    End If

                    'Unten - Oben
                    If l_OAbst_tmp - p_AbstandVertikal_mm <= l_UAbst AndAlso l_OAbst_tmp >= l_UAbst Then
                        'Die Reihenfelder müssen sich decken. (zahlenmäßig 10 von 20 bis 30 würd ausreichen - aber Optik)

                        If (l_LAbst_tmp >= l_LAbst AndAlso l_LAbst_tmp <= l_RAbst) OrElse (l_RAbst_tmp >= l_LAbst AndAlso l_RAbst_tmp <= l_RAbst) Then
                            ' Here the other module's top may coincide with this module's bottom
                            ' because of the >= test.
                            If Not l_Modul.UntereNachbarn.Contains(l_Modul_tmp) Then
                                l_Modul.UntereNachbarn.Add(l_Modul_tmp)
                            End If
                            If Not l_Modul_tmp.ObereNachbarn.Contains(l_Modul) Then
                                l_Modul_tmp.ObereNachbarn.Add(l_Modul)
                            End If
                        End If
                    End If
                Next
            Next

            ' Works on a copy, so the caller's collection keeps all its modules while processed
            ' ones are removed here.
            Dim l_module As New List(Of Controls.PVModul)
            l_module.AddRange(p_ListeModule)

            ' This stays Nothing when the input is empty, so the function then returns Nothing
            ' rather than an empty list.
            Dim l_listModulfeld As List(Of IModulFeld) = Nothing
            ' Eine while Schleife die aufhört wenn alle Module abgearbeitet wurden
            Do While (l_module.Count > 0)

                ' Each pass seeds a new group from the first module still left to process.
                Dim l_tmpListModule As New List(Of Controls.PVModul)

                'erzeugeZusammenhaengendesFeld
                l_tmpListModule = PVscout.Gestellsystem.StatischesModulfeld.erzeugeZusammenhaengendesFeld(l_module(0), l_tmpListModule)

                If l_listModulfeld Is Nothing Then
                    l_listModulfeld = New List(Of IModulFeld)
                End If

                ' Every field shares the roof's RoofElemente1 and its drawing data. DirectCast
                ' throws if DatenZeichnung is not a DatenDachzeichnung.
                l_listModulfeld.Add(New StatischesModulfeldGarleren(l_tmpListModule, r_dach.RoofElemente1, DirectCast(CObj(r_dach.DatenZeichnung), PVscout.Dachzeichnung.DatenDachzeichnung)))

                'Abgearbeitete Module aus der Aehnlichkeitsliste rausnehmen
                For Each l_Modul As Controls.PVModul In l_tmpListModule
                    ' The loop ends only after every module has been taken into some group and
                    ' removed here.
                    l_module.Remove(l_Modul)
                Next
            Loop


            Return l_listModulfeld
        End Function

#End Region

    End Class
End Namespace
