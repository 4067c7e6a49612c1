' Works out candidate string layouts for one PV module across a list of inverters, from voltage,
' current and power bounds taken from the module's values at the minimum and maximum temperature.
' calcVerschaltungen derives these bounds for each inverter and sends it down one of three paths
' by its tracker count and isTripower: standard multi-tracker, the VerschalteMultiMPPSMATP
' multi-tracker path, or the single-tracker method. Each multi-tracker result list is turned into
' further variants (terminal, Y-connector and, on the VerschalteMultiMPPSMATP path, one-stage
' module distributor variants from SetzteEinstufigeModulVerteiler). Every variant is handed to
' fillHashtable together with the one shared listVerschaltungen that the method returns. The
' helpers keep no state between calls and read the distributor catalogue from
' ModPVscout.getModulverteilerDatabase.
Imports Datentypen
Imports PVscout.Artikel
Imports Galnelio.Interface.Strangverschaltung
Imports System.Xml.Serialization


Namespace Galnelio

    Partial Public Class Verschaltung
        Implements IXmlSerializable
        Implements IVerschaltung

#Region "Berechnung"

        ''' <summary>
        ''' Null entries in p_arrWechselrichter are skipped, and every other inverter adds its
        ''' candidates to the same listVerschaltungen. The result is whatever listVerschaltungen
        ''' holds after the loop: it starts as Nothing and is only passed to fillHashtable and
        ''' VerschaltungAufEinenMPP.
        ''' </summary>
        Public Shared Function calcVerschaltungen(ByVal p_anz As Int32, ByVal p_PVModul As Artikel.PVModul,
                                               ByVal p_arrWechselrichter As List(Of Wechselrichter),
                                               ByVal p_arrEinstrahlung As Int32(),
                                               ByVal p_arrMittTemperatur As Decimal(),
                                               ByVal p_Neigung_grad As Int32, ByVal p_Azimut_grad As Int32,
                                               ByVal p_Einstrahlung_W_pro_qm As Decimal,
                                               ByVal p_minTemperatur_grad As Decimal, ByVal p_maxTemperatur_grad As Decimal,
                                               ByVal p_minAuslegung_prozent As Decimal, ByVal p_maxAuslegung_prozent As Decimal,
                                               ByVal p_Netzspannung_V As Decimal,
                                               ByVal p_DCFreischalterErforderlich As Boolean,
                                               ByVal p_SymmetrischeEinspeisungErforderlich As Boolean, ByVal p_LeistungsfaktorCosPhi_absolut As Decimal) As Hashtable

            ' Any exception in any inverter's calculation ends the whole method and returns
            ' Nothing, so candidates already collected for earlier inverters are discarded too.
            Try
                Dim funktion_name As String = ""
                Dim maxAnzStringsAmWR_pro_MPPT As Int32 = 0
                Dim minAnzStringsAmWR_pro_MPPT As Int32 = 0
                Dim ASKminAnzStrings As Int32 = 0
                Dim listVerschaltungen As Hashtable = Nothing
                Dim anzWR As Int32 = p_arrWechselrichter.Count
                Dim countWR As Int32 = 1

                For Each wr As Wechselrichter In p_arrWechselrichter

                    If wr IsNot Nothing Then

                        ' This object is used only on the single-tracker path, but it is created
                        ' with an empty terminal list for every non-null inverter.
                        Dim verschaltungEinzeln As New Verschaltung(p_PVModul, wr, p_LeistungsfaktorCosPhi_absolut, 100)
                        verschaltungEinzeln.ArrAnschlussklemmen = New Anschlussklemmenliste()

                        '###########################################################################################################
                        ' Maximalen AnzStrings pro WR ermitteln
                        '###########################################################################################################
                        maxAnzStringsAmWR_pro_MPPT = Math.Floor(wr.UdcMax_V / p_PVModul.getUoc_V(p_minTemperatur_grad, p_Einstrahlung_W_pro_qm, False)) 'UoC bei minimaler Temperatur und maximal Einstrahlung
                        ' Each bound is a floor, so it only ever tightens. For example, UdcMax
                        ' 1000 V over Uoc 40.5 V gives 24, UmaxSystem 1000 V gives 24 again, and
                        ' UmppMax 800 V over Umpp 33 V gives floor(24.2) = 24.
                        maxAnzStringsAmWR_pro_MPPT = Math.Min(maxAnzStringsAmWR_pro_MPPT, CInt(Math.Floor(p_PVModul.UmaxSystem_V / p_PVModul.getUoc_V(p_minTemperatur_grad, p_Einstrahlung_W_pro_qm, False)))) 'UmaxSystem bei minimaler Temperatur begrenzt anzahlStrings
                        ' For inverters whose Hersteller is "SMA", the Umpp limit is evaluated at
                        ' a fixed 15 °C instead of p_minTemperatur_grad. Every other maker uses
                        ' the minimum temperature.
                        If wr.Hersteller = "SMA" Then
                            maxAnzStringsAmWR_pro_MPPT = Math.Min(maxAnzStringsAmWR_pro_MPPT, CInt(Math.Floor(wr.UmppMax_V / p_PVModul.getUmpp_V(15, p_Einstrahlung_W_pro_qm, False))))
                        Else
                            maxAnzStringsAmWR_pro_MPPT = Math.Min(maxAnzStringsAmWR_pro_MPPT, CInt(Math.Floor(wr.UmppMax_V / p_PVModul.getUmpp_V(p_minTemperatur_grad, p_Einstrahlung_W_pro_qm, False))))
                        End If

                        ' Rounded up, because a lower count would leave the hot-module Umpp under
                        ' the inverter's minimum. For example, 330 V over 27 V is 12.2, which
                        ' gives 13.
                        ASKminAnzStrings = Math.Ceiling(wr.UmppMinbeiUacMax_V / p_PVModul.getUmpp_V(p_maxTemperatur_grad, p_Einstrahlung_W_pro_qm, False))

                        ' Rounded down, so the summed MPP current at maximum temperature never
                        ' exceeds getIdcMax_A.
                        minAnzStringsAmWR_pro_MPPT = Math.Floor(wr.getIdcMax_A() / p_PVModul.getIMpp_A(p_maxTemperatur_grad, p_Einstrahlung_W_pro_qm, False))
                        '###########################################################################################################
                        ' Maximalen AnzStrings pro WR ermitteln ENDE
                        '###########################################################################################################
                        If wr.Artikelnummer = "880-001440-4" OrElse wr.Artikelnummer = "880-001445-9" Then ' Die beiden SMA WR haben bei minUac nur 240 V.
                            ' Die überschüssige Spannung geht verloren. SMA empfiehlt, bei minUac mit Uoc= 240 V (ca.) zu betreiben
                            ' Man würde gerne mit Umppmin betreiben. Die Projektierungssoftware verlangt jedoch Uoc
                            If wr.Hersteller = "SMA" Then
                                ' The 240 V lower bound applies only when all three tests pass:
                                ' one of the two article numbers, Hersteller "SMA", and a tracker
                                ' count other than one.
                                If wr.AnzahlMppTracker <> 1 Then
                                    Dim ASKMinAnzStrings2 As Int32

                                    ASKMinAnzStrings2 = Math.Ceiling(240 / p_PVModul.getUmpp_V(p_maxTemperatur_grad, p_Einstrahlung_W_pro_qm, False))

                                    ' Math.Max means the 240 V bound can only raise
                                    ' ASKminAnzStrings. For example, ceiling(240 / 27) = 9 against
                                    ' 13 keeps 13.
                                    ASKminAnzStrings = Math.Max(ASKMinAnzStrings2, ASKminAnzStrings)
                                End If
                            End If
                        End If


                        'Berechnung 07.2013
                        'Seite 1/13
                        If wr.AnzahlMppTracker <> 1 AndAlso Not isTripower(wr.Artikelnummer) Then

                            ' On this path the module values are taken at a fixed 1000 W/m² rather
                            ' than p_Einstrahlung_W_pro_qm, and the lower voltage bound uses
                            ' UmppMinbeiUacNenn_V instead of UmppMinbeiUacMax_V.
                            Dim ASKminUMPP As Int32 = Math.Ceiling(wr.UmppMinbeiUacNenn_V / p_PVModul.getUmpp_V(p_maxTemperatur_grad, 1000, False))

                            ' This is the same three-way minimum as above, but without the SMA 15
                            ' °C case.
                            Dim maxAnzStringsAmWR_pro_MPPTPlus1 As Int32 = Math.Floor(wr.UdcMax_V / p_PVModul.getUoc_V(p_minTemperatur_grad, 1000, False)) 'UoC bei minimaler Temperatur und maximal Einstrahlung
                            maxAnzStringsAmWR_pro_MPPTPlus1 = Math.Min(maxAnzStringsAmWR_pro_MPPTPlus1, CInt(Math.Floor(p_PVModul.UmaxSystem_V / p_PVModul.getUoc_V(p_minTemperatur_grad, 1000, False)))) 'UmaxSystem bei minimaler Temperatur begrenzt anzahlStrings
                            maxAnzStringsAmWR_pro_MPPTPlus1 = Math.Min(maxAnzStringsAmWR_pro_MPPTPlus1, CInt(Math.Floor(wr.UmppMax_V / p_PVModul.getUmpp_V(p_minTemperatur_grad, 1000, False))))

                            Dim minAnzStringsAmWR_pro_MPPTPlus1 As Int32 = 0
                            ' The ...Alle value is the current limit for the whole inverter. The
                            ' array filled below holds the same floor computed from each tracker's
                            ' own IdcMax_A, indexed like ListMPPTracker.
                            Dim minAnzStringsAmWR_pro_MPPTAlle As Int32 = Math.Floor(wr.getIdcMax_A / p_PVModul.getIMpp_A(p_maxTemperatur_grad, 1000, False))
                            Dim minANzStringsAmWR_prop_MPPT(wr.ListMPPTracker.Count - 1) As Int32
                            For i = 0 To wr.ListMPPTracker.Count - 1
                                minANzStringsAmWR_prop_MPPT(i) = Math.Floor(wr.ListMPPTracker(i).IdcMax_A / p_PVModul.getIMpp_A(p_maxTemperatur_grad, 1000, False))
                            Next

                            ' These are the module-count bounds from the power ratio, rounded
                            ' inward. For example, PacMax 10000 VA, cos φ 1, 80–120 % and Pmpp 250
                            ' W give ceiling(32) = 32 and floor(48) = 48.
                            Dim ASKminAnzMPP As Int32 = Math.Ceiling(wr.PacMax_VA * p_LeistungsfaktorCosPhi_absolut * p_minAuslegung_prozent / 100 / p_PVModul.Pmpp_W)
                            Dim ASKmaxAnzMPP As Int32 = Math.Floor(wr.PacMax_VA * p_LeistungsfaktorCosPhi_absolut * p_maxAuslegung_prozent / 100 / p_PVModul.Pmpp_W)

                            'Verschaltung bei mehreren MPP-Trackern
                            Dim listverschaltungMultiMPPOhneYStecker As List(Of Verschaltung) = VerschalteMultiMPPStandart(wr, p_PVModul, ASKminUMPP, maxAnzStringsAmWR_pro_MPPTPlus1, minAnzStringsAmWR_pro_MPPTPlus1, minAnzStringsAmWR_pro_MPPTAlle, minANzStringsAmWR_prop_MPPT, ASKminAnzMPP, ASKmaxAnzMPP, p_minAuslegung_prozent, p_maxAuslegung_prozent, p_LeistungsfaktorCosPhi_absolut)
                            ' The terminal and Y-connector variants are both built from the same
                            ' unmodified candidate list, and their results are added one after the
                            ' other.
                            If listverschaltungMultiMPPOhneYStecker IsNot Nothing Then
                                'Vebindungsklemmen setzen
                                Dim listVerschaltungMultiMPPMitVerbindungsklemmen As List(Of Verschaltung) = SetzeKlemmenOhneZubehoer(listverschaltungMultiMPPOhneYStecker)
                                If listVerschaltungMultiMPPMitVerbindungsklemmen IsNot Nothing Then
                                    For Each verschaltungMultiMPPMitVerbindungsklemmen In listVerschaltungMultiMPPMitVerbindungsklemmen
                                        fillHashtable(p_SymmetrischeEinspeisungErforderlich, 0, 1, listVerschaltungen, verschaltungMultiMPPMitVerbindungsklemmen)
                                    Next
                                End If
                                'Seite 2/9 VerteilerCCs nach dem Feldkabel ist ein Y-Stecker verpflichtet (einstufig)
                                Dim listVerschaltungMultiMPPMitVerbindungsklemmenMitYStecker As List(Of Verschaltung) = SetzeYSteckerEinstufigMultiMPPT(listverschaltungMultiMPPOhneYStecker)
                                If listVerschaltungMultiMPPMitVerbindungsklemmenMitYStecker IsNot Nothing Then
                                    For Each verschaltungMultiMPPMitVerbindungsklemmenMitYStecker In listVerschaltungMultiMPPMitVerbindungsklemmenMitYStecker
                                        fillHashtable(p_SymmetrischeEinspeisungErforderlich, 0, 1, listVerschaltungen, verschaltungMultiMPPMitVerbindungsklemmenMitYStecker)
                                    Next
                                End If
                            End If
                        ElseIf wr.AnzahlMppTracker > 1 Then
                            ' This branch is reached only when the tracker count is above one and
                            ' isTripower is true, because every other multi-tracker inverter is
                            ' taken by the branch above. The bounds repeat that branch's formulas.
                            Dim ASKminUMPP As Int32 = Math.Ceiling(wr.UmppMinbeiUacNenn_V / p_PVModul.getUmpp_V(p_maxTemperatur_grad, 1000, False))

                            Dim maxAnzStringsAmWR_pro_MPPTPlus1 As Int32 = Math.Floor(wr.UdcMax_V / p_PVModul.getUoc_V(p_minTemperatur_grad, 1000, False)) 'UoC bei minimaler Temperatur und maximal Einstrahlung
                            maxAnzStringsAmWR_pro_MPPTPlus1 = Math.Min(maxAnzStringsAmWR_pro_MPPTPlus1, CInt(Math.Floor(p_PVModul.UmaxSystem_V / p_PVModul.getUoc_V(p_minTemperatur_grad, 1000, False)))) 'UmaxSystem bei minimaler Temperatur begrenzt anzahlStrings
                            maxAnzStringsAmWR_pro_MPPTPlus1 = Math.Min(maxAnzStringsAmWR_pro_MPPTPlus1, CInt(Math.Floor(wr.UmppMax_V / p_PVModul.getUmpp_V(p_minTemperatur_grad, 1000, False))))

                            Dim minAnzStringsAmWR_pro_MPPTPlus1 As Int32 = 0
                            Dim minAnzStringsAmWR_pro_MPPTAlle As Int32 = Math.Floor(wr.getIdcMax_A / p_PVModul.getIMpp_A(p_maxTemperatur_grad, 1000, False))
                            Dim minANzStringsAmWR_prop_MPPT(wr.ListMPPTracker.Count - 1) As Int32
                            For i = 0 To wr.ListMPPTracker.Count - 1
                                minANzStringsAmWR_prop_MPPT(i) = Math.Floor(wr.ListMPPTracker(i).IdcMax_A / p_PVModul.getIMpp_A(p_maxTemperatur_grad, 1000, False))
                            Next

                            Dim ASKminAnzMPP As Int32 = Math.Ceiling(wr.PacMax_VA * p_LeistungsfaktorCosPhi_absolut * p_minAuslegung_prozent / 100 / p_PVModul.Pmpp_W)
                            Dim ASKmaxAnzMPP As Int32 = Math.Floor(wr.PacMax_VA * p_LeistungsfaktorCosPhi_absolut * p_maxAuslegung_prozent / 100 / p_PVModul.Pmpp_W)

                            ' By position, ASKminUMPP and the ...Plus1 value become the callee's
                            ' minimum and maximum modules per string, and 0 and ...Alle become its
                            ' string-count range. The array becomes its per-tracker cap, and
                            ' ASKminAnzMPP and ASKmaxAnzMPP become its bounds on modules per
                            ' inverter.
                            Dim listverschaltungMultMPP As List(Of Verschaltung) = VerschalteMultiMPPSMATP(wr, p_PVModul, ASKminUMPP, maxAnzStringsAmWR_pro_MPPTPlus1, minAnzStringsAmWR_pro_MPPTPlus1, minAnzStringsAmWR_pro_MPPTAlle, minANzStringsAmWR_prop_MPPT, ASKminAnzMPP, ASKmaxAnzMPP, p_minAuslegung_prozent, p_maxAuslegung_prozent, p_LeistungsfaktorCosPhi_absolut)
                            If listverschaltungMultMPP IsNot Nothing Then
                                Dim listVerschaltungMultiMPPMitVerbindungsklemmen As List(Of Verschaltung) = SetzeKlemmenOhneZubehoer(listverschaltungMultMPP)
                                If listVerschaltungMultiMPPMitVerbindungsklemmen IsNot Nothing Then
                                    For Each verschaltungMultiMPPMitVerbindungsklemmen In listVerschaltungMultiMPPMitVerbindungsklemmen
                                        fillHashtable(p_SymmetrischeEinspeisungErforderlich, 0, 1, listVerschaltungen, verschaltungMultiMPPMitVerbindungsklemmen)
                                    Next

                                End If

                                'Seite 2/9 VerteilerCCs nach dem Feldkabel ist ein Y-Stecker verpflichtet (einstufig)
                                Dim listVerschaltungMultiMPPMitVerbindungsklemmenMitYStecker As List(Of Verschaltung) = SetzeYSteckerEinstufigMultiMPPT(listverschaltungMultMPP)
                                If listVerschaltungMultiMPPMitVerbindungsklemmenMitYStecker IsNot Nothing Then
                                    For Each verschaltungMultiMPPMitVerbindungsklemmenMitYStecker In listVerschaltungMultiMPPMitVerbindungsklemmenMitYStecker
                                        fillHashtable(p_SymmetrischeEinspeisungErforderlich, 0, 1, listVerschaltungen, verschaltungMultiMPPMitVerbindungsklemmenMitYStecker)
                                    Next
                                End If

                                'Anschlussklemmeneingang
                                Dim listVerschaltungenMitZwischenklemmmen As List(Of Verschaltung) = SetzteEinstufigeModulVerteiler(listverschaltungMultMPP)
                                ' This third variant set exists only on this path, and it is also
                                ' derived from the original listverschaltungMultMPP rather than
                                ' from the terminal or Y-connector results.
                                If listVerschaltungenMitZwischenklemmmen IsNot Nothing Then
                                    For Each verschaltungMitYSteckern In listVerschaltungenMitZwischenklemmmen
                                        fillHashtable(p_SymmetrischeEinspeisungErforderlich, 0, 1, listVerschaltungen, verschaltungMitYSteckern)
                                    Next
                                End If
                            End If

                            ' Einmpp-Tracker. Dann trifft die alte Rechenmethode zu.
                        ElseIf wr.AnzahlMppTracker = 1 Then

                            ' The single-tracker path requires a DC disconnect when the caller
                            ' asks for one and the inverter has none built in.
                            verschaltungEinzeln.VerschaltungAufEinenMPP(maxAnzStringsAmWR_pro_MPPT, ASKminAnzStrings, minAnzStringsAmWR_pro_MPPT, p_anz,
                                                              p_minAuslegung_prozent, p_maxAuslegung_prozent, p_SymmetrischeEinspeisungErforderlich, p_DCFreischalterErforderlich AndAlso Not wr.DCFreischalter, listVerschaltungen, funktion_name, p_maxTemperatur_grad, p_LeistungsfaktorCosPhi_absolut)

                        End If
                    End If

                Next

                '###########################################################################################################
                ' BERECHNUNG VERSCHALTUNG ENDE
                '###########################################################################################################

                calcVerschaltungen = listVerschaltungen

            Catch ex As Exception
                ' Returning Nothing here is the caller's only signal that the calculation failed;
                ' no partial table is kept.
                calcVerschaltungen = Nothing
            End Try

        End Function

        ''' <summary>
        ''' Three Case lines with two article numbers each: exactly these six values give True, and
        ''' anything else, including Nothing, falls through to False.
        ''' </summary>
        Private Shared Function IstPlatinumR3(p_Artikelnummer) As Boolean

            Select Case p_Artikelnummer
                Case "880-001436-2", "880-001441-8"
                    'ab hier T, F
                    Return True

                Case "880-001440-4", "880-001445-9"
                    'ab hier 2 MPP, fester Inselbetrieb
                    Return True

                Case "880-001432-9", "433-001089-1"
                    Return True

            End Select

            Return False


        End Function

        ''' <summary>
        ''' For each candidate, this builds a copy whose strings are spread over module distributor
        ''' inputs, and keeps it only if every module is still placed. Returns Nothing if no
        ''' candidate qualifies. The input list must not be Nothing, because For Each over it would
        ''' throw.
        ''' </summary>
        Private Shared Function SetzteEinstufigeModulVerteiler(ByVal p_TechnischMoeglicheVerschaltung As List(Of Verschaltung)) As List(Of Verschaltung)

            Dim listEinstufigeModulverteiler As List(Of Verschaltung) = Nothing
            Dim ASKAnzahlAnschlussklemmenMPPJeTracker() As Int32

            For Each VerschalteMultiMPPT As Verschaltung In p_TechnischMoeglicheVerschaltung

                ' This gives one entry per tracker: the number of terminals that tracker can use.
                ' The outer loop below walks trackers by this array's length.
                ASKAnzahlAnschlussklemmenMPPJeTracker = getAnschlussklemmenProMPPTVerteilung(VerschalteMultiMPPT.Wechselrichter)

                Dim mussVerteiler As Boolean = True

                If mussVerteiler Then

                    Dim verschaltungModulverteiler As New Verschaltung()
                    verschaltungModulverteiler.Wechselrichter = VerschalteMultiMPPT.Wechselrichter
                    verschaltungModulverteiler.PVModul = VerschalteMultiMPPT.PVModul
                    ' The copy gets only the inverter and module from the source. Its terminals
                    ' are filled fresh below.
                    If verschaltungModulverteiler.ArrAnschlussklemmen Is Nothing Then verschaltungModulverteiler.ArrAnschlussklemmen = New Anschlussklemmenliste()
                    ' The counter runs on across all trackers, so the terminal indexes in the copy
                    ' are numbered consecutively, while the last setAnschlussklemme argument
                    ' records the tracker i.
                    Dim countAKVerteiler As Int32 = 0
                    Dim listAllevorhandenenModulverteiler As List(Of Modulverteiler) = Nothing
                    Dim anzAngeschlosseneModulverteiler As Int32 = 0
                    Dim maxStrangauslastung As Int32 = Int32.MinValue
                    Dim maxModEingang As Int32 = Int32.MinValue
                    Dim anzahlStrangnutzungVerteiler As Int32 = Int32.MinValue

                    For i = 0 To ASKAnzahlAnschlussklemmenMPPJeTracker.GetLength(0) - 1

                        ' Terminal i of the source is read as tracker i's strings, which matches
                        ' the one-terminal-per-tracker layout that VerschalteMultiMPPSMATP writes.
                        ' The variable shrinks as strings are placed, so each later j works on
                        ' what is left.
                        Dim anzahlStrings As Int32 = VerschalteMultiMPPT.ArrAnschlussklemmen.getAnschlussklemme(i).AnzahlStrings
                        For j = 0 To ASKAnzahlAnschlussklemmenMPPJeTracker(i) - 1

                            ' At step j the remaining strings are split over j+1 distributors. For
                            ' example, 5 strings give 5 inputs at j=0 and 3 inputs at j=1, so the
                            ' fewest distributors that a catalogued type can serve win.
                            Dim modulverteilerMaxAnzahlEingaengen As Int32 = Math.Ceiling(anzahlStrings / (j + 1))
                            If maxStrangauslastung < modulverteilerMaxAnzahlEingaengen Then maxStrangauslastung = modulverteilerMaxAnzahlEingaengen
                            Dim passenderModulverteiler As Modulverteiler = Nothing
                            Dim anzStringsMax As Int32 = 0
                            Dim modulProSring As Int32 = 0
                            For k = 0 To ASKAnzahlAnschlussklemmenMPPJeTracker.GetLength(0) - 1

                                If anzStringsMax < VerschalteMultiMPPT.ArrAnschlussklemmen.getAnschlussklemme(i).AnzahlStrings Then anzStringsMax = VerschalteMultiMPPT.ArrAnschlussklemmen.getAnschlussklemme(i).AnzahlStrings
                                If modulProSring < VerschalteMultiMPPT.ArrAnschlussklemmen.getAnschlussklemme(i).AnzahlModuleProString Then modulProSring = VerschalteMultiMPPT.ArrAnschlussklemmen.getAnschlussklemme(i).AnzahlModuleProString
                            Next

                            If anzahlStrings > 0 Then
                                ' Picks the distributor with the smallest StranganzahlMax that
                                ' still holds the inputs per terminal. On a tie, the first one in
                                ' the database list stays.
                                listAllevorhandenenModulverteiler = ModPVscout.getModulverteilerDatabase
                                If listAllevorhandenenModulverteiler IsNot Nothing Then
                                    For Each modVert In listAllevorhandenenModulverteiler
                                        If passenderModulverteiler Is Nothing Then
                                            If modVert.StranganzahlMax >= modulverteilerMaxAnzahlEingaengen Then passenderModulverteiler = modVert
                                        Else

                                            If modVert.StranganzahlMax >= modulverteilerMaxAnzahlEingaengen Then
                                                If passenderModulverteiler.StranganzahlMax > modVert.StranganzahlMax Then
                                                    passenderModulverteiler = modVert
                                                End If
                                            End If

                                        End If
                                    Next
                                End If
                            End If

                            ' Worked case: 5 strings, 2 terminals, and no type with 5 inputs but
                            ' one with 3. At j=0 nothing is placed. At j=1 the first pass places 3
                            ' (2 remain) and the second places 2 (0 remain).
                            If passenderModulverteiler IsNot Nothing Then
                                If maxModEingang < modulverteilerMaxAnzahlEingaengen Then maxModEingang = modulverteilerMaxAnzahlEingaengen

                                If anzahlStrings > 0 Then
                                    ' Each pass through z uses one more terminal index. A full
                                    ' distributor takes modulverteilerMaxAnzahlEingaengen strings,
                                    ' and the last partial one takes the remainder and sets
                                    ' anzahlStrings to zero.
                                    For z = 0 To j
                                        If anzahlStrings >= modulverteilerMaxAnzahlEingaengen Then
                                            verschaltungModulverteiler.ArrAnschlussklemmen.setAnschlussklemme(VerschalteMultiMPPT.Wechselrichter.getAnzahlAnschlussklemmen - 1, countAKVerteiler, VerschalteMultiMPPT.ArrAnschlussklemmen.getAnschlussklemme(i).AnzahlModuleProString, modulverteilerMaxAnzahlEingaengen, i)
                                            If anzahlStrangnutzungVerteiler < VerschalteMultiMPPT.ArrAnschlussklemmen.getAnschlussklemme(i).AnzahlModuleProString Then anzahlStrangnutzungVerteiler = VerschalteMultiMPPT.ArrAnschlussklemmen.getAnschlussklemme(i).AnzahlModuleProString
                                            anzahlStrings = anzahlStrings - modulverteilerMaxAnzahlEingaengen
                                            anzAngeschlosseneModulverteiler = anzAngeschlosseneModulverteiler + 1
                                        ElseIf anzahlStrings < modulverteilerMaxAnzahlEingaengen AndAlso modulverteilerMaxAnzahlEingaengen > 0 Then
                                            verschaltungModulverteiler.ArrAnschlussklemmen.setAnschlussklemme(VerschalteMultiMPPT.Wechselrichter.getAnzahlAnschlussklemmen - 1, countAKVerteiler, VerschalteMultiMPPT.ArrAnschlussklemmen.getAnschlussklemme(i).AnzahlModuleProString, anzahlStrings, i)
                                            If anzahlStrangnutzungVerteiler < VerschalteMultiMPPT.ArrAnschlussklemmen.getAnschlussklemme(i).AnzahlModuleProString Then anzahlStrangnutzungVerteiler = VerschalteMultiMPPT.ArrAnschlussklemmen.getAnschlussklemme(i).AnzahlModuleProString
                                            anzahlStrings = 0
                                            anzAngeschlosseneModulverteiler = anzAngeschlosseneModulverteiler + 1
                                        End If
                                        countAKVerteiler = countAKVerteiler + 1
                                    Next
                                End If

                            Else
                                ' Once all of tracker i's strings are placed, later j steps have
                                ' zero inputs and find no type. Each such step still writes an
                                ' empty terminal, so the copy's terminal count stays aligned.
                                If anzahlStrings = 0 Then
                                    verschaltungModulverteiler.ArrAnschlussklemmen.setAnschlussklemme(VerschalteMultiMPPT.Wechselrichter.getAnzahlAnschlussklemmen - 1, countAKVerteiler, 0, 0, i)
                                    countAKVerteiler = countAKVerteiler + 1
                                End If
                            End If
                        Next
                    Next

                    Dim modVerteilerEigenschaften As Modulverteiler = Nothing
                    ' A single distributor type is chosen for the whole layout, by the largest
                    ' input count any terminal needed, using the same smallest-sufficient rule as
                    ' above. It stays Nothing if no terminal was placed.
                    If maxModEingang > 0 Then
                        listAllevorhandenenModulverteiler = ModPVscout.getModulverteilerDatabase
                        If listAllevorhandenenModulverteiler IsNot Nothing Then
                            For Each modVert In listAllevorhandenenModulverteiler
                                If modVerteilerEigenschaften Is Nothing Then
                                    If modVert.StranganzahlMax >= maxModEingang Then modVerteilerEigenschaften = modVert
                                Else

                                    If modVert.StranganzahlMax >= maxModEingang Then
                                        If modVerteilerEigenschaften.StranganzahlMax > modVert.StranganzahlMax Then
                                            modVerteilerEigenschaften = modVert
                                        End If
                                    End If

                                End If
                            Next
                        End If

                    End If

                    'Verschaltung hinzufügen wenn:
                    'ALLE MODULE am Modulverteiler aufgefangen werden
                    'min ein Modulverteiler benötigt wird
                    'ein passender Modulverteiler gefunden wurde
                    If (verschaltungModulverteiler.ArrAnschlussklemmen.getAnzahlModule = VerschalteMultiMPPT.ArrAnschlussklemmen.getAnzahlModule AndAlso modVerteilerEigenschaften IsNot Nothing AndAlso anzAngeschlosseneModulverteiler > 0) Then

                        'Anzahl der MPPT entsprechend füllen
                        verschaltungModulverteiler.ModulverteilerStufe1 = New Galnelio.Stufe.Modulverteiler(modVerteilerEigenschaften, anzAngeschlosseneModulverteiler)
                        ' The list is created lazily, so it stays Nothing if no candidate passed
                        ' the three checks.
                        If listEinstufigeModulverteiler Is Nothing Then listEinstufigeModulverteiler = New List(Of Verschaltung)
                        listEinstufigeModulverteiler.Add(verschaltungModulverteiler)


                    End If

                End If

            Next

            Return listEinstufigeModulverteiler

        End Function

        ''' <summary>
        ''' The parameters typed Object are used late-bound: ListMPPTracker, PacMax_VA, Pmpp_W and
        ''' getAnzahlAnschlussklemmen are resolved at run time. p_maxAnzStringsProMPPTracker must
        ''' convert to the Int32 array the distribution helper takes.
        ''' </summary>
        Private Shared Function VerschalteMultiMPPSMATP(ByVal p_Wechselrichter As Object,
                                                      ByVal p_PVModul As Object, ByVal p_minAnzModuleProString As Int32, ByVal p_maxAnzModuleProString As Int32, ByVal p_minAnzStrings As Int32, ByVal p_maxAnzStrings As Int32, ByVal p_maxAnzStringsProMPPTracker As Object, ByVal p_minAnzModuleAmWechselrichter As Int32, ByVal p_maxAnzModuleAmWechselrichter As Int32, ByVal p_minLeistungsverhaeltnis_prozent As Decimal, ByVal p_maxLeistungsverhaeltnis_prozent As Decimal, ByVal p_LeistungsfaktorCosPhi_absolut As Decimal) As List(Of Verschaltung)

            Dim listVerschaltungMultiMPP As List(Of Verschaltung) = Nothing

            'Es können mehr als 3 Module angeschlossen werden, es wird nur supported: 1oder2Klemmen je MPPT. Erweitern z.B. Stringverschaltungschema
            For AnzahlModuleEinString = p_maxAnzModuleProString To p_minAnzModuleProString Step -1
                ' Both loops count down, so candidates with longer strings and more strings come
                ' first in the result. Because the caller passes 0 as p_minAnzStrings, a string
                ' count of zero is also tried.
                For AnzahlStringsAmWR = p_maxAnzStrings To p_minAnzStrings Step -1

                    ' This is rounded up per tracker and then handed to
                    ' GetStringVerteilungsMatrixSMATP as its string count. For example, with two
                    ' trackers, 8 and 7 strings both give 4, so neighbouring string counts can
                    ' produce equal candidates.
                    Dim maxAnzStringsAmWR_pro_MPPT As Int32 = Math.Ceiling(AnzahlStringsAmWR / p_Wechselrichter.ListMPPTracker.Count)

                    Dim u As New Verschaltung()

                    ' Each entry is a ";"-separated list with one modules-per-string value per
                    ' tracker. The string split computed for it does not depend on the entry, so
                    ' it is the same for every entry of one string count.
                    Dim modulVerteilung As List(Of String) = GetModulVerteilungsMatrix(AnzahlModuleEinString, p_minAnzModuleProString, p_Wechselrichter.ListMPPTracker.Count)
                    For Each Modulverteilungsmatrix In modulVerteilung
                        'Modulverteilungsmatrix:
                        'für je einen MPP-Tracker wird hinterlegt, wieviele Module in einem String sein sollen.
                        Dim maxAnzStringsProMPPTracker As List(Of Int32) = GetStringVerteilungsMatrixSMATP(maxAnzStringsAmWR_pro_MPPT, p_maxAnzStringsProMPPTracker, p_Wechselrichter.ListMPPTracker.Count, p_Wechselrichter.ListMPPTracker.Item(0).AnzahlAnschlussklemmen)

                        'Die Maximale Anzahl an Strings für jeden MPP-Tracker 
                        'Stringverteilungsmatrix:
                        'Für jeden MPP-Tracker wird die Anzahl an Modulen in einem String berechnet
                        Dim verschaltungVarMultiMPP As New Verschaltung()
                        ' The properties are assigned even when the candidate is rejected later,
                        ' so a rejected candidate is simply not added to the list.
                        verschaltungVarMultiMPP.Wechselrichter = p_Wechselrichter
                        verschaltungVarMultiMPP.PVModul = p_PVModul
                        If verschaltungVarMultiMPP.ArrAnschlussklemmen Is Nothing Then verschaltungVarMultiMPP.ArrAnschlussklemmen = New Anschlussklemmenliste()

                        ' At least ListMPPTracker.Count parts are needed, because the loops below
                        ' index the parts by tracker.
                        Dim ModulverteilungsmatrixArr() As String = Modulverteilungsmatrix.Split(";")

                        'Prüfen auf gülitgkeit:
                        Dim IstGueltig As Boolean = False

                        'Leistung der Verschaltung:
                        Dim dblmaxPwr As Decimal = (p_Wechselrichter.PacMax_VA * p_LeistungsfaktorCosPhi_absolut)
                        Dim anzMod As Int32 = 0

                        ' The total module count is the sum over trackers of modules per string
                        ' times strings. The split list always has exactly two entries, so this
                        ' indexing holds only for at most two trackers.
                        For i = 0 To p_Wechselrichter.ListMPPTracker.Count - 1
                            anzMod = anzMod + CInt(ModulverteilungsmatrixArr(i)) * maxAnzStringsProMPPTracker(i)
                        Next

                        ' The bounds are inclusive. For example, 40 modules at 250 W = 10000 W
                        ' against 10000 VA at cos φ 1 with 80–120 % passes, because 8000 ≤ 10000 ≤
                        ' 12000. Only passing candidates get terminals written, one per tracker at
                        ' index i.
                        If (anzMod * p_PVModul.Pmpp_W <= (dblmaxPwr * p_maxLeistungsverhaeltnis_prozent) / 100 AndAlso anzMod * p_PVModul.Pmpp_W >= (dblmaxPwr * p_minLeistungsverhaeltnis_prozent) / 100) Then
                            IstGueltig = True

                            For i = 0 To p_Wechselrichter.ListMPPTracker.Count - 1
                                'Es ist nur ein grobe Berechnung weil die Anzahl an Anschlussklemmen für den MPPT noch fehlt. Wird im nächten Schritt berechnet.
                                Dim AnzahlModPerKlemme As Int32 = 0
                                verschaltungVarMultiMPP.ArrAnschlussklemmen.setAnschlussklemme(p_Wechselrichter.getAnzahlAnschlussklemmen - 1, i, ModulverteilungsmatrixArr(i), maxAnzStringsProMPPTracker(i), i)
                            Next
                        End If


                        ' Once the loops have run at least once, an empty list is returned instead
                        ' of Nothing when nothing qualified. Nothing comes back only if no
                        ' iteration ran.
                        If listVerschaltungMultiMPP Is Nothing Then listVerschaltungMultiMPP = New List(Of Verschaltung)
                        ' A rejected candidate has no terminals, so getAnzahlModule on it is
                        ' checked too; IstGueltig then keeps it out of the list regardless of that
                        ' count.
                        If verschaltungVarMultiMPP.ArrAnschlussklemmen.getAnzahlModule >= p_minAnzModuleAmWechselrichter AndAlso verschaltungVarMultiMPP.ArrAnschlussklemmen.getAnzahlModule <= p_maxAnzModuleAmWechselrichter Then
                            If IstGueltig Then
                                listVerschaltungMultiMPP.Add(verschaltungVarMultiMPP)
                            End If
                        End If
                    Next
                Next
            Next

            VerschalteMultiMPPSMATP = listVerschaltungMultiMPP
        End Function

        ''' <summary>
        ''' Splits p_AnzahlStrings over exactly two trackers, returned as {tracker 1, tracker 2}.
        ''' Each tracker is capped by its entry in p_MaxAnzStringsProMPPT, and strings that fit
        ''' neither cap are dropped, so the sum can be less than p_AnzahlStrings. Zero or negative
        ''' input gives {0, 0}.
        ''' </summary>
        Public Shared Function GetStringVerteilungsMatrixSMATP(ByVal p_AnzahlStrings As Int32, ByVal p_MaxAnzStringsProMPPT As Int32(), ByVal p_anzahlMPPT As Int32, p_anzahlASKMPPT1 As Int32) As List(Of Int32)
            Dim VerteilungsMatrix As New List(Of Int32)
            Dim stringsMPP1 As Int32 = 0
            Dim stringsMPP2 As Int32 = 0
            ' The toggle starts False and flips after every string from the second on, which makes
            ' placement alternate: string 2 prefers tracker 2, string 3 tracker 1, string 4
            ' tracker 2, and so on.
            Dim stringschalterUmgelegt As Boolean = False
            For string_i = 1 To p_AnzahlStrings
                ' The first string goes to tracker 1 only if its cap is above zero. Otherwise it
                ' takes the alternating path and already flips the toggle.
                If string_i <= 1 AndAlso p_MaxAnzStringsProMPPT(0) > stringsMPP1 Then
                    stringsMPP1 += 1
                Else
                    ' From the fifth string on, tracker 1 is also preferred while it holds fewer
                    ' strings than p_anzahlASKMPPT1, whatever the toggle says. Example: 4 strings
                    ' with caps 3 and 3 end as 2 and 2.
                    If stringschalterUmgelegt OrElse (string_i > 4 AndAlso stringsMPP1 < p_anzahlASKMPPT1) Then
                        If p_MaxAnzStringsProMPPT(0) > stringsMPP1 Then
                            stringsMPP1 += 1
                        Else
                            If p_MaxAnzStringsProMPPT(1) > stringsMPP2 Then
                                stringsMPP2 += 1
                            End If
                        End If
                    Else
                        If p_MaxAnzStringsProMPPT(1) > stringsMPP2 Then
                            stringsMPP2 += 1
                        Else
                            If p_MaxAnzStringsProMPPT(0) > stringsMPP1 Then
                                stringsMPP1 += 1
                            End If
                        End If
                    End If
                    ' If both caps are full, the string is dropped but the toggle still flips. For
                    ' example, 5 strings with caps 2 and 3 give string 5 to tracker 2, ending as 2
                    ' and 3.
                    stringschalterUmgelegt = Not (stringschalterUmgelegt)
                End If
            Next
            ' Tracker 1 is always added first, so callers index the result by tracker position 0
            ' and 1.
            VerteilungsMatrix.Add(stringsMPP1)
            VerteilungsMatrix.Add(stringsMPP2)

            Return VerteilungsMatrix
        End Function


#End Region 'technische Funktionen, kein Status

    End Class

End Namespace
