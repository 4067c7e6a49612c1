Imports System.Xml.Serialization

Namespace Galnelio
Partial Public Class Verschaltung
    Implements IXmlSerializable, [Interface].Strangverschaltung.IVerschaltung


    ''' <summary>
    ''' Prüft die Verschaltung, ob Anschlussklemmen gesetzt sind. Liefert true, sobald
    ''' eine Anschlussklemme mit Strängen und Modulen belegt ist, sonst false
    ''' </summary>
    Public Function sindAnschlussklemmengesetzt() As Boolean

        If Me.Strangzuordnung Is Nothing OrElse Me.Strangzuordnung.getStrangZuordnungAlsArray() Is Nothing Then
            Return False
        End If

        Dim Modulsumme As Integer = 0
        For i As Integer = 0 To Me.Strangzuordnung.getStrangZuordnungAlsArray().GetLength(0) - 1
            ' An entry counts as assigned when both string count and modules per string are
            ' nonzero. The method returns at the first such entry, and a null or empty array gives
            ' False.
            If Me.Strangzuordnung.getStrangZuordnungAlsArray()(i) IsNot Nothing AndAlso Me.Strangzuordnung.getStrangZuordnungAlsArray()(i).Strangzahl * Me.Strangzuordnung.getStrangZuordnungAlsArray()(i).ModulanzahlJeStrang <> 0 Then
                Modulsumme += 1
            End If
            If Modulsumme > 0 Then
                Return True
            End If
        Next
        Return False
    End Function

#Region "Hochskalieren"

