' Enumerates candidate string wirings of PV modules onto an inverter and records the candidates
' that pass the design checks. VerschalteSMAMitMeherernMPPTrackern connects strings through the
' shared Anschlussklemmen, one MPP tracker at a time. It first uses one module count on every
' tracker, then a higher count on tracker 1 and a lower count on the others.
' VerschaltungAufEinenMPP steps string counts up and module counts down, and filters by voltage,
' module budget and DC power window. It hands each hit to istVerschaltbarNichtMultiString, which
' rebuilds the wiring lists and picks a wiring routine. Each recorded candidate goes through
' fillHashtable.
Imports System.Xml.Serialization
Imports Galnelio.Interface.Strangverschaltung
Imports Galnelio.Typ
Imports Galnelio.Berechnung.PV_Berechnung

Namespace Galnelio

    Partial Public Class Verschaltung
        Implements IXmlSerializable
        Implements IVerschaltung

#Region "SMA mit MPPTrackern"

        ''' <summary>
        ''' Connects, checks and resets each candidate in turn on Me.Anschlussklemmen, so terminal
        ''' state from one candidate must be cleared before the next connects its strings.
        ''' </summary>
        Private Sub VerschalteSMAMitMeherernMPPTrackern(p_anz As Integer, p_maxTemperatur_grad As Decimal, p_maxAnzModuleProString As Integer, p_minAnzModuleProString As Integer, p_maxanzStrings As Integer, p_gesamtanzModule As Integer, p_minAuslegung_prozent As Decimal, p_maxAuslegung_prozent As Decimal, p_SymmetrischeEinspeisungErforderlich As Boolean, p_DCFreischalterErforderlich As Boolean, ByRef p_Htab As Hashtable, ByRef p_Debugstring As String)

            Dim iRest As Integer
            Dim iAnzStringsProMpp As Integer
            Dim iModuleProStrang As Integer
            Dim iFreieStrings As Integer
            Dim iStrang As Integer
            Dim iMpp As Integer
            Dim iStringImMpp As Integer
            Dim iModuleErsterMpp As Integer
            Dim iMaxAbweichung As Integer
            Dim iAbweichung As Integer
            Dim iRestStrings As Integer
            Dim iStrangNr As Integer
            Dim iMppNr As Integer
            Dim iStringNr As Integer

            iRest = Me.Wechselrichter.AnzahlStrings Mod Me.Wechselrichter.AnzahlMPPTracker
            ' Slots per tracker round up, so the loops can offer more slots than inputs, and
            ' iFreieStrings caps the real count. For example, 5 strings on 2 trackers give 3 slots
            ' each, 6 in all, and the last slot on tracker 2 is passed over.
            iAnzStringsProMpp = CInt(Math.Ceiling(Me.Wechselrichter.AnzahlStrings / Me.Wechselrichter.AnzahlMPPTracker))

            ' Gehe von minimaler Anzahl von Modulen in Reihe zu maximaler Anzahl
            For iModuleProStrang = p_minAnzModuleProString To p_maxAnzModuleProString
                iFreieStrings = Me.Wechselrichter.AnzahlStrings
                iStrang = 0
                For iMpp = 1 To Me.Wechselrichter.AnzahlMPPTracker
                    For iStringImMpp = 1 To iAnzStringsProMpp
                        If iFreieStrings > 0 Then
                            ' The bound is calcVmpp's value for the module at the maximum
                            ' temperature times the slot position iStringImMpp. A failing slot
                            ' still uses up a string number and an input, so it leaves a gap
                            ' instead of shifting later strings down.
                            If Me.Wechselrichter.MaxEingangsspannung < calcVmpp(Me.Modul, p_maxTemperatur_grad, 1000, False) * iStringImMpp Then
                                iStrang = iStrang + 1
                                iFreieStrings = iFreieStrings - 1
                            Else
                                Me.Anschlussklemmen.StringAnschliessen(Me.Wechselrichter.AnzahlStrings - 1, iStrang, iModuleProStrang, 1, iMpp)
                                iStrang = iStrang + 1
                                iFreieStrings = iFreieStrings - 1
                            End If
                        End If
                    Next iStringImMpp
                Next iMpp

                ' The ratio is taken with factor 1 after all strings are connected. Only values
                ' within the two percentages, bounds included, are recorded, with 1 as the third
                ' argument of fillHashtable.
                If calcLeistungsverhaeltnis_PpvStc_durch_PdcMax_prozent(1D) >= p_minAuslegung_prozent AndAlso calcLeistungsverhaeltnis_PpvStc_durch_PdcMax_prozent(1D) <= p_maxAuslegung_prozent Then
                    fillHashtable(p_SymmetrischeEinspeisungErforderlich, 0, 1, p_Htab, Me.Debuginfo)
                End If
                ' Runs whether or not the candidate was recorded, before the next module count
                ' connects.
                Me.Anschlussklemmen.Zuruecksetzen(Me.Wechselrichter.AnzahlStrings)
            Next iModuleProStrang

            ' Die weiteren MPP Tracker mit weniger Modulen pro String belegen
            For iModuleErsterMpp = p_maxAnzModuleProString To p_minAnzModuleProString Step -1
                ' At most five smaller counts are tried, never below the minimum. With a maximum
                ' of 12 and a minimum of 9, the deviations run 1 to 3, so tracker 1 keeps 12 and
                ' the others get 11, 10 or 9. When iModuleErsterMpp equals the minimum, the inner
                ' loop does not run.
                iMaxAbweichung = Math.Min(5, iModuleErsterMpp - p_minAnzModuleProString)
                For iAbweichung = 1 To iMaxAbweichung
                    iRestStrings = Me.Wechselrichter.AnzahlStrings
                    iStrangNr = 0
                    For iMppNr = 1 To Me.Wechselrichter.AnzahlMPPTracker
                        For iStringNr = 1 To iAnzStringsProMpp
                            If iMppNr = 1 Then
                                If iRestStrings > 0 Then
                                    If Me.Wechselrichter.MaxEingangsspannung < calcVmpp(Me.Modul, p_maxTemperatur_grad, 1000, False) * iStringNr Then
                                        iStrangNr = iStrangNr + 1
                                        iRestStrings = iRestStrings - 1
                                    Else
                                        Me.Anschlussklemmen.StringAnschliessen(Me.Wechselrichter.AnzahlStrings - 1, iStrangNr, iModuleErsterMpp, 1, iMppNr)
                                        iStrangNr = iStrangNr + 1
                                        iRestStrings = iRestStrings - 1
                                    End If
                                End If
                            Else
                                If iRestStrings > 0 Then
                                    ' A reduced count at or above the minimum is connected on the
                                    ' other trackers.
                                    If iModuleErsterMpp - iAbweichung >= p_minAnzModuleProString Then
                                        ' Connects when the voltage fits. Otherwise the slot is
                                        ' skipped but still consumes a string number and an input.
                                        If Me.Wechselrichter.MaxEingangsspannung >= calcVmpp(Me.Modul, p_maxTemperatur_grad, 1000, False) * iStringNr Then
                                            Me.Anschlussklemmen.StringAnschliessen(Me.Wechselrichter.AnzahlStrings - 1, iStrangNr, iModuleErsterMpp - iAbweichung, 1, iMppNr)
                                            iStrangNr = iStrangNr + 1
                                            iRestStrings = iRestStrings - 1
                                        Else
                                            iStrangNr = iStrangNr + 1
                                            iRestStrings = iRestStrings - 1
                                        End If
                                    End If
                                End If
                            End If
                        Next iStringNr
                    Next iMppNr

                    If calcLeistungsverhaeltnis_PpvStc_durch_PdcMax_prozent(1D) >= p_minAuslegung_prozent AndAlso calcLeistungsverhaeltnis_PpvStc_durch_PdcMax_prozent(1D) <= p_maxAuslegung_prozent Then
                        fillHashtable(p_SymmetrischeEinspeisungErforderlich, 0, 1, p_Htab, Me.Debuginfo)
                    End If
                    ' Each pair of first-tracker count and deviation is checked on its own wiring,
                    ' then cleared.
                    Me.Anschlussklemmen.Zuruecksetzen(Me.Wechselrichter.AnzahlStrings)
                Next iAbweichung
            Next iModuleErsterMpp
        End Sub
