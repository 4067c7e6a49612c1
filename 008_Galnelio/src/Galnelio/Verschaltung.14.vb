' Wires the inverter's strings in two phases and stops at the first layout that
' istVerschaltungGueltig accepts. The first phase tries 1 up to AnzahlEingaenge connections, each
' through a single DC switch-disconnector (Freischalter) or a module distributor (Modulverteiler)
' picked from the database. If no count passes, the second phase tries distributors that each feed
' two strands, joined by a Y-connector. Both phases share Anschlussklemmen, Freischalter,
' Modulverteiler and YStecker on the instance, so each attempt first clears what the previous one
' left behind.
#Region "Imports"

Imports System.Windows.Forms
Imports System.Xml.Serialization
Imports Galnelio.Helper


#End Region

Namespace Galnelio
Partial Public Class Verschaltung
    Implements IXmlSerializable, [Interface].Strangverschaltung.IVerschaltung

#Region "Methods"

#Region "Private"

    ''' <summary>
    ''' Verschaltung der Stränge über Modulverteiler bzw. Freischalter, alternativ über zwei Modulverteiler mit Y-Stecker
    ''' </summary>
    Private Sub setzteZweiModulverteilermitYST(ByVal p_anzPVModuleProString As Integer, _
                                               ByVal p_anzStrings As Integer, _
                                               ByVal p_anzStraengeAufAlleModulverteiler As Integer)

        'Verschaltung über einen Modulverteiler bzw. Freischalter
        For anzAnschluesse As Integer = 1 To Me.Wechselrichter.AnzahlEingaenge

            ' The picks are reset on each pass so a part chosen for an earlier connection count
            ' cannot carry over into this one.
            Dim artikelModulverteiler As Artikel.Modulverteiler = Nothing
            Dim artikelFreischalter As Global.PVscout.Artikel.Freischalter = Nothing

            If Me.Freischalter IsNot Nothing Then
                ' Clearing any earlier switch keeps a switch from a failed attempt out of the
                ' result when this attempt uses only a distributor.
                Me.Freischalter = Nothing
            End If

            ' The terminal list is created once here and reused by later passes and by the
            ' Y-connector phase.
            If Me.Anschlussklemmen Is Nothing Then
                Me.Anschlussklemmen = New Global.Datentypen.Anschlussklemmenliste()
            End If

            'Anzahl der Stränge je Anschluss
            Dim anzStraengeProAnschluss As Integer = CInt(Math.Ceiling(CDec(p_anzStraengeAufAlleModulverteiler) / anzAnschluesse))

            ' The strand count per connection is the total divided by this pass's count, rounded
            ' up, so 7 strands over 3 connections gives 3. A switch is looked up only when the
            ' inverter has no built-in one, sized from the string voltage at minimum temperature
            ' and the summed current at maximum temperature.
            If Not Me.Wechselrichter.HatFreischalter Then
                artikelFreischalter = DirectCast(ModPVscout.getDCFreischalterAusDB(Math.Round(p_anzPVModuleProString * Me.Modul.getUoc(Grenzwerte.MinTemperatur, 1000, False)), _
                                                                   Math.Round(anzStraengeProAnschluss * Me.Modul.getIsc(Grenzwerte.MaxTemperatur, 1000, False)), _
                                                                   anzStraengeProAnschluss, False, False), Global.PVscout.Artikel.Freischalter)
            End If

            If artikelFreischalter Is Nothing Then
                ' A distributor is looked up only when no switch was found, so the two branches
                ' below never both apply.
                artikelModulverteiler = DirectCast(ModPVscout.getModulverteilerAusDB(anzStraengeProAnschluss, False, Me.Modul, 1), Artikel.Modulverteiler)
            End If

            ' The distributor is used only if the strand current fits the inverter input and the
            ' distributor's own limits, and if its inputs times this count can hold all strands.
            ' Otherwise neither branch runs and the next count is tried.
            If artikelModulverteiler IsNot Nothing _
               AndAlso anzStraengeProAnschluss * Me.Modul.Isc <= Me.Wechselrichter.MaxEingangsstrom _
               AndAlso p_anzStraengeAufAlleModulverteiler / artikelModulverteiler.AnzahlEingaenge <= anzAnschluesse _
               AndAlso artikelModulverteiler IsNot Nothing _
               AndAlso artikelModulverteiler.EingangstromMax >= Me.Modul.getIsc(Grenzwerte.MaxTemperatur, 1000, False) * anzStraengeProAnschluss _
               AndAlso artikelModulverteiler.EingangsspannungMax >= Me.Modul.getUoc(Grenzwerte.MinTemperatur, 1000, False) * p_anzPVModuleProString Then

                'Modulverteiler anschliessen
                Me.Modulverteiler = New Stufe.Modulverteiler(artikelModulverteiler, anzAnschluesse)

                Dim verteilteStrings As Integer = 0
                ' Each terminal gets the remaining strings divided by the remaining terminals,
                ' rounded up. For 7 strings on 3 terminals that gives 3, then ceil(4/2)=2, then 2,
                ' which adds back up to 7.
                For m As Integer = 0 To anzAnschluesse - 1
                    Try
                        If anzAnschluesse <> 1 Then
                            Me.Anschlussklemmen.setzeAnschluss(Me.Wechselrichter.AnzahlEingaenge - 1, m, p_anzPVModuleProString, CInt(Math.Ceiling((p_anzStrings - verteilteStrings) / (anzAnschluesse - m))), 0)
                            verteilteStrings += CInt(Math.Ceiling((p_anzStrings - verteilteStrings) / (anzAnschluesse - m)))
                        Else
                            Me.Anschlussklemmen.setzeAnschluss(Me.Wechselrichter.AnzahlEingaenge - 1, m, p_anzPVModuleProString, p_anzStrings, 0)
                        End If
                    Catch ex As Exception
                        ' A failed assignment is only shown to the user, and the loop goes on with
                        ' the next terminal.
                        MessageBox.Show("" & ex.Message & "" & ex.StackTrace)
                    End Try
                Next

                'Freischalter anschliessen?
                Dim zusatzFreischalter As Global.PVscout.Artikel.Freischalter
                ' A second switch is sized for the same voltage and current but with a single
                ' strand. It is added behind the distributor only when the inverter lacks a
                ' built-in switch.
                zusatzFreischalter = DirectCast(ModPVscout.getDCFreischalterAusDB(Math.Round(Me.Modul.getUoc(Grenzwerte.MinTemperatur, 1000, False) * p_anzPVModuleProString), _
                                                                  Math.Round(Me.Modul.getIsc(Grenzwerte.MaxTemperatur, 1000, False) * anzStraengeProAnschluss), _
                                                                  1, False, False), Global.PVscout.Artikel.Freischalter)

                If zusatzFreischalter IsNot Nothing AndAlso Not Me.Wechselrichter.HatFreischalter Then
                    Me.Freischalter = New Stufe.Freischalter(zusatzFreischalter, anzAnschluesse)
                End If

                'restliche Anschlussklemmen leeren
                For p As Integer = anzAnschluesse To Me.Wechselrichter.AnzahlEingaenge - 1
                    ' Terminals beyond the used count are set to zero so that a larger earlier
                    ' attempt does not leave strings on them.
                    Me.Anschlussklemmen.setzeAnschluss(Me.Wechselrichter.AnzahlEingaenge - 1, p, 0, 0, 0)
                Next

            ElseIf artikelModulverteiler Is Nothing AndAlso artikelFreischalter IsNot Nothing Then

                'Freischalter anschliessen
                Me.Freischalter = New Stufe.Freischalter(artikelFreischalter, anzAnschluesse)

                Dim verteilteStringsFreischalter As Integer = 0
                For s As Integer = 0 To anzAnschluesse - 1
                    Try
                        If anzAnschluesse <> 1 Then
                            ' This uses the same rounded-up split as the distributor branch, but
                            ' the strings go through the switch alone.
                            Me.Anschlussklemmen.setzeAnschluss(Me.Wechselrichter.AnzahlEingaenge - 1, s, p_anzPVModuleProString, CInt(Math.Ceiling((p_anzStrings - verteilteStringsFreischalter) / (anzAnschluesse - s))), 0)
                            verteilteStringsFreischalter += CInt(Math.Ceiling((p_anzStrings - verteilteStringsFreischalter) / (anzAnschluesse - s)))
                        Else
                            Me.Anschlussklemmen.setzeAnschluss(Me.Wechselrichter.AnzahlEingaenge - 1, s, p_anzPVModuleProString, p_anzStrings, 0)
                        End If
                    Catch ex As Exception
                        MessageBox.Show("" & ex.Message & "" & ex.StackTrace)
                    End Try
                Next

                'restliche Anschlussklemmen leeren
                For x As Integer = anzAnschluesse To Me.Wechselrichter.AnzahlEingaenge - 1
                    Me.Anschlussklemmen.setzeAnschluss(Me.Wechselrichter.AnzahlEingaenge - 1, x, 0, 0, 0)
                Next

            End If

            ' The first count that produces a valid layout ends the search, so fewer connections
            ' are preferred.
            If Me.istVerschaltungGueltig() Then
                Exit For
            End If

        Next

        ' The Y-connector phase runs only when no single-level layout was valid.
        If Me.istVerschaltungGueltig() Then
            Exit Sub
        End If

        'Verschaltung über zwei Modulverteiler mit Y-Stecker
        For anzMV As Integer = 1 To Me.Wechselrichter.AnzahlEingaenge

            Dim modulverteilerYST As Artikel.Modulverteiler = Nothing
            Dim freischalterYST As Global.PVscout.Artikel.Freischalter = Nothing

            ' The switch from the first phase is dropped, because this phase never adds one.
            If Me.Freischalter IsNot Nothing Then
                Me.Freischalter = Nothing
            End If

            ' The Y-connector is cleared on every pass. The phase counts as successful only when
            ' this pass creates one.
            Me.YStecker = Nothing

            'Anzahl der Stränge je Modulverteiler
            Dim anzStraengeProMV As Integer = CInt(Math.Ceiling(CDec(Math.Ceiling(p_anzStraengeAufAlleModulverteiler / 2)) / anzMV))

            ' Strands per distributor are half the total, rounded up, and then divided by the
            ' distributor count, rounded up. For 7 strands and 2 distributors this gives
            ' ceil(4/2)=2. The last argument asks the database for the two-strand variant.
            modulverteilerYST = DirectCast(ModPVscout.getModulverteilerAusDB(anzStraengeProMV, False, Me.Modul, 2), Artikel.Modulverteiler)

            ' The current checks are doubled because a Y-connector merges two strands into each
            ' distributor input.
            If modulverteilerYST IsNot Nothing _
               AndAlso 2 * anzStraengeProMV * Me.Modul.Isc <= Me.Wechselrichter.MaxEingangsstrom _
               AndAlso p_anzStraengeAufAlleModulverteiler / (modulverteilerYST.AnzahlEingaenge * 2) <= anzMV _
               AndAlso modulverteilerYST IsNot Nothing _
               AndAlso modulverteilerYST.EingangstromMax >= Me.Modul.getIsc(Grenzwerte.MaxTemperatur, 1000, False) * 2 * anzStraengeProMV _
               AndAlso modulverteilerYST.EingangsspannungMax >= Me.Modul.getUoc(Grenzwerte.MinTemperatur, 1000, False) * p_anzPVModuleProString Then

                'Modulverteiler anschliessen
                Me.Modulverteiler = New Stufe.Modulverteiler(modulverteilerYST, anzMV)

                Dim verteilteStringsYST As Integer = 0
                For index As Integer = 0 To anzMV - 1
                    Try
                        If anzMV <> 1 Then
                            ' The strings are split over the terminals with the same rounded-up
                            ' scheme as in the first phase.
                            Me.Anschlussklemmen.setzeAnschluss(Me.Wechselrichter.AnzahlEingaenge - 1, index, p_anzPVModuleProString, CInt(Math.Ceiling((p_anzStrings - verteilteStringsYST) / (anzMV - index))), 0)
                            verteilteStringsYST += CInt(Math.Ceiling((p_anzStrings - verteilteStringsYST) / (anzMV - index)))
                        Else
                            Me.Anschlussklemmen.setzeAnschluss(Me.Wechselrichter.AnzahlEingaenge - 1, index, p_anzPVModuleProString, p_anzStrings, 0)
                        End If
                    Catch ex As Exception
                        MessageBox.Show("" & ex.Message & "" & ex.StackTrace)
                    End Try
                Next

                ' The Y-connector is sized only for a layout that already passes validation.
                If Me.istVerschaltungGueltig() Then

                    'Anzahl der Stränge am Y-Stecker bestimmen
                    Dim anzStraengeYST As Integer = 0
                    For Each anschlussklemme As Global.Datentypen.Anschlussklemme In Me.Anschlussklemmen.ToArray()
                        ' An even string count on a terminal adds all of its strings, and an odd
                        ' one adds all but one, so the sum stays even. For terminals with 4 and 3
                        ' strings the sum is 4+2=6.
                        If anschlussklemme IsNot Nothing AndAlso anschlussklemme.AnzahlStrings Mod 2 = 0 Then
                            anzStraengeYST += anschlussklemme.AnzahlStrings
                        ElseIf anschlussklemme IsNot Nothing AndAlso anschlussklemme.AnzahlStrings > 0 Then
                            anzStraengeYST += anschlussklemme.AnzahlStrings - 1
                        End If
                    Next

                    ' Because the sum is even, halving it is exact. The example above gives 3
                    ' Y-connectors, each joining two strings.
                    anzStraengeYST = CInt(anzStraengeYST / 2)

                    'YST anschliessen
                    Me.YStecker = New Stufe.YStecker(DirectCast(ModPVscout.getVerbindungAusDB(Me.Modul.TypDCAnschluss, Typ.Stecker.ABZWEIGSTECKER), Artikel.Verbindung), _
                                                     DirectCast(ModPVscout.getVerbindungAusDB(Me.Modul.TypDCAnschluss, Typ.Stecker.ABZWEIGBUCHSE), Artikel.Verbindung), _
                                                     anzStraengeYST)

                    If Me.YStecker IsNot Nothing Then
                        ' The connector needs both the branch plug and the branch socket for the
                        ' module's DC connector type. If either is missing, it is discarded and
                        ' this pass counts as failed.
                        If Me.YStecker.Stecker Is Nothing OrElse Me.YStecker.Buchse Is Nothing Then
                            Me.YStecker = Nothing
                        End If
                    End If

                End If

                'restliche Anschlussklemmen leeren
                For ec As Integer = anzMV To Me.Wechselrichter.AnzahlEingaenge - 1
                    ' Terminals beyond the distributor count are zeroed, as in the first phase.
                    Me.Anschlussklemmen.setzeAnschluss(Me.Wechselrichter.AnzahlEingaenge - 1, ec, 0, 0, 0)
                Next

                ' A Y-connector exists only after a valid layout, so its presence ends the method
                ' with this configuration.
                If Me.YStecker IsNot Nothing Then
                    Exit Sub
                End If

            End If

            ' If no count succeeds, the loop simply ends and leaves the state of the last attempt.
            If Me.istVerschaltungGueltig() AndAlso Me.YStecker IsNot Nothing Then
                Exit Sub
            End If

        Next

    End Sub

#End Region

#End Region

End Class
End Namespace
