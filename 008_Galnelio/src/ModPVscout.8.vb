' Turns a semicolon-separated inverter data file picked by the user into a list of Wechselrichter
' objects and saves that list as XML and in binary form. ImportWechselrichterDatenbank reads the
' file line by line and maps fixed field positions onto one object per line. It fills gaps with
' fallbacks from related fields or fixed defaults, and it sets a per-line error flag instead of
' stopping. A line is kept only if no check set the flag. TeilOderLeer picks the indexed part of a
' separated field and returns an empty string when that part is missing, so short sub-lists do not
' throw.
Imports System.Drawing.Imaging
Imports System.Drawing.Drawing2D
Imports Microsoft.VisualBasic.Strings
Imports Galnelio
Imports Galnelio.Datentypen
Imports Galnelio.Element
Imports Galnelio.Berechnung
Imports Galnelio.Interface
Imports Galnelio.Statik.DragDrop
Imports Galnelio.Statik
Imports Galnelio.Interface.AbstandStiele
Imports Galnelio.Interface.Dachkonstruktion
Imports Galnelio.Interface.dxf
Imports System.Runtime.InteropServices
Imports System.Net.Mail
Imports System.Security.Cryptography
Imports Galnelio.Lizenz

Partial Public Module ModPVscout

#Region "Import Datenbank"

    ''' <summary>
    ''' Runs the whole import on the UI thread: file dialog, parse, result message, then four
    ''' serialisations. All per-line variables are declared once here and reset at the top of each
    ''' loop pass.
    ''' </summary>
    <Runtime.CompilerServices.MethodImpl(Runtime.CompilerServices.MethodImplOptions.NoInlining)> Private Sub ImportWechselrichterDatenbank()
        Dim ogd As OpenFileDialog
        Dim listWR As List(Of PVscout.Artikel.Wechselrichter)
        Dim anzZeilen As Integer
        Dim fi As IO.FileInfo
        Dim stream As IO.StreamReader
        Dim line As String
        Dim fehlerhaft As Boolean
        Dim lineArray() As String
        Dim lineArrayMPP() As String
        Dim anzEingänge As Integer
        Dim lineArrayInverterOutput() As String
        Dim lineArrayInverterOutputPowerUDC As Decimal
        Dim lineArrayInverterOutputPowerIDC As Decimal
        Dim WR As PVscout.Artikel.Wechselrichter
        Dim zeileIndex As Integer
        Dim speicherArray() As String
        Dim speicher As String

        ogd = New OpenFileDialog

        listWR = New List(Of PVscout.Artikel.Wechselrichter)

        ogd.Filter = ""
        ogd.Title = ""

        If ogd.ShowDialog() = DialogResult.OK Then

            ' A file name that no longer exists shows a message and leaves before any reader is
            ' opened.
            If Not IO.File.Exists(ogd.FileName) Then
                ModMsgBox.MsgBox("", MsgBoxStyle.OkOnly, "", 0UI, 0US, 0)
                Exit Sub
            End If

            ' The last argument lets a byte order mark in the file override XMLEncoding.
            stream = New IO.StreamReader(ogd.FileName, XMLEncoding, True)
            Try

            'Kopfzeile überspringen
            line = stream.ReadLine
            ' The first ReadLine discards the header, and this one fetches the first data line the
            ' loop starts with.
            line = stream.ReadLine
            ' The counter covers every non-empty line, including lines later skipped by the
            ' field-count check. The final message therefore compares accepted rows with all data
            ' rows.
            anzZeilen = 0

            ' Only the end of the file ends the loop; empty lines are skipped.
            Do While line IsNot Nothing
                If line = "" Then
                    line = stream.ReadLine
                    Continue Do
                End If
                ' These values carry over between passes because they are declared outside the
                ' loop, so each row resets them before parsing.
                anzEingänge = 1
                lineArrayInverterOutputPowerUDC = 0
                lineArrayInverterOutputPowerIDC = 0
                anzZeilen += 1
                fehlerhaft = False

                lineArray = Split(line, cct_Delimter_Semikolon)

                ' More than 82 fields guarantees that every index up to 82 exists. Fields 83 to 86
                ' are optional and are checked separately with Count further down.
                If lineArray.Length > 82 AndAlso lineArray(59) <> "" AndAlso lineArray(59) <> "" Then

                    WR = New PVscout.Artikel.Wechselrichter()

                    ' Each import gives each row a fresh Guid, so importing the same file twice
                    ' yields different IDs.
                    WR.ID = Guid.NewGuid()
                    WR.Artikelnummer = lineArray(1)
                    ' A missing article number only sets the flag. Parsing continues, and the row
                    ' is dropped at the end.
                    If String.IsNullOrEmpty(WR.Artikelnummer) Then
                        fehlerhaft = True
                    End If

                    WR.Einheit = Galnelio.Typ.Unit.STUECK
                    WR.Bezeichnung = lineArray(2)
                    WR.Hersteller = lineArray(60)

                    If lineArray(61) <> "" AndAlso lineArray(61) <> String.Empty Then
                        WR.Datenquelle = lineArray(61)
                    Else
                        WR.Datenquelle = ""
                    End If

                    If lineArray(63) <> "" AndAlso lineArray(63) <> String.Empty AndAlso lineArray(63) <> "" Then
                        WR.Preis = ToDec(lineArray(63), 0)
                    Else
                        WR.Preis = 0
                    End If

                    WR.CosPhi = CDbl(ToDec(lineArray(64), 0))
                    ' Only the two exact values 0.999 and 0.995 are lowered to 0.99; a value such
                    ' as 0.98 stays as read.
                    If WR.CosPhi = 0.999 OrElse WR.CosPhi = 0.995 Then
                        WR.CosPhi = 0.99
                    End If

                    WR.ArtikelText = New Galnelio.Datentypen.ArtikelText(lineArray(3), String.Empty, String.Empty, String.Empty, String.Empty, String.Empty)

                    ' Field 4 holds one '#'-separated entry per MPP input. An empty first entry is
                    ' replaced by a single "1" so that index 0 always holds a number for CDec
                    ' later.
                    lineArrayMPP = lineArray(4).Split("#"c)
                    If lineArrayMPP.GetLength(0) = 0 OrElse lineArrayMPP(0) = "" Then
                        ReDim lineArrayMPP(0)
                        lineArrayMPP(0) = CStr(1)
                    End If

                    'Phasen
                    WR.AnzahlPhasen = ToInt(lineArray(5), 0)
                    If ToInt(lineArray(14), 0) > 4600 AndAlso WR.AnzahlPhasen = 0 Then
                        WR.AnzahlPhasen = 3
                    ElseIf ToInt(lineArray(14), 0) <> 0 AndAlso WR.AnzahlPhasen = 0 Then
                        WR.AnzahlPhasen = 1
                    End If
                    If ToInt(lineArray(c_AnzahlDatenbanken), 0) > 4600 AndAlso WR.AnzahlPhasen = 0 Then
                        WR.AnzahlPhasen = 3
                    ElseIf ToInt(lineArray(c_AnzahlDatenbanken), 0) <> 0 AndAlso WR.AnzahlPhasen = 0 Then
                        WR.AnzahlPhasen = 1
                    End If
                    If WR.AnzahlPhasen = 0 Then
                        fehlerhaft = True
                    End If

                    ' ToInt falls back to 1 and Math.Max lifts 0 or negative values to 1, so at
                    ' least one input is always built.
                    anzEingänge = Math.Max(1, ToInt(lineArray(6), 1))

                    If Not String.IsNullOrEmpty(lineArray(7)) Then
                        WR.Hybrid = ToBoolean(lineArray(7), False)
                    Else
                        WR.Hybrid = False
                    End If

                    'Wirkungsgrad in Prozent
                    WR.WirkungsgradMax = ToDec(lineArray(9), 0)
                    WR.WirkungsgradMaxKorrigiert = ToDec(lineArray(9), 0) / 100
                    WR.WirkungsgradEuro = ToDec(lineArray(10), WR.WirkungsgradMax) / 100
                    If WR.WirkungsgradEuro = 0 Then
                        fehlerhaft = True
                    End If

                    ' Field 11 is a '#' list. Its first entry is the start and nominal DC voltage,
                    ' and each later entry is the voltage of one MPP input.
                    lineArrayInverterOutput = lineArray(11).Split("#"c)
                    If lineArrayInverterOutput.GetLength(0) = 0 Then
                        fehlerhaft = True
                    ElseIf lineArrayInverterOutput(0) <> String.Empty Then
                        WR.SpannungStart = ToDec(lineArrayInverterOutput(0))
                    Else
                        WR.SpannungStart = 0
                    End If

                    'Leistung AC
                    WR.NennleistungAC = ToDec(lineArray(c_AnzahlDatenbanken), 0)
                    WR.MaxLeistungAC = ToDec(lineArray(14), 0)
                    If WR.NennleistungAC = 0 Then
                        WR.NennleistungAC = WR.MaxLeistungAC
                    End If
                    If WR.MaxLeistungAC = 0 Then
                        WR.MaxLeistungAC = WR.NennleistungAC
                    End If
                    If WR.MaxLeistungAC = 0 Then
                        fehlerhaft = True
                    End If
                    If WR.NennleistungAC = 0 Then
                        fehlerhaft = True
                    End If

                    'Leistung DC
                    lineArrayInverterOutputPowerUDC = ToDec(lineArray(15), 0)
                    WR.MaxLeistungDC = ToDec(lineArray(17), 0)
                    If lineArrayInverterOutputPowerUDC = 0 Then
                        lineArrayInverterOutputPowerUDC = WR.MaxLeistungDC
                    End If
                    If WR.MaxLeistungDC = 0 Then
                        WR.MaxLeistungDC = lineArrayInverterOutputPowerUDC
                    End If
                    If lineArrayInverterOutputPowerUDC = 0 AndAlso WR.Typ <> "" Then
                        fehlerhaft = True
                        Console.WriteLine("" & WR.Name)
                    End If

                    ' The flag uses the nominal DC power after fallback, so 6000 and also 0 give
                    ' True, and 8000 gives False.
                    If lineArrayInverterOutputPowerUDC <= 7000 Then
                        WR.Kleinwechselrichter = True
                    Else
                        WR.Kleinwechselrichter = False
                    End If

                    ' Field 16 gives the DC power per input. When it is zero, each tracker later
                    ' gets the nominal DC power divided by the number of inputs.
                    lineArrayInverterOutputPowerIDC = ToDec(lineArray(16), 0)
                    If WR.MaxLeistungDC = 0 AndAlso WR.Typ <> "" Then
                        fehlerhaft = True
                        Console.WriteLine("" & WR.Name)
                    End If

                    WR.MaxStromDC = ToDec(lineArray(18), 0)
                    WR.MaxStromAC = ToDec(lineArray(19), 0)
                    WR.MaxEingangsleistung = ToDec(lineArray(20), 0)
                    WR.Garantie = ToInt(lineArray(21), 0)
                    ' A warranty of zero, whether missing or unparsable, is replaced by 20.
                    If WR.Garantie = 0 Then
                        WR.Garantie = 20
                    End If

                    'Spannungen AC
                    If Not String.IsNullOrEmpty(lineArray(23)) Then
                        WR.UMaxAC = ToDec(lineArray(23), 0)
                    ElseIf WR.AnzahlPhasen >= 3 Then
                        WR.UMaxAC = 480
                    Else
                        WR.UMaxAC = 276
                    End If
                    If WR.UMaxAC = 0 Then
                        fehlerhaft = True
                    End If

                    If Not String.IsNullOrEmpty(lineArray(24)) Then
                        WR.UMinAC = ToDec(lineArray(24), 0)
                    ElseIf WR.AnzahlPhasen >= 3 Then
                        WR.UMinAC = 320
                    Else
                        WR.UMinAC = 184
                    End If
                    If WR.UMinAC = 0 Then
                        fehlerhaft = True
                    End If

                    'Spannungen DC
                    WR.UMinDC = ToDec(lineArray(25), 0)
                    If WR.UMinDC = 0 Then
                        fehlerhaft = True
                    End If

                    WR.UMaxDC = ToDec(lineArray(26), 0)
                    If WR.UMaxDC = 0 Then
                        fehlerhaft = True
                    End If

                    ' Fields 28 and 29 give the MPP range. Field 27 serves as the fallback for
                    ' either end.
                    WR.UMppMin = ToDec(lineArray(28), 0)
                    WR.UMppMax = ToDec(lineArray(29), 0)
                    If WR.UMppMin = 0 Then
                        WR.UMppMin = ToDec(lineArray(27), 0)
                    End If
                    If WR.UMppMax = 0 Then
                        WR.UMppMax = ToDec(lineArray(27), 0)
                    End If
                    If WR.UMppMin = 0 Then
                        fehlerhaft = True
                    End If
                    If WR.UMppMax = 0 Then
                        fehlerhaft = True
                    End If

                    WR.Anschluss = Galnelio.Typ.Anschluss.UNBEKANNT
                    WR.Gewicht = ToDec(lineArray(31), 0)
                    ' A missing maximum temperature or installation height becomes 999, which
                    ' keeps these limits from restricting anything. A missing outdoor flag becomes
                    ' True.
                    WR.TemperaturMax = ToDec(lineArray(32), 999D)
                    WR.TemperaturMin = ToDec(lineArray(33), 0)
                    WR.Aufstellhoehe = ToDec(lineArray(34), 999D)
                    WR.Aussenaufstellung = ToBoolean(lineArray(35), True)

                    'Technologie
                    If String.IsNullOrEmpty(lineArray(37)) Then
                        WR.WRTechnologie = Galnelio.Typ.WechselrichterTechnologie.UNBEKANNT
                    ElseIf lineArray(37) = "" Then
                        WR.WRTechnologie = Galnelio.Typ.WechselrichterTechnologie.TRAFOLOS
                    ElseIf lineArray(37) = "" Then
                        WR.WRTechnologie = Galnelio.Typ.WechselrichterTechnologie.TRAFO
                    Else
                        WR.WRTechnologie = Galnelio.Typ.WechselrichterTechnologie.UNBEKANNT
                    End If

                    'MPP-Tracker
                    If anzEingänge = 0 OrElse fehlerhaft Then
                        fehlerhaft = True
                    Else
                        ' The nominal DC voltage is taken from the first entry of field 11 here,
                        ' and field 69 may overwrite it further down.
                        WR.SpannungNenn = ToDec(lineArrayInverterOutput(0))
                        If ToDec(lineArrayInverterOutput(0)) = 0 Then
                            fehlerhaft = True
                        End If

                        WR.NennleistungDC = lineArrayInverterOutputPowerUDC

                        WR.ListMPPTracker = New List(Of Galnelio.[Interface].Elektrik.IMPPTracker)

                        ' Input i uses MPP entry i and voltage entry i+1 when field 4 lists more
                        ' than one entry and both lists are long enough. Otherwise it reuses the
                        ' first entries. For example, field 4 "2#1", field 11 "600#580#560" and
                        ' two inputs give trackers built from (2, 580) and (1, 560). With field 16
                        ' empty and 10000 nominal DC power, each tracker gets 5000.
                        For zeileIndex = 0 To anzEingänge - 1

                            If lineArrayMPP.GetLength(0) > 1 AndAlso lineArrayMPP.Length > zeileIndex AndAlso lineArrayInverterOutput.Length > zeileIndex + 1 Then
                                If ToDec(lineArrayInverterOutput(zeileIndex + 1)) = 0 Then
                                    fehlerhaft = True
                                End If
                                ' CDec on an entry that is not numeric throws. That ends the whole
                                ' import after Finally closes the reader, and nothing is saved.
                                WR.ListMPPTracker.Add(New Galnelio.Datentypen.MPPTracker(CDec(lineArrayMPP(zeileIndex)), ToDec(lineArrayInverterOutput(zeileIndex + 1)), CDec(IIf(lineArrayInverterOutputPowerIDC = 0, lineArrayInverterOutputPowerUDC / anzEingänge, lineArrayInverterOutputPowerIDC)), ToDec(lineArrayInverterOutput(zeileIndex + 1)), 0, 0, 0, 0, Nothing))
                            Else
                                If ToDec(lineArrayInverterOutput(0)) = 0 Then
                                    fehlerhaft = True
                                End If
                                WR.ListMPPTracker.Add(New Galnelio.Datentypen.MPPTracker(CDec(lineArrayMPP(0)), ToDec(lineArrayInverterOutput(0)), CDec(IIf(lineArrayInverterOutputPowerIDC = 0, lineArrayInverterOutputPowerUDC / anzEingänge, lineArrayInverterOutputPowerIDC)), ToDec(lineArrayInverterOutput(0)), 0, 0, 0, 0, Nothing))
                            End If

                            If WR.Typ = "" Then
                                ' Fields 79 to 81 hold one '#' entry per input, and fields 80 and
                                ' 81 also split each entry into min|max with '|'. For example,
                                ' field 80 "200|800#250|750" gives tracker 1 a full-load range of
                                ' 250 to 750. A missing field gives -1, while a missing part gives
                                ' 0 via TeilOderLeer and ToDec.
                                If lineArray(79) <> "" AndAlso lineArray(79) <> String.Empty Then
                                    WR.ListMPPTracker(zeileIndex).MaxKurzschlussstrom = ToDec(TeilOderLeer(lineArray(79), "#"c, zeileIndex), 0)
                                End If

                                If lineArray(80) <> "" AndAlso lineArray(80) <> String.Empty Then
                                    WR.ListMPPTracker(zeileIndex).UMppMinVolllast = ToDec(TeilOderLeer(TeilOderLeer(lineArray(80), "#"c, zeileIndex), "|"c, 0), 0)
                                Else
                                    WR.ListMPPTracker(zeileIndex).UMppMinVolllast = -1
                                End If

                                If lineArray(80) <> "" AndAlso lineArray(80) <> String.Empty Then
                                    WR.ListMPPTracker(zeileIndex).UMppMaxVolllast = ToDec(TeilOderLeer(TeilOderLeer(lineArray(80), "#"c, zeileIndex), "|"c, 1), 0)
                                Else
                                    WR.ListMPPTracker(zeileIndex).UMppMaxVolllast = -1
                                End If

                                If lineArray(81) <> "" AndAlso lineArray(81) <> String.Empty Then
                                    WR.ListMPPTracker(zeileIndex).UMppMinTeillast = ToDec(TeilOderLeer(TeilOderLeer(lineArray(81), "#"c, zeileIndex), "|"c, 0), 0)
                                Else
                                    WR.ListMPPTracker(zeileIndex).UMppMinTeillast = -1
                                End If

                                If lineArray(81) <> "" AndAlso lineArray(81) <> String.Empty Then
                                    WR.ListMPPTracker(zeileIndex).UMppMaxTeillast = ToDec(TeilOderLeer(TeilOderLeer(lineArray(81), "#"c, zeileIndex), "|"c, 1), 0)
                                Else
                                    WR.ListMPPTracker(zeileIndex).UMppMaxTeillast = -1
                                End If
                            End If

                        Next
                    End If

                    'Wirkungsgradkurven
                    If Not String.IsNullOrEmpty(lineArray(38)) AndAlso Not String.IsNullOrEmpty(lineArray(39)) AndAlso Not String.IsNullOrEmpty(lineArray(40)) AndAlso Not String.IsNullOrEmpty(lineArray(41)) AndAlso Not String.IsNullOrEmpty(lineArray(42)) AndAlso Not String.IsNullOrEmpty(lineArray(43)) AndAlso Not String.IsNullOrEmpty(lineArray(44)) Then
                        WR.Wirkungsgradkurve = New Galnelio.Datentypen.WechselrichterWirkungsgradkurve(ToDec(lineArray(38)), CSng(ToDec(lineArray(39))), CSng(ToDec(lineArray(40))), CSng(ToDec(lineArray(41))), CSng(ToDec(lineArray(42))), CSng(ToDec(lineArray(43))), CSng(ToDec(lineArray(44))))
                    End If

                    If Not String.IsNullOrEmpty(lineArray(45)) AndAlso Not String.IsNullOrEmpty(lineArray(46)) AndAlso Not String.IsNullOrEmpty(lineArray(47)) AndAlso Not String.IsNullOrEmpty(lineArray(48)) AndAlso Not String.IsNullOrEmpty(lineArray(49)) AndAlso Not String.IsNullOrEmpty(lineArray(50)) AndAlso Not String.IsNullOrEmpty(lineArray(51)) Then
                        WR.Wirkungsgradkurve = New Galnelio.Datentypen.WechselrichterWirkungsgradkurve(ToDec(lineArray(45)), CSng(ToDec(lineArray(46))), CSng(ToDec(lineArray(47))), CSng(ToDec(lineArray(48))), CSng(ToDec(lineArray(49))), CSng(ToDec(lineArray(50))), CSng(ToDec(lineArray(51))))
                    End If

                    If Not String.IsNullOrEmpty(lineArray(52)) AndAlso Not String.IsNullOrEmpty(lineArray(53)) AndAlso Not String.IsNullOrEmpty(lineArray(54)) AndAlso Not String.IsNullOrEmpty(lineArray(55)) AndAlso Not String.IsNullOrEmpty(lineArray(56)) AndAlso Not String.IsNullOrEmpty(lineArray(57)) AndAlso Not String.IsNullOrEmpty(lineArray(58)) Then
                        WR.Wirkungsgradkurve = New Galnelio.Datentypen.WechselrichterWirkungsgradkurve(ToDec(lineArray(52)), CSng(ToDec(lineArray(53))), CSng(ToDec(lineArray(54))), CSng(ToDec(lineArray(55))), CSng(ToDec(lineArray(56))), CSng(ToDec(lineArray(57))), CSng(ToDec(lineArray(58))))
                    End If

                    If WR.Typ = "" Then
                        If lineArray(69) <> "" AndAlso lineArray(69) <> String.Empty Then
                            WR.SpannungNenn = ToDec(lineArray(69), 0)
                        End If

                        If lineArray(70) <> "" AndAlso lineArray(70) <> String.Empty Then
                            WR.Eigenverbrauch = ToDec(lineArray(70), 0)
                        End If

                        If lineArray(75) <> "" AndAlso lineArray(75) <> String.Empty Then
                            WR.Nachtverbrauch = ToDec(lineArray(75), 0)
                        End If

                        If lineArray(76) <> "" AndAlso lineArray(76) <> String.Empty Then
                            WR.AnzahlStringeingaenge = ToInt(lineArray(76), 0)
                        End If

                        ' Field 82 has the form a|b#c|d. The part before '#' gives the inductive
                        ' min and max, and the part after it gives the capacitive min and max. An
                        ' empty field gives -1 for all four.
                        If lineArray(82) <> "" AndAlso lineArray(82) <> String.Empty Then
                            WR.LeistungsfaktorInduktivMin = CDbl(ToDec(lineArray(82).Trim.Split("#"c)(0).Split("|"c)(0), 0))
                        Else
                            WR.LeistungsfaktorInduktivMin = -1
                        End If

                        If lineArray(82) <> "" AndAlso lineArray(82) <> String.Empty Then
                            WR.LeistungsfaktorInduktivMax = CDbl(ToDec(lineArray(82).Trim.Split("#"c)(0).Split("|"c)(1), 0))
                        Else
                            WR.LeistungsfaktorInduktivMax = -1
                        End If

                        If lineArray(82) <> "" AndAlso lineArray(82) <> String.Empty Then
                            WR.LeistungsfaktorKapazitivMin = CDbl(ToDec(lineArray(82).Trim.Split("#"c)(1).Split("|"c)(0), 0))
                        Else
                            WR.LeistungsfaktorKapazitivMin = -1
                        End If

                        If lineArray(82) <> "" AndAlso lineArray(82) <> String.Empty Then
                            WR.LeistungsfaktorKapazitivMax = CDbl(ToDec(lineArray(82).Trim.Split("#"c)(1).Split("|"c)(1), 0))
                        Else
                            WR.LeistungsfaktorKapazitivMax = -1
                        End If
                    End If

                    'Speicher
                    If lineArray.Count() >= 84 AndAlso Not String.IsNullOrEmpty(lineArray(83)) Then
                        speicherArray = lineArray(83).Split("#"c)
                        WR.KombinierbarePvSpeicher = New List(Of String)
                        For Each speicher In speicherArray
                            If Not WR.KombinierbarePvSpeicher.Contains(speicher) Then
                                WR.KombinierbarePvSpeicher.Add(speicher)
                            End If
                        Next
                    End If

                    If lineArray.Count() >= 85 AndAlso Not String.IsNullOrEmpty(lineArray(84)) Then
                        WR.Notstromfaehig = ToBoolean(lineArray(84), False)
                    Else
                        WR.Notstromfaehig = False
                    End If

                    If lineArray.Count() >= 86 AndAlso Not String.IsNullOrEmpty(lineArray(85)) Then
                        WR.SpeicherIntegriert = ToBoolean(lineArray(85), False)
                    Else
                        WR.SpeicherIntegriert = False
                    End If

                    If lineArray.Count() >= 87 AndAlso Not String.IsNullOrEmpty(lineArray(86)) Then
                        WR.Speicherleistung = ParseDec(lineArray(86), 0)
                    Else
                        WR.Speicherleistung = 0
                    End If

                    'Plausibilität der Leistungen
                    If WR.NennleistungAC > 0 AndAlso WR.MaxEingangsleistung > 0 AndAlso CDbl(WR.MaxEingangsleistung) > CDbl(WR.NennleistungAC) * 3 Then
                        fehlerhaft = True
                    End If
                    If WR.MaxLeistungAC > 0 AndAlso WR.MaxEingangsleistung > 0 AndAlso CDbl(WR.MaxEingangsleistung) > CDbl(WR.MaxLeistungAC) * 3 Then
                        fehlerhaft = True
                    End If
                    If WR.NennleistungAC > 0 AndAlso WR.MaxLeistungDC > 0 AndAlso CDbl(WR.MaxLeistungDC) > CDbl(WR.NennleistungAC) * 3 Then
                        fehlerhaft = True
                    End If
                    If WR.MaxLeistungAC > 0 AndAlso WR.MaxLeistungDC > 0 AndAlso CDbl(WR.MaxLeistungDC) > CDbl(WR.MaxLeistungAC) * 3 Then
                        fehlerhaft = True
                    End If

                    'Plausibilität der Spannungen
                    If WR.UMaxDC < WR.UMppMin OrElse WR.UMaxDC < WR.UMppMax OrElse WR.UMaxDC < WR.SpannungNenn Then
                        Console.WriteLine(WR.Name & "" & WR.Artikelnummer & "" & WR.UMaxDC & "" & WR.UMppMin & "" & WR.UMppMax & "" & WR.SpannungNenn)
                        fehlerhaft = True
                    End If

                    ' Rejected rows are only written to the console by their description. Only
                    ' rows without any flag reach the list.
                    If fehlerhaft Then
                        Console.WriteLine(WR.Beschreibung)
                    Else
                        listWR.Add(WR)
                    End If
                End If

                line = stream.ReadLine
            Loop
            Finally
                ' Finally closes the reader even when a conversion throws inside the loop.
                stream.Close()
            End Try

            ' The message shows the accepted count next to the number of non-empty data lines.
            ModMsgBox.MsgBox("" & listWR.Count & "" & anzZeilen & "", MsgBoxStyle.Information, "", 0UI, 0US, 0)

            ' The list is saved even when empty, as XML and in binary form, first to
            ' AnalyseObjectPfad and then to a path built from the folder of the chosen file.
            Galnelio.Helper.XML.Serialize(AnalyseObjectPfad, listWR, Galnelio.Helper.XML.enumSerialisationType.XML, False)
            Galnelio.Helper.XML.Serialize(AnalyseObjectPfad, listWR, Galnelio.Helper.XML.enumSerialisationType.Binary, False)

            ' FileInfo is used only to get the folder of the chosen file for the second pair of
            ' outputs.
            fi = New IO.FileInfo(ogd.FileName)

            Galnelio.Helper.XML.Serialize(fi.Directory.FullName & "", listWR, Galnelio.Helper.XML.enumSerialisationType.XML, False)
            Galnelio.Helper.XML.Serialize(fi.Directory.FullName & "", listWR, Galnelio.Helper.XML.enumSerialisationType.Binary, False)
        End If

    End Sub

    ''' <summary>
    ''' Splits text at trenner and returns the part at index, or an empty string when there are
    ''' fewer parts. For example, "200|800" with index 2 gives an empty string, which ToDec then
    ''' turns into its default.
    ''' </summary>
    Private Function TeilOderLeer(text As String, trenner As Char, index As Integer) As String
        Dim teile() As String = text.Split(trenner)
        ' Callers pass the loop index or 0 and 1, so only the upper bound needs checking.
        If index < teile.Length Then
            Return teile(index)
        End If
        Return String.Empty
    End Function

#End Region

End Module
