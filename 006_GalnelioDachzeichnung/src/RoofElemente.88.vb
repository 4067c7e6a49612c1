' Renumbers the string positions of the selected PV modules on a roof surface in one continuous
' sequence, walking row by row in a serpentine pattern. Both methods refresh the layout and call
' RemovePVModulsWithWert1 with the inverter and string index. They then group the selected modules
' by raster row Y and visit the rows from the largest Y to the smallest, taking modules by
' smallest or largest X through the two helper methods. Each visited module found in ListePVModule
' gets StrangPosition from a counter starting at 0, plus a Richtung marker: LINKS from the first
' method and RECHTS from the second. The first method reads that marker from the first selected
' module to pick its start direction.
Imports Galnelio.Dachzeichnung.Controls
Imports Galnelio.Sprache
Imports Galnelio.Typ

Partial Public Class RoofElemente
    Inherits System.Windows.Forms.Panel
    Implements IControlMultiLanguage

#Region "Strangnummer fortlaufend neu zuweisen"
    ''' <summary>
    ''' Nummeriert die selektierten PV-Module zeilenweise fortlaufend durch.
    ''' Die Zeilen werden abwechselnd von links und von rechts durchlaufen.
    ''' </summary>
    ''' <param name="p_WRindex">Wechselrichternummer</param>
    ''' <param name="p_StrangIndex">Strangnummer</param>
    Public Sub FortlaufendeStrangnummerNeuZuweissenVonLinksNachRechts(ByVal p_WRindex As Integer, ByVal p_StrangIndex As Integer)
        Dim richtungAuswahl As Richtung
        Dim strangZaehler As Integer
        Dim zeilenListe As List(Of Integer)
        Dim mdItemListSortedY As SortedList(Of Integer, SortedList(Of Integer, PVModul))
        Dim selectedPVModule As List(Of PVModul)
        Dim sortedcolumns As SortedList(Of Integer, Boolean)
        Dim zeilenIndizes As List(Of Integer)
        Dim vonLinks As Boolean
        Dim zeilenZaehler As Integer
        Dim zeilenModule As SortedList(Of Integer, PVModul)
        Dim zeilenIndex As Integer
        Dim selectedStrang As Integer
        Dim ymodulcopy As List(Of PVModul)
        Dim naechstesModul As PVModul
        Dim zielModul As PVModul

        ' The layout is refreshed here and again at the end, once all StrangPosition values have
        ' been set.
        RefreshTableLayout()
        RemovePVModulsWithWert1(p_WRindex, p_StrangIndex)

        zeilenIndizes = New List(Of Integer)
        sortedcolumns = New SortedList(Of Integer, Boolean)
        selectedPVModule = getSelectedPVModule()

        ' Startrichtung aus dem ersten selektierten Modul übernehmen
        richtungAuswahl = Richtung.LINKS
        ' The start direction is RECHTS only when the first selected module carries RECHTS, as the
        ' second method leaves behind. Otherwise, including an empty selection, it stays LINKS.
        If selectedPVModule IsNot Nothing AndAlso selectedPVModule.Count > 0 AndAlso selectedPVModule(0).Richtung = Richtung.RECHTS Then
            richtungAuswahl = Richtung.RECHTS
        End If

        ' alle Zeilen der Dachfläche erfassen
        For Each modul As PVModul In Me.ListePVModule
            ' Rows are collected from every module on the roof, not only the selected ones, so a
            ' row's direction below depends on its rank among all roof rows.
            If Not sortedcolumns.ContainsKey(modul.RasterPosition.Y) Then
                sortedcolumns.Add(modul.RasterPosition.Y, True)
            End If
        Next

        ' Richtung der Zeilen abwechselnd festlegen
        zeilenZaehler = 0
        zeilenListe = New List(Of Integer)
        ' The keys are copied first because assigning through the SortedList indexer while
        ' enumerating its own Keys would invalidate the enumerator.
        zeilenListe.AddRange(sortedcolumns.Keys)
        For Each zeile As Integer In zeilenListe
            ' Rows are ranked by ascending Y, and True means numbering from the left. Starting
            ' LINKS, ranks 0, 2 and 4 stay True and odd ranks become False. Starting RECHTS, the
            ' pattern is shifted so that rank 0 is False.
            If richtungAuswahl = Richtung.RECHTS Then
                If zeilenZaehler Mod 2 = 0 Then
                    sortedcolumns(zeile) = False
                End If
            Else
                If zeilenZaehler Mod 2 <> 0 Then
                    sortedcolumns(zeile) = False
                End If
            End If
            zeilenZaehler += 1
        Next

        ' selektierte Module nach Zeile (Y) und Spalte (X) sortieren
        mdItemListSortedY = New SortedList(Of Integer, SortedList(Of Integer, PVModul))
        For Each modulSelected As PVModul In selectedPVModule
            If Not mdItemListSortedY.ContainsKey(modulSelected.RasterPosition.Y) Then
                zeilenModule = New SortedList(Of Integer, PVModul)
                zeilenModule.Add(modulSelected.RasterPosition.X, modulSelected)
                mdItemListSortedY.Add(modulSelected.RasterPosition.Y, zeilenModule)
            Else
                zeilenModule = mdItemListSortedY(modulSelected.RasterPosition.Y)
                ' A second selected module at an X already used in the same row is ignored, so
                ' each raster cell is numbered once.
                If Not zeilenModule.ContainsKey(modulSelected.RasterPosition.X) Then
                    zeilenModule.Add(modulSelected.RasterPosition.X, modulSelected)
                    mdItemListSortedY(modulSelected.RasterPosition.Y) = zeilenModule
                End If
            End If
        Next

        zeilenIndizes.AddRange(mdItemListSortedY.Keys)

        strangZaehler = 0
        vonLinks = True

        ' Zeilen von unten nach oben durchlaufen
        For zeilenIndex = zeilenIndizes.Count - 1 To 0 Step -1
            ymodulcopy = New List(Of PVModul)
            selectedStrang = zeilenIndizes(zeilenIndex)

            ' A working copy of the row is built so modules can be removed one by one without
            ' changing the grouped row lists.
            For Each eintrag As KeyValuePair(Of Integer, PVModul) In mdItemListSortedY(selectedStrang)
                ymodulcopy.Add(eintrag.Value)
            Next

            vonLinks = sortedcolumns(selectedStrang)

            Do While ymodulcopy.Count > 0
                If vonLinks Then
                    naechstesModul = getModulMitKleinstemXWertAusListe(ymodulcopy)
                Else
                    naechstesModul = getModulMitGroesstemXWertAusListe(ymodulcopy)
                End If

                ' The position is written to the roof module found by ModulID, and the counter
                ' advances only when that lookup succeeds.
                zielModul = CType(Me.getPVModulAusListe(naechstesModul.ModulID), PVModul)
                If zielModul IsNot Nothing Then
                    zielModul.StrangPosition = strangZaehler
                    zielModul.Richtung = Richtung.LINKS
                    strangZaehler += 1
                End If

                ' Removal happens even when the lookup fails, so the list shrinks on every pass
                ' and the loop ends.
                ymodulcopy.Remove(naechstesModul)
            Loop
        Next

        RefreshTableLayout()
    End Sub

    ''' <summary>
    ''' Nummeriert die selektierten PV-Module zeilenweise fortlaufend durch,
    ''' beginnend mit der untersten Zeile von rechts.
    ''' </summary>
    ''' <param name="p_WRindex">Wechselrichternummer</param>
    ''' <param name="p_StrangIndex">Strangnummer</param>
    Public Sub FortlaufendeStrangnummerNeuZuweissenVonRechtsNachLinks(ByVal p_WRindex As Integer, ByVal p_StrangIndex As Integer)
        Dim zaehler As Integer
        Dim tmpModulBereichhashlist As Hashtable
        Dim selectedPVModule As List(Of PVModul)
        Dim zeilenListe As List(Of Integer)
        Dim zeilenModule As List(Of PVModul)
        Dim vonRechts As Boolean
        Dim zeilenIndex As Integer
        Dim zeileY As Integer
        Dim mdItemList As List(Of PVModul)
        Dim iT As IDictionaryEnumerator
        Dim suchIndex As Integer
        Dim naechstesModul As PVModul

        RefreshTableLayout()
        RemovePVModulsWithWert1(p_WRindex, p_StrangIndex)

        tmpModulBereichhashlist = New Hashtable
        zeilenListe = New List(Of Integer)
        selectedPVModule = getSelectedPVModule()

        ' selektierte Module nach Zeilen gruppieren
        For Each modulSelected As PVModul In selectedPVModule
            ' The first row and every later new row are handled alike: a new list is stored under
            ' Y and the row is recorded once in zeilenListe, so zeilenListe holds distinct Y
            ' values.
            If tmpModulBereichhashlist.Count = 0 Then
                zeilenModule = New List(Of PVModul)
                zeilenModule.Add(modulSelected)
                tmpModulBereichhashlist.Add(modulSelected.RasterPosition.Y, zeilenModule)
                zeilenListe.Add(modulSelected.RasterPosition.Y)
            ElseIf Not tmpModulBereichhashlist.ContainsKey(modulSelected.RasterPosition.Y) Then
                zeilenModule = New List(Of PVModul)
                zeilenModule.Add(modulSelected)
                tmpModulBereichhashlist.Add(modulSelected.RasterPosition.Y, zeilenModule)
                zeilenListe.Add(modulSelected.RasterPosition.Y)
            ElseIf TypeOf tmpModulBereichhashlist(modulSelected.RasterPosition.Y) Is List(Of PVModul) Then
                CType(tmpModulBereichhashlist(modulSelected.RasterPosition.Y), List(Of PVModul)).Add(modulSelected)
            End If

            ' The selected module object itself is marked RECHTS before numbering begins.
            modulSelected.Richtung = Richtung.RECHTS
        Next

        ' The rows are sorted ascending so the backward loop visits the largest Y first.
        zeilenListe.Sort()

        zaehler = 0
        vonRechts = True

        ' Zeilen von unten nach oben durchlaufen
        For zeilenIndex = zeilenListe.Count - 1 To 0 Step -1
            mdItemList = Nothing
            zeileY = zeilenListe(zeilenIndex)

            ' This is a linear search of the Hashtable for the current row's list. Every Y in
            ' zeilenListe was added as a key, so a list is found.
            iT = tmpModulBereichhashlist.GetEnumerator()
            Do While iT.MoveNext()
                If iT.Key = zeileY Then
                    If TypeOf iT.Value Is List(Of PVModul) Then
                        mdItemList = CType(iT.Value, List(Of PVModul))
                        Exit Do
                    End If
                End If
            Loop

            ' Richtung der Zeile bestimmen
            If zeilenIndex <> zeilenListe.Count - 1 Then
                vonRechts = Not vonRechts
            Else
                ' For the first processed row the search finds index Count-1 because the values
                ' are distinct, giving Abs(-1) Mod 2 = 1, so that row always runs from the right.
                ' Example: selected rows Y=2,5,7 are numbered in the order 7, 5, 2, running right,
                ' left, right.
                For suchIndex = 0 To zeilenListe.Count - 1
                    If zeilenListe(suchIndex) = zeilenListe(zeilenIndex) Then
                        If Math.Abs(suchIndex - zeilenListe.Count) Mod 2 <> 0 Then
                            vonRechts = True
                        Else
                            vonRechts = False
                        End If
                        Exit For
                    End If
                Next
            End If

            Do While mdItemList.Count > 0
                If vonRechts Then
                    naechstesModul = getModulMitGroesstemXWertAusListe(mdItemList)
                Else
                    naechstesModul = getModulMitKleinstemXWertAusListe(mdItemList)
                End If

                ' The roof module with the matching ModulID gets the position, and the counter
                ' advances only when such a module is found.
                For Each modul As PVModul In Me.ListePVModule
                    If modul.ModulID = naechstesModul.ModulID Then
                        modul.StrangPosition = zaehler
                        modul.Richtung = Richtung.RECHTS
                        zaehler += 1
                        Exit For
                    End If
                Next

                ' The visited module leaves its row list on every pass, which ends the loop once
                ' the row is used up.
                mdItemList.Remove(naechstesModul)
            Loop
        Next

        RefreshTableLayout()
    End Sub
#End Region

End Class
