' Renumbers the string positions of the selected PV modules in a serpentine order. The selection
' is grouped into rows by the X of siteLocation, and the rows are visited one after another.
' Within each row, modules are numbered by Y, and the Y direction flips from row to row. Both
' methods call setzeStrangNummer with the given indices, build the row grouping, then hand out
' consecutive positions from 0 via setStrangPosition, refreshing the panel before and after. They
' differ in row order (descending versus ascending X), in how each row's start direction is
' chosen, and in the direction value written to each module.
#Region "Imports"

Imports Galnelio.Dachzeichnung.Calculator
Imports Galnelio.Dachzeichnung.Controls
Imports Galnelio.Dachzeichnung.Interfaces
Imports Galnelio.Sprache
Imports Galnelio.Typ
Imports Galnelio.Helper
#End Region

Partial Public Class RoofElemente
    Inherits System.Windows.Forms.Panel
    Implements Sprache.IControlMultiLanguage

#Region "Methods"

    ''' <summary>
    ''' Strangnummer Neu Zuweisen von unten nach oben
    ''' </summary>
    ''' <param name="p_WRindex"></param>
    ''' <param name="p_StrangIndex"></param>
    ''' <remarks>
    ''' Die selektierten Module werden nach ihrem X-Wert in Reihen aufgeteilt.
    ''' Die Reihen werden von hinten nach vorne abgearbeitet, abwechselnd beginnend
    ''' beim Modul mit dem größten bzw. kleinsten Y-Wert.
    ''' </remarks>
    Public Sub FortlaufendeStrangnummerNeuZuweissenVonUntenNachOben(p_WRindex As Integer, p_StrangIndex As Integer)

        Dim hRichtung As Richtung
        Dim hNummer As Integer
        'alle X-Werte aller Module
        Dim listXKeyAlle As List(Of Integer)
        'alle selektierten Module einer Reihe untereinander
        Dim hSortedReihen As SortedList(Of Integer, SortedList(Of Integer, PVModul))
        Dim hSelektierteModule As List(Of PVModul)
        'je Reihe: beim obersten Modul beginnen?
        Dim hReiheVonOben As SortedList(Of Integer, Boolean)
        'speichert die x-Keys
        Dim listXKey As List(Of Integer)
        Dim hVonOben As Boolean
        Dim hReihenIndex As Integer
        'damit die Module nur einmal in der Liste sind
        Dim hSortedReiheTmp As SortedList(Of Integer, PVModul)
        Dim hXIndex As Integer
        Dim hXkey As Integer
        'alle Module der aktuellen Reihe
        Dim hModuleReihe As List(Of PVModul)
        Dim hPVModul As PVModul
        Dim hModulControl As PVModul

        Me.Refresh()
        setzeStrangNummer(p_WRindex, p_StrangIndex)

        listXKey = New List(Of Integer)
        hReiheVonOben = New SortedList(Of Integer, Boolean)
        hSelektierteModule = getSelectedPVModule()
        ' The start direction comes only from the first selected module's StrangVerschaltungAuslegungsRichtung.
        ' With no selection, it stays OBEN.
        hRichtung = Richtung.OBEN

        If hSelektierteModule IsNot Nothing AndAlso hSelektierteModule.Count > 0 Then
            If hSelektierteModule(0).StrangVerschaltungAuslegungsRichtung = Richtung.UNTEN Then
                hRichtung = Richtung.UNTEN
            End If
        End If

        'alle Reihen (X-Werte) des Daches erfassen
        For Each it As PVModul In ListePVModule
            ' Rows are keyed on every module of the roof, not only the selected ones, so the
            ' alternation below follows the parity of all roof rows; SortedList keeps the X keys
            ' ascending.
            If Not hReiheVonOben.ContainsKey(it.siteLocation.X) Then
                hReiheVonOben.Add(it.siteLocation.X, True)
            End If
        Next

        hReihenIndex = 0
        listXKeyAlle = New List(Of Integer)
        listXKeyAlle.AddRange(hReiheVonOben.Keys)

        'jede zweite Reihe beim untersten Modul beginnen
        For Each hKey As Integer In listXKeyAlle
            If hRichtung = Richtung.UNTEN Then
                If hReihenIndex Mod 2 = 0 Then
                    hReiheVonOben(hKey) = False
                End If
            Else
                If hReihenIndex Mod 2 <> 0 Then
                    hReiheVonOben(hKey) = False
                End If
            End If
            hReihenIndex += 1
        Next

        'Reihen untereinander sortieren
        'Jede Reihe hat einen X-Wert, und je nach dem kann es viele Module dazu geben
        hSortedReihen = New SortedList(Of Integer, SortedList(Of Integer, PVModul))
        ' Only one module per (X, Y) pair is kept; a second selected module at the same location
        ' is skipped and gets no new position. Each inner SortedList holds its row in ascending Y.
        For Each it As PVModul In hSelektierteModule
            If hSortedReihen.ContainsKey(it.siteLocation.X) Then
                hSortedReiheTmp = hSortedReihen(it.siteLocation.X)
                If Not hSortedReiheTmp.ContainsKey(it.siteLocation.Y) Then
                    hSortedReiheTmp.Add(it.siteLocation.Y, it)
                    hSortedReihen(it.siteLocation.X) = hSortedReiheTmp
                End If
            Else
                'Neue Reihe anfangen
                hSortedReiheTmp = New SortedList(Of Integer, PVModul)
                hSortedReiheTmp.Add(it.siteLocation.Y, it)
                hSortedReihen.Add(it.siteLocation.X, hSortedReiheTmp)
            End If
        Next

        listXKey.AddRange(hSortedReihen.Keys)
        hNummer = 0

        ' Rows are walked from the largest X down to the smallest, and hNummer carries on across
        ' rows, so positions form one continuous sequence over the whole selection.
        For hXIndex = listXKey.Count - 1 To 0 Step -1

            hModuleReihe = New List(Of PVModul)
            hXkey = listXKey(hXIndex)

            For Each hEintrag As KeyValuePair(Of Integer, PVModul) In hSortedReihen(hXkey)
                hModuleReihe.Add(hEintrag.Value)
            Next

            ' hReiheVonOben was filled from all roof modules, so the X of every selected row is
            ' present as a key here.
            hVonOben = hReiheVonOben(hXkey)

            'alle Module der Reihe der Höhe nach durchnummerieren
            Do While hModuleReihe.Count > 0
                ' Each pass takes one module off the row with the helper chosen by hVonOben and
                ' removes it below, so the loop ends once the row is empty.
                If hVonOben Then
                    hPVModul = getModulMitGroesstemYWertAusListe(hModuleReihe)
                Else
                    hPVModul = getModulMitKleinstemYWertAusListe(hModuleReihe)
                End If

                ' The position goes to the control found by ModulNr; when none is found, hNummer
                ' is not advanced, so the numbering has no gap.
                hModulControl = CType(getModulControl(hPVModul.ModulNr), PVModul)
                If hModulControl IsNot Nothing Then
                    hModulControl.setStrangPosition(hNummer)
                    ' Every numbered module gets the same direction, the one taken from the first
                    ' selected module.
                    hModulControl.StrangVerschaltungAuslegungsRichtung = hRichtung
                    hNummer += 1
                End If

                hModuleReihe.Remove(hPVModul)
            Loop
        Next

        Me.Refresh()
    End Sub

    ''' <summary>
    ''' Strangnummer Neu Zuweisen von oben nach unten
    ''' </summary>
    ''' <param name="p_WRindex"></param>
    ''' <param name="p_StrangIndex"></param>
    ''' <remarks></remarks>
    Public Sub FortlaufendeStrangnummerNeuZuweissenVonObenNachUnten(p_WRindex As Integer, p_StrangIndex As Integer)

        Dim hNummer As Integer
        Dim h_HashListe As Hashtable
        Dim hListe As List(Of PVModul)
        Dim hIndexListe As List(Of Integer)
        Dim hTempList As List(Of PVModul)
        Dim h_Staender As Boolean
        Dim h_index As Integer
        Dim hXWert As Integer
        Dim hModulListe As List(Of PVModul)
        Dim hEnum As IDictionaryEnumerator
        Dim hVergleichIndex As Integer
        Dim hModul As PVModul

        Me.Refresh()
        setzeStrangNummer(p_WRindex, p_StrangIndex)

        ' The Hashtable maps each X to the list of selected modules in that row; hIndexListe
        ' records each X once, in the order first seen.
        h_HashListe = New Hashtable
        hIndexListe = New List(Of Integer)
        hListe = getSelectedPVModule()

        'Module nach ihrem X-Wert in Reihen aufteilen
        For Each it As PVModul In hListe
            If h_HashListe.Count = 0 Then
                hTempList = New List(Of PVModul)
                hTempList.Add(it)
                h_HashListe.Add(it.siteLocation.X, hTempList)
                hIndexListe.Add(it.siteLocation.X)
            ElseIf Not h_HashListe.ContainsKey(it.siteLocation.X) Then
                hTempList = New List(Of PVModul)
                hTempList.Add(it)
                h_HashListe(it.siteLocation.X) = hTempList
                hIndexListe.Add(it.siteLocation.X)
            ElseIf TypeOf h_HashListe(it.siteLocation.X) Is List(Of PVModul) Then
                CType(h_HashListe(it.siteLocation.X), List(Of PVModul)).Add(it)
            End If

            ' Every selected module is set to OBEN while grouping, and the numbering below writes
            ' OBEN again.
            it.StrangVerschaltungAuslegungsRichtung = Richtung.OBEN
        Next

        ' Sorting makes the rows go from the smallest X to the largest, the reverse of the
        ' bottom-to-top method.
        hIndexListe.Sort()
        hNummer = 0
        h_Staender = False

        For h_index = 0 To hIndexListe.Count - 1

            hModulListe = Nothing
            hXWert = hIndexListe(h_index)

            'Module der aktuellen Reihe suchen
            hEnum = h_HashListe.GetEnumerator()
            ' Scans the Hashtable for the entry whose key equals hXWert; every sorted X came from
            ' a key, so a row list is found for each row.
            While hEnum.MoveNext()
                If hEnum.Key = hXWert Then
                    If TypeOf hEnum.Value Is List(Of PVModul) Then
                        hModulListe = CType(hEnum.Value, List(Of PVModul))
                        Exit While
                    End If
                End If
            End While

            'Startrichtung der Reihe bestimmen
            If h_index = 0 Then
                ' Only the first row's start direction is worked out. It depends on whether the
                ' roof's first module, not a selected one, is cabled, and on
                ' getAuslegungsrichtungDerReihe. With UNTEN and a cabled first module, the row
                ' starts from the largest Y when this row's cable reports UNTEN. With an uncabled
                ' one, it does so when the cable reports OBEN.
                If istModulVerkabelt(ListePVModule(0)) AndAlso getAuslegungsrichtungDerReihe() = Richtung.UNTEN Then
                    If getaktuelleAuslegungsRichtungVerkabeltenReihe(getKabelVonListeModule(hModulListe)) = Richtung.UNTEN Then
                        h_Staender = True
                    Else
                        h_Staender = False
                    End If
                ElseIf Not istModulVerkabelt(ListePVModule(0)) AndAlso getAuslegungsrichtungDerReihe() = Richtung.UNTEN Then
                    If getaktuelleAuslegungsRichtungVerkabeltenReihe(getKabelVonListeModule(hModulListe)) = Richtung.OBEN Then
                        h_Staender = True
                    Else
                        h_Staender = False
                    End If
                Else
                    ' Here h_index is 0 and the X values are distinct, so the match is at index 0
                    ' and h_Staender becomes False, starting from the smallest Y.
                    For hVergleichIndex = 0 To hIndexListe.Count - 1
                        If hIndexListe(hVergleichIndex) = hIndexListe(h_index) Then
                            If hVergleichIndex Mod 2 = 0 Then
                                h_Staender = False
                            Else
                                h_Staender = True
                            End If
                            Exit For
                        End If
                    Next
                End If
            Else
                ' Each later row flips the direction. With rows at X 0, 100 and 200 and a False
                ' start, the order is smallest Y first, then largest Y first, then smallest Y
                ' first. Unlike the other method, the parity counts only selected rows.
                h_Staender = Not h_Staender
            End If

            'alle Module der Reihe der Höhe nach durchnummerieren
            Do While hModulListe.Count > 0
                If h_Staender Then
                    hModul = getModulMitGroesstemYWertAusListe(hModulListe)
                Else
                    hModul = getModulMitKleinstemYWertAusListe(hModulListe)
                End If

                ' The position is written to the entry of ListePVModule with the same ModulNr; a
                ' module with no match leaves hNummer unchanged.
                For Each hPVModul As PVModul In ListePVModule
                    If hPVModul.ModulNr = hModul.ModulNr Then
                        hPVModul.setStrangPosition(hNummer)
                        hPVModul.StrangVerschaltungAuslegungsRichtung = Richtung.OBEN
                        hNummer += 1
                        Exit For
                    End If
                Next

                ' Removing the picked module shrinks the list the loop tests; this list is the one
                ' stored in the Hashtable, so the row's entry ends up empty.
                hModulListe.Remove(hModul)
            Loop
        Next

        Me.Refresh()
    End Sub

#End Region

End Class
