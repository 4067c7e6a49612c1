' Exports every inverter returned by getWechselrichterDatabase into a semicolon-separated CSV
' file, one header line followed by one row per inverter. Each row is built field by field in a
' single string: first the scalar properties, then per-MPP-tracker string counts and currents,
' then up to three efficiency curves sampled at fixed points. Unset or unavailable fields are
' written as empty fields so that later values keep their position. Outside the Debug
' configuration all compiler warnings for this file are suppressed, and they are switched back on
' after the module.
#If config <> "Debug" Then
#Disable Warning
#End If
Imports PVscout.Artikel

Partial Public Module ModPVscout

    ''' <summary>
    ''' Builds each row in the local string s, writes it, and closes the writer only after the last
    ''' row.
    ''' </summary>
    Private Sub exportWechselrichter_XML_TO_CSV()
        ' Passing False overwrites any existing file instead of appending, and the relative name
        ' resolves against the current working directory; text is written in Encoding.Default.
        Dim sw As System.IO.StreamWriter = New System.IO.StreamWriter("wechselrichter.csv", False, System.Text.Encoding.Default)

        ' The header is written once as a fixed text, while each data row is assembled separately
        ' below.
        sw.WriteLine("ID;HERSTELLER;TYP;NENNAUSGANGSLEISTUNG;NENNEINGANGSSPANNUNG;EINGANGSSPANNUNG_MIN;EINGANGSSPANNUNG_MAX;EINGANGSSPANNUNG_SOLLMIN;MAXLADESTROM_AKKU;VERPOLSCHUTZ;MAXIMALER_GESAMTSTROM;NOMINALER_AUSGANGSSTROM;AUSGANGSSPANNUNG_NOMINAL;FREQUENZ;CO_SIN_PHI_NOMINAL;EINSPEISEPHASE;BETRIEBSTEMPERATUR;WIDERSTAND_AC;WIDERSTAND_DC1;WIDERSTAND_DC2;WIDERSTAND_MPP1;WIDERSTAND_MPP2;WIDERSTAND_MPP3;WIDERSTAND_MPP4;WIDERSTAND_MPP5;WIDERSTAND_MPP6;WIDERSTAND_MPP7;WIDERSTAND_MPP8;NACHLAUFZEIT;GEWICHT_MIT_VERPACKUNG;GEWICHT_OHNE_VERPACKUNG;BAUFORM;SONDER;LEISTUNG_PER_EURO;EINSPEISERICHTUNG;HERKUNFT;HERKUNFT_STUFE;BEGINN;ENDE;TEST_MPP_RANGE1;TEST_MPP_RANGE2;TEST_TEMPERATUR;TEST_STRAHLUNG;EINGANGSKONFIGURATION_NOTE;WICHTIG_NOTE;BILD;BILDHINTERGRUND;BILDSEITE1;BILDSEITE2;" &
                     "WIRKUNGSGRADKURVE_NOTE;WIRKUNGSGRADKURVE_KORREKTURNOTE;GARANTIE1;GARANTIE_STR1;GARANTIE2;GARANTIE_STR2;GARANTIE3;GARANTIE_STR3;GARANTIE4;GARANTIE_STR4;" &
                     "WIRKUNGSGRADKURVE_NUM;WIRKUNGSGRADKURVE_1_LEISTUNG;WIRKUNGSGRADKURVE_1_EFFIZIENZ;WIRKUNGSGRADKURVE_2_LEISTUNG;WIRKUNGSGRADKURVE_2_EFFIZIENZ;WIRKUNGSGRADKURVE_3_LEISTUNG;WIRKUNGSGRADKURVE_3_EFFIZIENZ;WIRKUNGSGRADKURVE_4_LEISTUNG;WIRKUNGSGRADKURVE_4_EFFIZIENZ;WIRKUNGSGRADKURVE_5_LEISTUNG;WIRKUNGSGRADKURVE_5_EFFIZIENZ;WIRKUNGSGRADKURVE_6_LEISTUNG;WIRKUNGSGRADKURVE_6_EFFIZIENZ;WIRKUNGSGRADKURVE_7_LEISTUNG;WIRKUNGSGRADKURVE_7_EFFIZIENZ;" &
                     "MPP_RANGE_1_MIN;MPP_RANGE_1_MAX;MPP_RANGE_2_MIN;MPP_RANGE_2_MAX;MPP_RANGE_3_MIN;MPP_RANGE_3_MAX;MPP_RANGE_4_MIN;MPP_RANGE_4_MAX;MPP_RANGE_5_MIN;MPP_RANGE_5_MAX;MPP_RANGE_6_MIN;MPP_RANGE_6_MAX;MPP_RANGE_7_MIN;MPP_RANGE_7_MAX;MPP_RANGE_8_MIN;MPP_RANGE_8_MAX;" &
                     "MPP_FIXED_1_MIN;MPP_FIXED_1_MAX;MPP_FIXED_2_MIN;MPP_FIXED_2_MAX;MPP_FIXED_3_MIN;MPP_FIXED_3_MAX;MPP_FIXED_4_MIN;MPP_FIXED_4_MAX;MPP_FIXED_5_MIN;MPP_FIXED_5_MAX;MPP_FIXED_6_MIN;MPP_FIXED_6_MAX;MPP_FIXED_7_MIN;MPP_FIXED_7_MAX;MPP_FIXED_8_MIN;MPP_FIXED_8_MAX;" &
                     "EINGANG_NUM;DC1_MIN;DC1_MAX;DC1_ABSOLUTEMAX;DC1_STROM;DC2_MIN;DC2_MAX;DC2_ABSOLUTEMAX;DC2_NOMINAL_STROM;")

        Dim s As String = ""
        ' Every inverter in this list yields exactly one data row, and an empty list produces a
        ' file containing only the header.
        Dim wrs As List(Of Wechselrichter) = getWechselrichterDatabase()

        For Each wr As Wechselrichter In wrs
            s = ""
            ' Each row starts with an empty first field.
            s &= ";"
            s &= wr.Name & ";"
            s &= wr.Typ & ";"
            s &= wr.Bezeichnung & ";"

            ' With trackers present, one string-count field is written per input phase, so the
            ' number of fields in the row grows with Eingangsphasen.
            If wr.ListMPPTracker IsNot Nothing AndAlso wr.ListMPPTracker.Count > 0 Then
                For iMPPT As Integer = 0 To wr.Eingangsphasen - 1
                    s &= wr.AnzahlStrings(iMPPT) & ";"
                Next

                s = s.Substring(0, s.Length - 1)
            Else
                ' Without a tracker list only the first string count is written, and no separator
                ' is added here.
                s &= wr.AnzahlStrings(0)
            End If

            s &= ";"
            s &= wr.Einspeisephasen & ";"
            s &= wr.Eingangsphasen & ";"
            s &= wr.Verpolschutz & ";"
            s &= ";"
            s &= wr.IacGes & ";"
            s &= wr.Iac & ";"

            s &= wr.IdcMax & ";"
            For iMPPT As Integer = 0 To wr.Eingangsphasen - 1
                s &= wr.ListMPPTracker(iMPPT).IdcMax_A & ";"
            Next
            s = s.Substring(0, s.Length - 1)

            s &= ";"
            s &= wr.Trafo & ";"
            s &= wr.fNenn & ";"
            s &= wr.cosPhiNenn & ";"
            s &= wr.PnomAC(0D) & ";"
            s &= ";"
            s &= wr.Temp & ";"
            s &= wr.RAC & ";"
            s &= wr.Rdc & ";"
            s &= wr.Ruhestrom & ";"
            s &= wr.Netzform & ";"
            s &= ";"
            s &= ";"
            s &= wr.Gewicht1 & ";"
            s &= wr.Gewicht2 & ";"
            s &= wr.WattproEuro & ";"
            s &= wr.TestTemp & ";"
            s &= wr.TestPin & ";"
            s &= wr.ImaxBat & ";"
            s &= wr.HerkunftStufe & ";"
            s &= wr.UdcMin & ";"
            s &= wr.UdcMax & ";"
            s &= wr.UdcMax & ";"
            s &= wr.UdcNom & ";"
            s &= wr.UdcStart & ";"
            s &= wr.Sondermodell & ";"
            s &= ";"
            s &= wr.Beginn & ";"
            s &= ";"

            ' Each of up to three curves fills seven fields: its voltage followed by the
            ' efficiency returned for 5, 10, 20, 30, 50 and 100; values are converted to text by
            ' the & operator.
            If wr.ListWirkungsgradkurve IsNot Nothing AndAlso wr.ListWirkungsgradkurve.Count > 0 Then
                s &= wr.ListWirkungsgradkurve(0).Spannung & ";"
                s &= wr.ListWirkungsgradkurve(0).getWirkungsgrad(5D) & ";"
                s &= wr.ListWirkungsgradkurve(0).getWirkungsgrad(10D) & ";"
                s &= wr.ListWirkungsgradkurve(0).getWirkungsgrad(20D) & ";"
                s &= wr.ListWirkungsgradkurve(0).getWirkungsgrad(30D) & ";"
                s &= wr.ListWirkungsgradkurve(0).getWirkungsgrad(50D) & ";"
                s &= wr.ListWirkungsgradkurve(0).getWirkungsgrad(100D) & ";"
            Else
                ' When a curve is missing, seven empty fields take its place so that the next
                ' curve and the trailing fields stay in the same columns.
                s &= ";"
                s &= ";"
                s &= ";"
                s &= ";"
                s &= ";"
                s &= ";"
                s &= ";"
            End If

            ' The second curve is handled like the first, and it is written only when the list
            ' holds at least two entries.
            If wr.ListWirkungsgradkurve IsNot Nothing AndAlso wr.ListWirkungsgradkurve.Count > 1 Then
                s &= wr.ListWirkungsgradkurve(1).Spannung & ";"
                s &= wr.ListWirkungsgradkurve(1).getWirkungsgrad(5D) & ";"
                s &= wr.ListWirkungsgradkurve(1).getWirkungsgrad(10D) & ";"
                s &= wr.ListWirkungsgradkurve(1).getWirkungsgrad(20D) & ";"
                s &= wr.ListWirkungsgradkurve(1).getWirkungsgrad(30D) & ";"
                s &= wr.ListWirkungsgradkurve(1).getWirkungsgrad(50D) & ";"
                s &= wr.ListWirkungsgradkurve(1).getWirkungsgrad(100D) & ";"
            Else
                s &= ";"
                s &= ";"
                s &= ";"
                s &= ";"
                s &= ";"
                s &= ";"
                s &= ";"
            End If

            ' The third curve follows the same pattern; any curves beyond the third are not
            ' exported.
            If wr.ListWirkungsgradkurve IsNot Nothing AndAlso wr.ListWirkungsgradkurve.Count > 2 Then
                s &= wr.ListWirkungsgradkurve(2).Spannung & ";"
                s &= wr.ListWirkungsgradkurve(2).getWirkungsgrad(5D) & ";"
                s &= wr.ListWirkungsgradkurve(2).getWirkungsgrad(10D) & ";"
                s &= wr.ListWirkungsgradkurve(2).getWirkungsgrad(20D) & ";"
                s &= wr.ListWirkungsgradkurve(2).getWirkungsgrad(30D) & ";"
                s &= wr.ListWirkungsgradkurve(2).getWirkungsgrad(50D) & ";"
                s &= wr.ListWirkungsgradkurve(2).getWirkungsgrad(100D) & ";"
            Else
                s &= ";"
                s &= ";"
                s &= ";"
                s &= ";"
                s &= ";"
                s &= ";"
                s &= ";"
            End If

            s &= ";"
            s &= wr.EingangskonfigurationNote & ";"
            s &= wr.WichtigNote & ";"
            s &= ";"
            s &= ";"
            s &= wr.Ende & ";"

            ' WriteLine appends the line terminator, so s itself never ends with a newline.
            sw.WriteLine(s)
        Next

        ' Closing flushes the buffered rows to the file; rows not yet flushed stay in the buffer
        ' until this call.
        sw.Close()

    End Sub

End Module
#If config <> "Debug" Then
#Enable Warning
#End If