#Region "Nur BESTE Verschaltung aufhübschen und dann ausgeben"
    ''' <summary>
    ''' Überprüft jede Kombination aus der Tabelle in Bezug auf die gewünschte Anzahl.
    ''' Anders als bei Kombination.getBesteVerschaltungAusFlacherTabelle wird die 
    ''' Verschaltung selbst nicht mehr geprüft, sondern davon ausgegangen, dass sie gültig
    ''' ist, dh. die Überprüfung wurde schon beim Anlegen vorgenommen.
    ''' </summary>
    ''' <param name="p_Modulanzahl">Die Anzahl Module die verschaltet werden soll</param>
    ''' <param name="p_htab">Die Tabelle mit den Verschaltungen</param>
    ''' <returns>Die beste Verschaltung für den Spezialfall oder Nothing wenn keine Verschaltung gefunden wurde.</returns>
    Public Shared Function getBesteVerschaltungAusFlacherTabelle(ByVal p_Modulanzahl As Integer, ByVal p_htab As Hashtable, ByVal p_arrEinstrahlung() As Integer, _
                                                                 ByVal p_arrMittTemperatur() As Decimal, Optional ByVal p_arrIgnoreKeys As String() = Nothing) As Verschaltung
        Dim v_besteVerschaltung As Verschaltung = Nothing
        Dim v_enum As IDictionaryEnumerator = p_htab.GetEnumerator()
        While v_enum.MoveNext()
            ' Die Anzahl Module aus dem Key extrahieren, das ist der Teil rechts des Minuszeichens
            ' Wenn die gewünschte Anzahl der Module größer ist als die des Keys kann unmöglich die gewünschte Verschaltung dabei sein.
            Dim v_schluessel As String = CStr(v_enum.Key)
            ' Keys must have the form "x-N", with N the module count. A key without "-" or with a
            ' non-numeric N throws.
            If CInt(v_schluessel.Split("-"c)(1)) > p_Modulanzahl Then
                Continue While
            End If
            Dim v_Verschaltung As Verschaltung = CType(v_enum.Value, Verschaltung)
            ' Der Key entspricht dem Äquivalent des Strangzuordnungsarrays => Prüfen ob dieser nicht in der Liste der zu ingorierenden Elemente ist
            If p_arrIgnoreKeys IsNot Nothing AndAlso Array.IndexOf(p_arrIgnoreKeys, v_Verschaltung.getStrangzuordnungVerkettetAlsString(p_arrEinstrahlung, p_arrMittTemperatur)) <> -1 Then
                Continue While
            End If
            If Not v_besteVerschaltung Is Nothing Then
                ' Wahl der Verschaltung mit dem höheren Leistungspotential.
                If v_besteVerschaltung.calcLeistungsverhaeltnis_PpvStc_durch_PdcMax_prozent(1D) < v_Verschaltung.calcLeistungsverhaeltnis_PpvStc_durch_PdcMax_prozent(1D) Then
                    v_besteVerschaltung = v_Verschaltung
                End If
            Else
                v_besteVerschaltung = v_Verschaltung
            End If
        End While
        ' Nothing when no key fits the count or every candidate is ignored.
        Return v_besteVerschaltung
    End Function
#End Region

#Region "Hochskalieren mit Vergrößern"

    ''' <summary>
    ''' Startet die Verschaltung selbst anhand der beiden vorhandenen Vorlagen. 
    ''' Es wird entweder auf die Kombination, die sich aus der Grösse des vorhandenen Dachs
    ''' ergeben hat zurückgegriffen, oder sie wird um weitere Verschaltungen erweitert.
    ''' </summary>
    Public Shared Function StartHochskalierenHinzuZuKombinationListe(ByRef p_kombiListe As KombinationListe, _
                                                                      ByVal p_faktorSymmetrie As Integer, _
                                                                      ByVal p_GewuenschteModulanzahl As Integer, _
                                                                      ByVal p_htab As Hashtable, _
                                                                      ByVal p_arrEinstrahlung() As Integer, _
                                                                      ByVal p_arrMittTemperaturen() As Decimal, _
                                                                      ByVal p_DachID As Integer, _
                                                                      ByVal p_PhasenSchieflastGroesser4600Wbeachten As Boolean,
                                                                      ByVal p_PhasenSchieflastManuellBeachten As Boolean,
                                                                      ByVal p_PhasenSchieflastManuellWert As Decimal) As Boolean

        Dim v_Anzahlmodule As Integer = 0

        ' 1 and 15 set how often the best layout is reduced by one and how many worse layouts are
        ' tried.
        Dim v_kombiListeKleinesDach As KombinationListe = Verschaltung.StartHochskalieren(p_GewuenschteModulanzahl, p_faktorSymmetrie, p_htab, p_arrEinstrahlung, p_arrMittTemperaturen, 1, 15, p_DachID)

        If v_kombiListeKleinesDach Is Nothing Then Return False

        Dim v_erfolg As Boolean = False

        If v_kombiListeKleinesDach.getKombinationen(p_DachID) Is Nothing Then
            Return False
        End If


        For Each v_kombi As Kombination In v_kombiListeKleinesDach.getKombinationen(p_DachID)
            Dim v_Modulanzahl As Integer = 0
            For Each v_verschaltung As Verschaltung In v_kombi.Verschaltungen
                If Not v_verschaltung Is Nothing Then
                    v_Modulanzahl += v_verschaltung.Strangzuordnung.getGesamtmodulanzahl
                End If
            Next
            ' Scaling and rounding above can produce combinations with more or fewer modules than
            ' wanted; only exact matches are passed on.
            If v_Modulanzahl <> p_GewuenschteModulanzahl Then
                Continue For
            End If

            ' True if at least one combination was added, even if others were rejected.
            If hinzufuegenZuKombiListe(p_kombiListe, v_kombi, p_DachID, p_PhasenSchieflastGroesser4600Wbeachten, p_PhasenSchieflastManuellBeachten, p_PhasenSchieflastManuellWert) Then
                v_erfolg = True
            End If

        Next

        Return v_erfolg

    End Function


    ''' <summary>
    ''' Start den hochskalier Prozess
    ''' </summary>
    ''' <param name="p_GewuenschteModulanzahl">gewünschte Modulanzahl</param>
    ''' <param name="p_faktorSymmetrie">Faktor für die Anzahl der Strang je Wechselrichter</param>
    ''' <param name="p_htab">Hashtable mit allen möglichen Verschaltungstabellen</param>
    ''' <returns>Liste der Kombinationen für die angeforderte Anzahl</returns>
    Public Shared Function StartHochskalieren(ByVal p_GewuenschteModulanzahl As Integer, _
                                               ByVal p_faktorSymmetrie As Integer, _
                                               ByVal p_htab As Hashtable, _
                                               ByVal p_arrEinstrahlung() As Integer, _
                                               ByVal p_arrMittTemperatur() As Decimal,
                                               ByVal p_wieOftDieBesteAufloesen As Integer, _
                                               ByVal p_wieVieleLeistungsverhaeltinsseSchlechter As Integer, _
                                               ByVal p_DachID As Integer) As KombinationListe


        Dim v_GewünschteModulanzahl As Integer = p_GewuenschteModulanzahl

        Dim v_KombiListe As New KombinationListe

        ' Zuerst alle Verschaltungen übernehmen, die genau die gewünschte Modulanzahl haben
        Dim v_enum As IDictionaryEnumerator = p_htab.GetEnumerator()
        While v_enum.MoveNext()
            ' Here the count is compared as text, so N must be written exactly as Integer.ToString
            ' produces it.
            If CStr(v_enum.Key).Split("-"c)(1) <> p_GewuenschteModulanzahl.ToString() Then
                Continue While
            End If
            Dim v_kombination As New Kombination()
            v_kombination.setVerschaltung(CType(v_enum.Value, Verschaltung).Kopie())
            v_KombiListe.addVerschaltungsOption(v_kombination.Kopie(), p_DachID)
        End While

        ' Verschaltungen, die sich für die gewünschte Modulanzahl direkt ergeben, je Wechselrichter übernehmen
        Dim v_verschaltungen As New List(Of Verschaltung)
        Dim v_verschaltungenRest As New List(Of Verschaltung)
        If istModulanzahlVerschaltbar(v_GewünschteModulanzahl, p_htab, p_arrEinstrahlung, 10, v_verschaltungen, v_verschaltungenRest) Then
            For i As Integer = 0 To v_verschaltungen.Count - 1
                Dim v_kombination_erweitern As New Kombination()
                ' The same instances are added once per inverter without copying. The two lists
                ' are read by the same index, so they must have equal length.
                For j As Integer = 1 To p_faktorSymmetrie
                    v_kombination_erweitern.setVerschaltung(v_verschaltungen(i))
                    If v_verschaltungenRest(i) IsNot Nothing Then
                        v_kombination_erweitern.setVerschaltung(v_verschaltungenRest(i))
                    End If
                Next
                v_KombiListe.addVerschaltungsOption(v_kombination_erweitern, p_DachID)
            Next
        End If

        ' Bei genügend Kombinationen ist kein Hochskalieren nötig
        If v_KombiListe IsNot Nothing AndAlso v_KombiListe.getKombinationen(p_DachID) IsNot Nothing AndAlso v_KombiListe.getKombinationen(p_DachID).Count > 50 Then
            ' More than 50 direct options skip scaling completely.
            Return v_KombiListe
        End If

        Dim v_ExtraArray() As String = Nothing
        Dim v_verschaltungstabelle_KleinesDach As Verschaltung = Nothing
        Dim v_verschaltung_erweitert As Verschaltung = Nothing
        Dim v_gefundeneVerschaltung As Verschaltung = Nothing

        ' The bound is inclusive, so p_wieVieleLeistungsverhaeltinsseSchlechter = 15 tries up to
        ' 16 successively worse layouts.
        For i1Anzahl As Integer = 0 To p_wieVieleLeistungsverhaeltinsseSchlechter

            v_verschaltungstabelle_KleinesDach = Nothing
            v_verschaltung_erweitert = Nothing
            v_gefundeneVerschaltung = Nothing

            ' Die beste noch nicht verwendete Verschaltung für das kleine Dach suchen
            v_verschaltungstabelle_KleinesDach = Verschaltung.getBesteVerschaltungAusFlacherTabelle(v_GewünschteModulanzahl, p_htab, p_arrEinstrahlung, p_arrMittTemperatur, v_ExtraArray)

            ' Inclusive bound: with 1, each layout is tried with the maximum count and with one
            ' less.
            For v_aufloesen As Integer = 0 To p_wieOftDieBesteAufloesen

                ' Once every fitting layout is on the ignore list, the search returns Nothing and
                ' the remaining passes add nothing.
                If v_verschaltungstabelle_KleinesDach Is Nothing Then
                    Continue For
                End If

                Dim v_strangzuordnungAlsString As String = v_verschaltungstabelle_KleinesDach.getStrangzuordnungVerkettetAlsString(p_arrEinstrahlung, p_arrMittTemperatur)

                Dim v_intergerResult As Integer

                Try
                    ' The division is done in Double and floored, minus the number of whole
                    ' layouts given up in this pass. Example: 23 wanted, 5 per layout gives 4
                    ' layouts with 3 left over on the first pass, then 3 layouts with 8 left over
                    ' on the next. A layout with 0 modules gives Infinity or NaN, CInt throws
                    ' OverflowException, and the Catch then uses 0.
                    v_intergerResult = CInt(Math.Floor(v_GewünschteModulanzahl / v_verschaltungstabelle_KleinesDach.Strangzuordnung.getGesamtmodulanzahl) - v_aufloesen)
                    If v_intergerResult < 0 Then
                        v_intergerResult = 0
                    End If
                Catch ex As Exception
                    v_intergerResult = 0
                End Try

                Dim v_modulRestDachErgänzen As Integer = v_GewünschteModulanzahl - (v_intergerResult * v_verschaltungstabelle_KleinesDach.Strangzuordnung.getGesamtmodulanzahl)

                If v_modulRestDachErgänzen = 0 Then

                    If v_intergerResult >= 3 Then
                        ' CInt rounds half to even, so 5 layouts with factor 2 become 2 per
                        ' inverter, and 7 become 4. The total can therefore differ from the wanted
                        ' count, which is why StartHochskalierenHinzuZuKombinationListe checks the
                        ' module sum again. Counts below 3 are divided only where they split
                        ' evenly over the inverters; otherwise every inverter gets them all and the
                        ' module sum check drops the combination. p_faktorSymmetrie must be at least
                        ' 1 here, or CInt throws OverflowException.
                        v_intergerResult = CInt(v_intergerResult / p_faktorSymmetrie)
                    ElseIf v_intergerResult Mod p_faktorSymmetrie = 0 Then
                        v_intergerResult = v_intergerResult \ p_faktorSymmetrie
                    End If

                    Dim v_kombination_KleinesDach As New Kombination()
                    For v_wechselrichter As Integer = 1 To p_faktorSymmetrie
                        For v_anzahl As Integer = 1 To v_intergerResult
                            v_kombination_KleinesDach.setVerschaltung(v_verschaltungstabelle_KleinesDach)
                        Next
                    Next
                    v_KombiListe.addVerschaltungsOption(v_kombination_KleinesDach.Kopie(), p_DachID)

                Else

                    ' Den Rest des Dachs mit weiteren Verschaltungen ergänzen
                    ' Every inverter gets a filler for its equal share of the remainder, so a
                    ' remainder that does not split evenly over the inverters gives no combination.
                    If v_modulRestDachErgänzen Mod p_faktorSymmetrie <> 0 Then
                        Continue For
                    End If
                    If istModulanzahlVerschaltbar(v_modulRestDachErgänzen \ p_faktorSymmetrie, p_htab, p_arrEinstrahlung, v_verschaltung_erweitert, v_gefundeneVerschaltung) = False Then
                        Continue For
                    End If

                    If v_intergerResult >= 3 Then
                        v_intergerResult = CInt(v_intergerResult / p_faktorSymmetrie)
                    End If

                    Dim v_kombination_Ergänzung As New Kombination()
                    For v_wechselrichter As Integer = 1 To p_faktorSymmetrie
                        For v_anzahl As Integer = 1 To v_intergerResult
                            v_kombination_Ergänzung.setVerschaltung(v_verschaltungstabelle_KleinesDach)
                        Next
                        ' Filler layouts for the inverter's share of the remainder are added once per
                        ' inverter, alongside that inverter's share of repeated layouts.
                        If v_verschaltung_erweitert IsNot Nothing Then
                            v_kombination_Ergänzung.setVerschaltung(v_verschaltung_erweitert)
                        End If
                        If v_gefundeneVerschaltung IsNot Nothing Then
                            v_kombination_Ergänzung.setVerschaltung(v_gefundeneVerschaltung)
                        End If
                    Next
                    v_KombiListe.addVerschaltungsOption(v_kombination_Ergänzung.Kopie(), p_DachID)

                End If

            Next

            ' Die verwendete Verschaltung beim nächsten Durchlauf ignorieren
            If v_verschaltungstabelle_KleinesDach IsNot Nothing Then
                If v_ExtraArray IsNot Nothing Then
                    ' ReDim with the old length as upper bound grows the array by exactly one
                    ' slot, which the next line fills.
                    ReDim Preserve v_ExtraArray(v_ExtraArray.GetLength(0))
                    v_ExtraArray(v_ExtraArray.GetLength(0) - 1) = v_verschaltungstabelle_KleinesDach.getStrangzuordnungVerkettetAlsString(p_arrEinstrahlung, p_arrMittTemperatur)
                Else
                    v_ExtraArray = New String() {v_verschaltungstabelle_KleinesDach.getStrangzuordnungVerkettetAlsString(p_arrEinstrahlung, p_arrMittTemperatur)}
                End If
            End If

        Next

        Return v_KombiListe

    End Function

#End Region

#End Region

End Class
End Namespace
