' Two private steps of the summary print range write label/value rows for the PV storage and for
' the inverter wiring into a RectangleF. Each step moves the area down past every row it prints
' and returns it. Both read m_AktuellerVerschaltungIndex and, when it is nonzero, first move down
' by the measured height of a heading text. DruckeWechselrichterDaten can stop when the page is
' full: it stores the next wiring index so a later call resumes there, and it sets m_seitenFertig
' only after the trailing data has been printed.
Namespace Galnelio.PVscout
    Partial Public Class PrintRangeZusammenfassung
        Inherits PrintRange

#Region "Felder"

#End Region

#Region "Methoden"

        ''' <summary>
        ''' Druckt die PV-Speicher-Daten
        ''' </summary>
        Private Function DruckePvSpeicherdaten(ByRef p_printingArea As RectangleF) As RectangleF
            Dim addWidth, colW2 As Single
            Dim WR_PV As Global.PVscout.Artikel.Wechselrichterpaket
            Dim varStr As String
            Dim arrStr() As String
            Dim bStromzaehlerErsetzen As Boolean
            ' Holds SpeicherVerhaeltnis as Object, so the comparisons with Decimal literals and
            ' the Math.Round call below rely on late binding.
            Dim Datentyp As Object

            ' A nonzero index means an earlier call stopped partway, so the area is first moved
            ' down by the line height measured for text 57154.
            If Me.m_AktuellerVerschaltungIndex <> 0 Then
                colW2 = Me.PrintEngine.LineHeight(True, p_printingArea, Galnelio.Sprache.Sprache.getText(57154))
                p_printingArea = Me.OffsetArea(p_printingArea, 0, colW2)
            End If

            ' Half the current width is passed as addWidth to every row; for example, a width of
            ' 400 gives 200.
            addWidth = p_printingArea.Width / 2

            ' Without a storage of positive capacity, nothing is printed and only the blank-line
            ' offset below is applied.
            If Me.m_Kombination IsNot Nothing AndAlso Me.m_Kombination.PVSpeicher IsNot Nothing AndAlso Me.m_Kombination.PVSpeicher.Kapazitaet > 0 Then
                ' Hersteller
                p_printingArea = Me.PrintEngine.doPrintKeyValueUnit(p_printingArea, Galnelio.Sprache.Sprache.getText(57220), Me.m_fontsKey, Me.m_Kombination.PVSpeicher.Hersteller, addWidth, Me.m_fontsValue, "", 0, Nothing, False, False)
                ' Typ
                p_printingArea = Me.PrintEngine.doPrintKeyValueUnit(p_printingArea, Galnelio.Sprache.Sprache.getText(57252), Me.m_fontsKey, Me.m_Kombination.PVSpeicher.Typbezeichnung, addWidth, Me.m_fontsValue, "", 0, Nothing, False, False)

                ' Reset so that, if no chosen entry matches, the phase rows fall back to the
                ' storage's Dreiphasig flag.
                WR_PV = Nothing

                '########################################################
                'Loop Speicherwechselrichter
                '########################################################
                If g_Projekt.GewaehltePVSpeicherArtikelnummern IsNot Nothing AndAlso g_Projekt.GewaehltePVSpeicherArtikelnummern.Count > 0 Then
                    ' Entries combine a storage article number and an inverter package number with
                    ' the separator. Only entries whose first part equals this storage are used.
                    ' Each match prints a row, and WR_PV keeps the result of the last matching
                    ' entry, which can be Nothing.
                    For Each varStr In g_Projekt.GewaehltePVSpeicherArtikelnummern
                        If varStr.IndexOf(ModPVscout.ARTIKELNUMMERTRENNER) <> -1 Then
                            ' ToCharArray makes Split break on any single character of the
                            ' separator, not on the whole string.
                            arrStr = varStr.Split(ModPVscout.ARTIKELNUMMERTRENNER.ToCharArray())

                            If arrStr.Length > 1 AndAlso arrStr(0) = Me.m_Kombination.PVSpeicher.Artikelnummer Then
                                WR_PV = CType(ModPVscout.holeWRpaket(arrStr(1)), Global.PVscout.Artikel.Wechselrichterpaket)
                                If WR_PV IsNot Nothing Then
                                    p_printingArea = Me.PrintEngine.doPrintKeyValueUnit(p_printingArea, Galnelio.Sprache.Sprache.getText(57300), Me.m_fontsKey, WR_PV.ToString(), addWidth, Me.m_fontsValue, "", 0, Nothing, False, False)
                                End If
                            End If
                        End If
                    Next
                End If

                ' Phasen
                If WR_PV IsNot Nothing Then
                    ' Exactly 3 phases selects text 51600; any other count selects 51608.
                    If WR_PV.Phasen = 3 Then
                        p_printingArea = Me.PrintEngine.doPrintKeyValueUnit(p_printingArea, Galnelio.Sprache.Sprache.getText(57350) & ":", Me.m_fontsKey, Galnelio.Sprache.Sprache.getText(51600), addWidth, Me.m_fontsValue, "", 0, Nothing, False, False)
                    Else
                        p_printingArea = Me.PrintEngine.doPrintKeyValueUnit(p_printingArea, Galnelio.Sprache.Sprache.getText(57350) & ":", Me.m_fontsKey, Galnelio.Sprache.Sprache.getText(51608), addWidth, Me.m_fontsValue, "", 0, Nothing, False, False)
                    End If
                    ' A phase count of 0 or less is printed as 1.
                    p_printingArea = Me.PrintEngine.doPrintKeyValueUnit(p_printingArea, Galnelio.Sprache.Sprache.getText(57404) & ":", Me.m_fontsKey, CStr(IIf(WR_PV.Phasen > 0, WR_PV.Phasen, 1)), addWidth, Me.m_fontsValue, "", 0, Nothing, False, False)
                Else
                    ' Without a matched inverter package, the Dreiphasig flag decides both rows:
                    ' text 51600 and count 3, or text 51608 and count 1.
                    p_printingArea = Me.PrintEngine.doPrintKeyValueUnit(p_printingArea, Galnelio.Sprache.Sprache.getText(57350) & ":", Me.m_fontsKey, CStr(IIf(Me.m_Kombination.PVSpeicher.Dreiphasig, Galnelio.Sprache.Sprache.getText(51600), Galnelio.Sprache.Sprache.getText(51608))), addWidth, Me.m_fontsValue, "", 0, Nothing, False, False)
                    p_printingArea = Me.PrintEngine.doPrintKeyValueUnit(p_printingArea, Galnelio.Sprache.Sprache.getText(57404) & ":", Me.m_fontsKey, CStr(IIf(Me.m_Kombination.PVSpeicher.Dreiphasig, 3, 1)), addWidth, Me.m_fontsValue, "", 0, Nothing, False, False)
                End If

                ' Gesamtkapazität
                If Me.m_Kombination.PVSpeicher.Kapazitaet > 0 Then
                    ' Kapazitaet is divided by 1000 and shown with two decimals, for example 7500
                    ' gives "7.50" followed by unit text 57562.
                    p_printingArea = Me.PrintEngine.doPrintKeyValueUnit(p_printingArea, Galnelio.Sprache.Sprache.getText(57484) & ":", Me.m_fontsKey, (Me.m_Kombination.PVSpeicher.Kapazitaet / 1000).ToString("0.00") & " " & Galnelio.Sprache.Sprache.getText(57562), addWidth, Me.m_fontsValue, "", 0, Nothing, False, False)
                End If

                ' Zyklen
                p_printingArea = Me.PrintEngine.doPrintKeyValueUnit(p_printingArea, Galnelio.Sprache.Sprache.getText(57570) & ":", Me.m_fontsKey, Me.m_Kombination.PVSpeicher.Zyklen.ToString("0"), addWidth, Me.m_fontsValue, "", 0, Nothing, False, False)

                ' Nutzbarer Anteil der Kapazität in Prozent
                p_printingArea = Me.PrintEngine.doPrintKeyValueUnit(p_printingArea, Galnelio.Sprache.Sprache.getText(57624) & ":", Me.m_fontsKey, Math.Round(Me.m_Kombination.PVSpeicher.Nutzkapazitaet / Me.m_Kombination.PVSpeicher.Kapazitaet * 100).ToString("0") & Galnelio.Sprache.Sprache.getText(33074), addWidth, Me.m_fontsValue, "", 0, Nothing, False, False)

                ' Speicherverhältnis, außerhalb des Bereichs markiert
                If IstEigenverbrauchBerechnet() AndAlso IstSpeicherDimensioniert() AndAlso ZeigeSpeicherverhaeltnis() Then
                    Datentyp = Me.m_Kombination.SpeicherVerhaeltnis
                    bStromzaehlerErsetzen = False
                    ' A ratio below 0.4 or above 0.8 sets the last flag of the row, but only when
                    ' MarkiereAbweichung is true; for example, 0.9 is marked and 0.6 is not.
                    If (Datentyp < 0.4D OrElse Datentyp > 0.8D) AndAlso MarkiereAbweichung() Then
                        bStromzaehlerErsetzen = True
                    End If
                    ' The ratio is rounded to one decimal, for example 0.63 is printed as "0.6".
                    p_printingArea = Me.PrintEngine.doPrintKeyValueUnit(p_printingArea, Galnelio.Sprache.Sprache.getText(57686) & ":", Me.m_fontsKey, CStr(Math.Round(Datentyp, 1)), addWidth, Me.m_fontsValue, String.Empty, 0, Nothing, False, bStromzaehlerErsetzen)
                End If
            End If

            ' Leerzeile dazu
            p_printingArea = Me.OffsetArea(p_printingArea, 0, 5)
            ' Because the parameter is ByRef, the caller's variable already holds this final
            ' position, including the 5-unit gap.
            Return p_printingArea
        End Function

        '-------------------------------------------------------------------------------------------------------

        Private Function DruckeWechselrichterDaten(ByRef p_printingArea As RectangleF) As RectangleF
            Dim addWidth, colW2 As Single

            ' Same resume offset as for the storage data, measured with text 57742.
            If Me.m_AktuellerVerschaltungIndex <> 0 Then
                colW2 = Me.PrintEngine.LineHeight(True, p_printingArea, Galnelio.Sprache.Sprache.getText(57742))
                p_printingArea = Me.OffsetArea(p_printingArea, 0, colW2)
            End If

            addWidth = p_printingArea.Width / 2

            ' Without m_DDZ or a combination, nothing is printed and m_seitenFertig stays
            ' unchanged.
            If Me.m_DDZ IsNot Nothing AndAlso Me.m_Kombination IsNot Nothing Then
                p_printingArea = Me.doPrintKeyValueUnit(p_printingArea, Galnelio.Sprache.Sprache.getText(57830) & ":", CStr(Me.m_Kombination.AnzahlWechselrichter) & " " & Galnelio.Sprache.Sprache.getText(29122), addWidth, "", 0, False)

                If g_Projekt.Einspeisemanagement IsNot Nothing AndAlso g_Projekt.Einspeisemanagement.Aktiv Then
                    ' The name of the Regelung value is used as the text key passed to getText.
                    p_printingArea = Me.doPrintKeyValueUnit(p_printingArea, Galnelio.Sprache.Sprache.getText(57894) & ":", Galnelio.Sprache.Sprache.getText(g_Projekt.Einspeisemanagement.Regelung.ToString()), addWidth, "", 0, False)
                End If

                Dim i As Integer

                ' Verschaltung ausgeben
                For i = Me.m_AktuellerVerschaltungIndex To Me.m_Kombination.getVerschaltungen(False).Count - 1
                    p_printingArea = Me.doPrintKeyValueUnit(p_printingArea, Galnelio.Sprache.Sprache.getText(57936) & " " & Galnelio.Sprache.Sprache.getText(57994) & " " & CStr(i + 1) & ":", Me.m_Kombination.getVerschaltungen(False)(i).Wechselrichter.Hersteller & " - " & Me.m_Kombination.getVerschaltungen(False)(i).Wechselrichter.Typ, addWidth, "", 0, False)

                    ' When fewer than 10 units remain and more entries follow, the next index is
                    ' stored and the call returns. For example, with 5 entries and a full page
                    ' after the third (i = 2), the index becomes 3 and the next call prints
                    ' entries 4 and 5.
                    If p_printingArea.Y > p_printingArea.Bottom - 10 AndAlso i < Me.m_Kombination.getVerschaltungen(False).Count - 1 Then
                        Me.m_AktuellerVerschaltungIndex = i + 1
                        Return p_printingArea
                    End If
                Next i

                ' After a full loop, i is one past the last index, so the stored index equals the
                ' entry count and a later call prints no wiring rows again.
                Me.m_AktuellerVerschaltungIndex = i

                ' Room is needed for two line heights of text 58066 plus a 16-unit margin.
                ' Otherwise the call returns without setting m_seitenFertig, so the trailing data
                ' is printed by a later call.
                If p_printingArea.Y + 2 * Me.PrintEngine.LineSize(Galnelio.Sprache.Sprache.getText(58066), Me.m_fontsKey).Height > p_printingArea.Bottom - 16 Then
                    Return p_printingArea
                End If

                DruckeDatenNachWechselrichter(p_printingArea)
                ' Set only after the trailing data has been printed.
                Me.m_seitenFertig = True
            End If

            Return p_printingArea
        End Function

#End Region

    End Class
End Namespace