#End Region

        ''' <summary>
        ''' Searches single-tracker layouts and records those whose wiring, built on Me, gives a
        ''' nonzero power ratio.
        ''' </summary>
        Private Sub VerschaltungAufEinenMPP(p_maxAnzModuleProString As Integer, p_AminAnzModuleProString As Integer, p_maxanzStrings As Integer, p_gesamtanzModule As Integer,
                                            p_minAuslegung_prozent As Decimal, p_maxAuslegung_prozent As Decimal, p_SymmetrischeEinspeisungErforderlich As Boolean,
                                            p_DCFreischalterErforderlich As Boolean, ByRef p_Htab As Hashtable, ByRef p_Debugstring As String,
                                            p_maxTemperatur_grad As Decimal, p_cosPhi As Decimal)

            Dim iAnzStrings As Integer
            Dim iModuleProString As Integer
            Dim bSpannungOk As Boolean
            Dim bInLeistungsbereich As Boolean
            Dim leistungsverhaeltnis As Decimal
            Dim ver As Verschaltung

            Try
                ' For CIS modules on a multistring inverter whose inputs cover p_maxanzStrings,
                ' the limit becomes 4, which can raise or lower it.
                If Me.Modul.Zellenmaterial = Zellenmaterial.CIS AndAlso Me.Wechselrichter.Multistring AndAlso p_maxanzStrings <= Me.Wechselrichter.AnzahlStrings Then
                    p_maxanzStrings = 4
                End If

                For iAnzStrings = 1 To p_maxanzStrings
                    ' Inverters needing an even string count try only 2, 4, 6 and so on.
                    If Me.Wechselrichter.Eigenschaften.GeradeStringanzahl AndAlso iAnzStrings Mod 2 <> 0 Then
                        Continue For
                    End If

                    For iModuleProString = p_maxAnzModuleProString To p_AminAnzModuleProString Step -1
                        bSpannungOk = True
                        ' The voltage check runs only when Hersteller equals the empty string. For
                        ' any other value bSpannungOk stays True.
                        If Me.Wechselrichter.Hersteller = "" Then
                            If Me.Wechselrichter.MaxEingangsspannung < calcVmpp(Me.Modul, p_maxTemperatur_grad, 1000, False) * iAnzStrings Then
                                bSpannungOk = False
                            End If
                        End If

                        ' The product must be positive and within p_gesamtanzModule. With 20
                        ' modules, 2 strings of 10 pass but 3 strings of 8 (24) fail.
                        If iAnzStrings * iModuleProString > 0 AndAlso iAnzStrings * iModuleProString <= p_gesamtanzModule AndAlso bSpannungOk Then
                            If Me.Wechselrichter.Multistring Then
                                ' Multistring inverters are measured against MaxDCLeistung and
                                ' others against NennleistungDC, both scaled by p_cosPhi. For
                                ' example, 2 × 10 modules of 250 give 5000, and with 5000, cos phi
                                ' 1 and 90 to 110 percent, the window is 4500 to 5500, so the
                                ' layout passes.
                                bInLeistungsbereich = iAnzStrings * iModuleProString * Me.Modul.Nennleistung >= p_minAuslegung_prozent / 100 * Me.Wechselrichter.MaxDCLeistung * p_cosPhi AndAlso
                                                      iAnzStrings * iModuleProString * Me.Modul.Nennleistung <= p_maxAuslegung_prozent / 100 * Me.Wechselrichter.MaxDCLeistung * p_cosPhi
                            Else
                                bInLeistungsbereich = iAnzStrings * iModuleProString * Me.Modul.Nennleistung >= p_minAuslegung_prozent / 100 * Me.Wechselrichter.NennleistungDC * p_cosPhi AndAlso
                                                      iAnzStrings * iModuleProString * Me.Modul.Nennleistung <= p_maxAuslegung_prozent / 100 * Me.Wechselrichter.NennleistungDC * p_cosPhi
                            End If

                            If bInLeistungsbereich Then
                                ' ver refers to Me, so the call rebuilds Me's wiring lists. A
                                ' reassignment of p_ver would change only ver.
                                ver = Me
                                istVerschaltbarNichtMultiString(ver, iAnzStrings, iModuleProString, p_DCFreischalterErforderlich, True)

                                ' With an even string count and weather data present, the
                                ' candidate is wired but not recorded. Continue For also skips the
                                ' terminal reset below.
                                If Me.Wechselrichter.Eigenschaften.GeradeStringanzahl AndAlso Me.Anlage IsNot Nothing AndAlso Me.Anlage.Wetterdaten IsNot Nothing Then
                                    Continue For
                                End If

                                leistungsverhaeltnis = calcLeistungsverhaeltnis_PpvStc_durch_PdcMax_prozent(1D)
                                ' A zero ratio is not recorded. Here the third argument of
                                ' fillHashtable is 2.
                                If leistungsverhaeltnis <> 0 Then
                                    fillHashtable(p_SymmetrischeEinspeisungErforderlich, 0, 2, p_Htab, Me.Debuginfo)
                                End If
                            End If
                        End If

                        If Me.Anschlussklemmen IsNot Nothing Then
                            Me.Anschlussklemmen.Zuruecksetzen(Me.Wechselrichter.AnzahlStrings - 1)
                        End If
                    Next iModuleProString
                Next iAnzStrings

            Catch ex As Exception
                ' The Try spans both loops, so the first exception ends the whole search after
                ' showing the inverter and module names.
                MessageBox.Show("" & Trim(Me.Wechselrichter.Bezeichnung) & "" & Trim(Me.Modul.Bezeichnung.ToString))
            End Try

        End Sub

        ''' <summary>
        ''' Chooses a wiring routine by whether the strings exceed the inverter's inputs and whether
        ''' the inverter is multistring. Any exception is swallowed, leaving p_ver in whatever
        ''' partial state it reached.
        ''' </summary>
        Public Shared Sub istVerschaltbarNichtMultiString(ByRef p_ver As Verschaltung, p_anzStrings As Integer, p_anzPVModuleProString As Integer, p_DCFreischalterErforderlich As Boolean, p_Datenkommunikation As Boolean)

            Dim iAnzParallel As Integer

            Try
                ' The old string and tracker lists are dropped and the cabling is replaced, while
                ' existing terminals are kept.
                p_ver.Stringliste = Nothing
                p_ver.MPPTrackerliste = Nothing
                p_ver.Verkabelung = New Verkabelung()

                If p_ver.Anschlussklemmen Is Nothing Then
                    p_ver.Anschlussklemmen = New Global.Datentypen.Anschlussklemmenliste()
                End If

                iAnzParallel = 0
                ' The Integer operands divide as Double. For example, 4 inputs over 6 strings
                ' gives 0.67, so all 6 count as parallel, while equal or fewer strings leave 0. A
                ' string count of zero yields infinity or NaN, neither of which is below 1, so no
                ' exception is raised.
                If p_ver.Wechselrichter.AnzahlStrings / p_anzStrings < 1 Then
                    iAnzParallel = p_anzStrings
                End If

                If p_anzStrings > p_ver.Wechselrichter.AnzahlStrings Then
                    If p_ver.Wechselrichter.Multistring Then
                        If p_DCFreischalterErforderlich Then
                            addVerschaltungMitDCFreischalter(p_ver, p_anzPVModuleProString, p_anzStrings, iAnzParallel)
                        End If
                        ' Not binds tighter than And, and And tighter than Or, so the condition
                        ' reduces to Not p_DCFreischalterErforderlich. Neither operator
                        ' short-circuits, so DCFreischalter is still read.
                        If Not p_DCFreischalterErforderlich And p_ver.DCFreischalter Is Nothing Or Not p_DCFreischalterErforderlich Then
                            addMoeglicheVerschaltung(p_ver, p_anzPVModuleProString, p_anzStrings, iAnzParallel, p_DCFreischalterErforderlich)
                        End If
                    Else
                        ' Vorhandene Verschaltmöglichkeiten
                        detElekVerschaltmoeglichkeiten(p_ver, p_anzPVModuleProString, p_anzStrings, iAnzParallel)
                    End If
                Else
                    ' Strings that fit the inputs get the standard layout, with no parallel count
                    ' passed.
                    addStandardVerschaltung(p_ver, p_anzPVModuleProString, p_anzStrings, p_DCFreischalterErforderlich)
                End If

            Catch ex As Exception
            End Try
        End Sub

    End Class

End Namespace
