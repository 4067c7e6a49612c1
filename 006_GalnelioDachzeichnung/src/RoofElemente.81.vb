' Orders the PV modules of one inverter string by their running string number and lays automatic
' cables along them. The first module gets a start cable, each neighbouring pair gets a connecting
' cable, and the last module gets an end cable. Two public predicates, istBogenUnten and
' istBogenRechts, decide from a box's existing cable form and from box positions whether a
' connection bends downward or to the right. Module order comes from the cache
' sortDicVerteilungStrangverschaltung, or else from the panel's module selection, which is cleared
' as a side effect.
#Region "Imports"

Imports System.Runtime.InteropServices

Imports Galnelio.Dachzeichnung.Controls
Imports Galnelio.Helper
Imports Galnelio.Typ

Imports System.Xml.XPath

Imports Galnelio.Sprache

#End Region

Partial Public Class RoofElemente
    Inherits System.Windows.Forms.Panel
    Implements Galnelio.Sprache.IControlMultiLanguage

#Region "Private Methoden"

    ''' <summary>
    ''' Lays the whole automatic cable run for string p_StrangIndex of inverter p_WRindex, following
    ''' the modules in ascending running-number order.
    ''' </summary>
    Private Sub KabelAuslegungsVarianteModuleQuerkant _
        (ByVal p_WRindex As Integer, _
         ByVal p_StrangIndex As Integer)

        ' The returned list is sorted ascending by StrangVerschaltungFortlaufendeModulnummer, so
        ' index i and i + 1 are neighbours in the string.
        Dim listePVModule = getModuleEinesStrangsSortiert(p_WRindex, p_StrangIndex)

        Dim modulOben As PVModul = Nothing

        ' The start cable goes on the junction box of the module with the smallest running number;
        ' for an empty list none is created.
        modulOben = getModulMitKleinsterFortlaufenderStrangNummerAusListe(listePVModule)

        If modulOben IsNot Nothing Then
            ' Kabelanfang setzen
            AnfangsKabelErzeugen(getAnschlussDoseFuerModul(modulOben.Name), False, enumAnlegeArtDesKabels.Automatisch)
        End If

        Dim AnschlussDoseModulAnfang As AnschlussDosePVModul
        Dim AnschlussDoseModulEnde As AnschlussDosePVModul
        Dim i As Integer
        ' The loop runs to Count - 2 so that i + 1 stays in range; four modules give the pairs
        ' (0,1), (1,2) and (2,3), while zero or one module gives no pair.
        For i = 0 To listePVModule.Count - 2
            AnschlussDoseModulAnfang = _
                CType(getAnschlussDoseFuerModul(listePVModule(i).Name), AnschlussDosePVModul)

            AnschlussDoseModulEnde = _
                CType(getAnschlussDoseFuerModul(listePVModule(i + 1).Name), AnschlussDosePVModul)

            ' Kabel einfügen
            KabelAuslegungsVarianteEinzelModuleQuerkant(AnschlussDoseModulAnfang, AnschlussDoseModulEnde, _
                       listePVModule(i), listePVModule(i + 1), enumAnlegeArtDesKabels.Automatisch)
        Next

        ' modulOben is reused here for the module with the largest running number, which receives
        ' the end cable.
        modulOben = getModulMitGroessterFortlaufenderStrangNummerAusListe(listePVModule)

        If modulOben IsNot Nothing Then
            ' Kabelende setzen
            EndKabelErzeugen(getAnschlussDoseFuerModul(modulOben.Name), False, enumAnlegeArtDesKabels.Automatisch)
        End If

        ' The display is refreshed once, after start, connecting and end cables all exist.
        aktualisiereKabelAnzeige()

    End Sub

    ''' <summary>
    ''' Answers whether the connection from box 1 to box 2 bends downward, judged by the cable
    ''' already on box 1 (kabelVoll_p) or, if there is none, by the cable on box 2 (kabelLeer_p).
    ''' </summary>
    Public Function istBogenUnten _
        (ByVal p_AnschlussDoseModul1 As AnschlussDosePVModul, _
         ByVal p_AnschlussDoseModul2 As AnschlussDosePVModul) _
         As Boolean

        Dim AnschlussDoseModul_ob As AnschlussDosePVModul

        Dim locAnschlussDoseModul1unten As Point
        Dim locAnschlussDoseModul2unten As Point
        Dim locAnschlussDoseModul1oben As Point
        Dim locAnschlussDoseModul2oben As Point

        ' Every cable form is looked up again by ID for each comparison, so a form that matches
        ' none of the tests falls through to later checks.
        If p_AnschlussDoseModul1.istKabelVollVorhanden Then

            If getKabelUeberID(p_AnschlussDoseModul1.kabelVoll_p).FormDesKabels = enumFormDesKabels.BogenNachUnten Then
                Return True
            End If

            If getKabelUeberID(p_AnschlussDoseModul1.kabelVoll_p).FormDesKabels = enumFormDesKabels.SeitenAbschlussVonUntenNachObenRechts Then
                Return True
            End If

            If getKabelUeberID(p_AnschlussDoseModul1.kabelVoll_p).FormDesKabels = enumFormDesKabels.Linie Then
                Return True
            End If

            If getKabelUeberID(p_AnschlussDoseModul1.kabelVoll_p).FormDesKabels = enumFormDesKabels.KabelAnfang Then

                ' Kabel fängt an

                Return True
            End If

            ' For this form, box 1 at X = 120 and box 2 at X = 80 give True; box 1 at X = 80 and
            ' box 2 at X = 120 give False.
            If getKabelUeberID(p_AnschlussDoseModul1.kabelVoll_p).FormDesKabels = enumFormDesKabels.BogenUntenNachObenRechts Then

                locAnschlussDoseModul1unten = p_AnschlussDoseModul1.Location

                If locAnschlussDoseModul1unten.X <= p_AnschlussDoseModul2.Location.X Then
                    Return False
                Else
                    Return True
                End If
            End If

            If getKabelUeberID(p_AnschlussDoseModul1.kabelVoll_p).FormDesKabels = enumFormDesKabels.SeitenAbschlussVonObenNachUntenLinks Then
                Return False
            End If

            ' Box 1 further right gives True; box 1 further left gives False; with equal X, True
            ' only when box 1 has the larger Y, so it lies lower on screen.
            If getKabelUeberID(p_AnschlussDoseModul1.kabelVoll_p).FormDesKabels = enumFormDesKabels.SeitenAbschlussVonUntenNachObenLinks Then

                locAnschlussDoseModul2unten = p_AnschlussDoseModul1.Location

                If locAnschlussDoseModul2unten.X > p_AnschlussDoseModul2.Location.X Then
                    ' das Modul 1 liegt weiter rechts als das Modul 2
                    Return True
                End If

                locAnschlussDoseModul2unten = p_AnschlussDoseModul1.Location

                If locAnschlussDoseModul2unten.X <> p_AnschlussDoseModul2.Location.X Then
                    Return False
                End If

                locAnschlussDoseModul1oben = p_AnschlussDoseModul1.Location

                If locAnschlussDoseModul1oben.Y <= p_AnschlussDoseModul2.Location.Y Then
                    Return False
                End If

                Return True
            End If

            ' Only Sonderform continues past here; any other untested form yields False.
            If getKabelUeberID(p_AnschlussDoseModul1.kabelVoll_p).FormDesKabels <> enumFormDesKabels.Sonderform Then
                Return False
            End If

            AnschlussDoseModul_ob = _
                getAnschlussDoseZuModulOben(p_AnschlussDoseModul1)

            ' Without a box above, or when the module is not querkant, a Sonderform cable counts
            ' as bending downward.
            If AnschlussDoseModul_ob Is Nothing Then
                ' Das Modul oben ist nicht vorhanden
                Return True
            End If

            If Not istModulQuerkant(getPVModulByName(p_AnschlussDoseModul1.ModulName)) Then
                Return True
            End If

            locAnschlussDoseModul2oben = p_AnschlussDoseModul1.Location

            ' When box 1 and the box above share the same Y, the result is False whatever their X
            ' values.
            If locAnschlussDoseModul2oben.Y = AnschlussDoseModul_ob.Location.Y Then

                locAnschlussDoseModul2unten = AnschlussDoseModul_ob.Location

                If locAnschlussDoseModul2unten.X <= p_AnschlussDoseModul1.Location.X Then
                    Return False
                Else
                    Return False
                End If
            End If

            locAnschlussDoseModul2oben = p_AnschlussDoseModul1.Location

            ' With box 1 lower than the box above, the result is False if the box above is at the
            ' same X or to the right, and True otherwise.
            If locAnschlussDoseModul2oben.Y > AnschlussDoseModul_ob.Location.Y Then

                locAnschlussDoseModul2oben = AnschlussDoseModul_ob.Location

                If locAnschlussDoseModul2oben.X >= p_AnschlussDoseModul1.Location.X Then
                    Return False
                End If

                locAnschlussDoseModul2unten = p_AnschlussDoseModul2.Location

                If locAnschlussDoseModul2unten.Y >= p_AnschlussDoseModul1.Location.Y Then
                    Return True
                End If

                Return True
            Else

                ' With box 1 above the box above it (smaller Y), every path returns False.
                locAnschlussDoseModul2oben = AnschlussDoseModul_ob.Location

                If locAnschlussDoseModul2oben.X >= p_AnschlussDoseModul1.Location.X Then
                    Return False
                End If

                locAnschlussDoseModul2unten = p_AnschlussDoseModul2.Location

                If locAnschlussDoseModul2unten.Y >= p_AnschlussDoseModul1.Location.Y Then
                    Return False
                End If

                Return False
            End If
        Else

            ' Box 1 has no full cable here, so the empty-side cable of box 2 decides, and a
            ' missing one counts as True.
            If Not p_AnschlussDoseModul2.istKabelLeerVorhanden Then
                Return True
            End If

            If getKabelUeberID(p_AnschlussDoseModul2.kabelLeer_p).FormDesKabels = enumFormDesKabels.BogenNachUnten Then
                Return True
            End If

            If getKabelUeberID(p_AnschlussDoseModul2.kabelLeer_p).FormDesKabels = enumFormDesKabels.BogenUntenNachObenLinks Then
                Return True
            End If

            If getKabelUeberID(p_AnschlussDoseModul2.kabelLeer_p).FormDesKabels = enumFormDesKabels.Linie Then
                Return True
            End If

            ' Any other form of box 2's cable leads to this last lookup, which is True only for a
            ' KabelAnfang form.
            If getKabelUeberID(p_AnschlussDoseModul1.kabelVoll_p).FormDesKabels <> enumFormDesKabels.KabelAnfang Then
                Return False
            End If

            ' kabel fängt an

            Return True
        End If
    End Function

    ''' <summary>
    ''' Answers whether the connection from box 1 to box 2 bends to the right; the branch without a
    ''' cable on box 1 applies the same tests as istBogenUnten.
    ''' </summary>
    Public Function istBogenRechts _
        (ByVal p_AnschlussDoseModul1 As AnschlussDosePVModul, _
         ByVal p_AnschlussDoseModul2 As AnschlussDosePVModul) _
         As Boolean

        Dim locAnschlussDosePunkt1rechts As Point

        If p_AnschlussDoseModul1.istKabelVollVorhanden Then

            If getKabelUeberID(p_AnschlussDoseModul1.kabelVoll_p).FormDesKabels = enumFormDesKabels.BogenUntenNachObenRechts Then
                Return True
            End If

            If getKabelUeberID(p_AnschlussDoseModul1.kabelVoll_p).FormDesKabels = enumFormDesKabels.BogenObenNachUntenRechts Then
                Return True
            End If

            If getKabelUeberID(p_AnschlussDoseModul1.kabelVoll_p).FormDesKabels = enumFormDesKabels.BogenNachOben Then
                Return True
            End If

            ' For a straight Linie, the centre points decide: box 1 centre at X = 200 and box 2 at
            ' X = 150 give True, because the next module lies to the left.
            If getKabelUeberID(p_AnschlussDoseModul1.kabelVoll_p).FormDesKabels = enumFormDesKabels.Linie Then

                locAnschlussDosePunkt1rechts = p_AnschlussDoseModul1.Mittelpunkt

                If locAnschlussDosePunkt1rechts.X <= p_AnschlussDoseModul2.Mittelpunkt.X Then
                    Return False
                Else
                    ' Der nächste Modul ist links
                    Return True
                End If
            End If

            ' Sonderform counts as a right bend; every other untested form gives False.
            If getKabelUeberID(p_AnschlussDoseModul1.kabelVoll_p).FormDesKabels <> enumFormDesKabels.Sonderform Then
                Return False
            End If

            Return True
        Else

            ' No empty-side cable on box 2 counts as True.
            If Not p_AnschlussDoseModul2.istKabelLeerVorhanden Then
                Return True
            End If

            If getKabelUeberID(p_AnschlussDoseModul2.kabelLeer_p).FormDesKabels = enumFormDesKabels.BogenNachUnten Then
                Return True
            End If

            If getKabelUeberID(p_AnschlussDoseModul2.kabelLeer_p).FormDesKabels = enumFormDesKabels.BogenUntenNachObenLinks Then
                Return True
            End If

            If getKabelUeberID(p_AnschlussDoseModul2.kabelLeer_p).FormDesKabels = enumFormDesKabels.Linie Then
                Return True
            End If

            If getKabelUeberID(p_AnschlussDoseModul1.kabelVoll_p).FormDesKabels <> enumFormDesKabels.KabelAnfang Then
                Return False
            End If

            Return True
        End If
    End Function

    ''' <summary>
    ''' Returns the string's modules in a new list ordered by running number, whatever order the
    ''' source list had.
    ''' </summary>
    Private Function getModuleEinesStrangsSortiert _
        (ByVal p_WRindex As Integer, _
         ByVal p_StrangIndex As Integer) _
         As List(Of PVModul)

        Dim ModuleSortiert As List(Of PVModul)

        ' Without the cache, the string is selected on the panel to read its modules; clearing all
        ' selections before and afterwards leaves no module selected.
        If sortDicVerteilungStrangverschaltung Is Nothing Then

            DeselectAllModul()
            SelectWechselrichterStrang _
                (p_WRindex, p_StrangIndex)
            ModuleSortiert = getSelectedPVModule()
            DeselectAllModul()
        Else
            ' Any exception during the cache lookup, such as a missing key, falls back to the same
            ' selection-based read.
            Try
                ModuleSortiert =
                    sortDicVerteilungStrangverschaltung(getKeyForSortDicVerteilungStrangverschaltung(p_WRindex, p_StrangIndex))
            Catch ex As Exception
                DeselectAllModul()
                SelectWechselrichterStrang _
                (p_WRindex, p_StrangIndex)
                ModuleSortiert = getSelectedPVModule()
                DeselectAllModul()

            End Try
        End If

        ' Despite its name, this list receives the sorted result through insertion sort.
        Dim ModuleUnsortiert As List(Of PVModul)
        ModuleUnsortiert = New List(Of PVModul)

        Dim x As Integer
        Dim y As Integer

        ' Example with running numbers 3, 1, 2: the list grows to [3], then 1 goes in at index 0
        ' giving [1,3], then 2 goes in before 3 giving [1,2,3].
        For x = 0 To ModuleSortiert.Count - 1
            If x = 0 Then
                ModuleUnsortiert.Add(ModuleSortiert(x))
            Else
                For y = 0 To ModuleUnsortiert.Count - 1
                    If ModuleSortiert(x).StrangVerschaltungFortlaufendeModulnummer < ModuleUnsortiert(y).StrangVerschaltungFortlaufendeModulnummer Then
                        ModuleUnsortiert.Insert(y, ModuleSortiert(x))
                        Exit For
                    Else
                        ' The comparison is strict, so a module with an equal or larger number
                        ' goes after existing entries, and equal numbers keep their input order.
                        If y = ModuleUnsortiert.Count - 1 Then
                            ModuleUnsortiert.Add(ModuleSortiert(x))
                        End If
                    End If
                Next
            End If
        Next

        ' An empty input yields an empty list; the list is new, but it holds the same module
        ' objects as the source.
        Return ModuleUnsortiert
    End Function
#End Region

End Class
