' Prints an inverter information block for one wiring configuration and returns the print area
' that remains below it. After a subheadline, each row is printed by doPrintKeyValueUnit, which
' returns the shrunken area that the next call consumes, so rows appear in call order. Rated power
' adjusted by the project's feed-in rule and the reactive power factor are printed only when the
' global project in Global.ModPVscout.g_projekt enables them. A final loop prints one row for
' every string slot of the wiring, occupied or not.
Namespace Galnelio.PVscout
Partial Public Class PrintRangeAuslegung
    Inherits Galnelio.PVscout.PrintRange


#Region "Drucken von Tabellen einer Verschaltung"
#Region "WRInformationen"


    Private Function druckeVerschaltungWechselrichterInformation(ByVal p_printingArea As Drawing.RectangleF, ByVal p_verschaltung As Galnelio.Auslegung.Verschaltung, ByVal p_half As Boolean, ByVal p_right As Boolean) As Drawing.RectangleF

        Dim _breite As Single = p_printingArea.Width
        ' Labels take half the area width, e.g. a width of 400 gives label columns of 200.
        Dim Labelwidth As Single = _breite / 2

        Dim _ueberschriftHoehe As Single = Me.PrintEngine.doPrintHeadlineSub(True, p_printingArea, Me.PrintEngine.getText("strWechselrichterInformation"))
        ' Shifting the area down by the headline height keeps the first row from overlapping the
        ' headline.
        p_printingArea = Me.transformRectangleF(p_printingArea, 0, _ueberschriftHoehe)

        Dim _Wechselrichter As Galnelio.[Interface].Elektrik.IWechselrichter = p_verschaltung.Wechselrichter

        p_printingArea = doPrintKeyValueUnit(p_printingArea, Me.PrintEngine.getText(""), p_verschaltung.Wechselrichter.Bezeichnung, Labelwidth, "", 0)

        ' NennleistungDC is divided by 1000 before formatting, so 5000 becomes 5 in the printed
        ' value.
        p_printingArea = doPrintKeyValueUnit(p_printingArea, Me.PrintEngine.getText(""), Galnelio.Helper.Format.Format2Dezimal(CDbl(p_verschaltung.Wechselrichter.NennleistungDC / 1000D)) & " " & Me.PrintEngine.getText(""), Labelwidth, "", 0)

        ' Each branch checks for Nothing before comparing the rule. The seventy percent rule
        ' passes 0.7 and the sixty percent rule passes 0.6 to DieOptimierteNennleistung. Any other
        ' rule, or none at all, prints no row here.
        If Global.ModPVscout.g_projekt.Einspeisemanagement IsNot Nothing AndAlso Global.ModPVscout.g_projekt.Einspeisemanagement.Einspeiseregelung IsNot Nothing AndAlso Global.ModPVscout.g_projekt.Einspeisemanagement.Einspeiseregelung = Galnelio.Typ.Einspeiseregelung.SIEBZIG_PROZENT_REGEL Then

            p_printingArea = doPrintKeyValueUnit(p_printingArea, Me.PrintEngine.getText("strNennleistung"), Galnelio.Helper.Format.Format2Dezimal(CDbl(p_verschaltung.DieOptimierteNennleistung(0.7))) & " " & Me.PrintEngine.getText("strUEinheitKWp"), Labelwidth, "", 0)

        ElseIf Global.ModPVscout.g_projekt.Einspeisemanagement IsNot Nothing AndAlso Global.ModPVscout.g_projekt.Einspeisemanagement.Einspeiseregelung IsNot Nothing AndAlso Global.ModPVscout.g_projekt.Einspeisemanagement.Einspeiseregelung = Galnelio.Typ.Einspeiseregelung.SECHSZIG_PROZENT_REGEL Then

            p_printingArea = doPrintKeyValueUnit(p_printingArea, Me.PrintEngine.getText("strNennleistung"), Galnelio.Helper.Format.Format2Dezimal(CDbl(p_verschaltung.DieOptimierteNennleistung(0.6))) & " " & Me.PrintEngine.getText("strUEinheitKWp"), Labelwidth, "", 0)

        End If

        p_printingArea = doPrintKeyValueUnit(p_printingArea, Me.PrintEngine.getText(""), Galnelio.Helper.Format.Format2Dezimal(CDbl(_Wechselrichter.NennleistungAC / 1000D)) & " " & Me.PrintEngine.getText("strUEinheitkWp"), Labelwidth, "", 0)

        ' EtaEuro_Absolute is scaled by 100, so 0.97 prints as 97.
        p_printingArea = doPrintKeyValueUnit(p_printingArea, Me.PrintEngine.getText(""), Galnelio.Helper.Format.Format2Dezimal(CDbl(_Wechselrichter.EtaEuro_Absolute * 100D)) & " " & Me.PrintEngine.getText("strUEinheitKWp"), Labelwidth, "", 0)

        p_printingArea = doPrintKeyValueUnit(p_printingArea, Me.PrintEngine.getText(""), "" & CStr(_Wechselrichter.AnzahlMPPTracker), Labelwidth, "", 0)

        ' CType requires the inverter to be a Global.PVscout.Artikel.Wechselrichter, because the
        ' interface does not expose MaxDCSpannung; any other implementation throws
        ' InvalidCastException here.
        p_printingArea = doPrintKeyValueUnit(p_printingArea, Me.PrintEngine.getText(""), Galnelio.Helper.Format.Format2Dezimal(CDbl(CType(p_verschaltung.Wechselrichter, Global.PVscout.Artikel.Wechselrichter).MaxDCSpannung)), Labelwidth, "", 0)

        If Global.ModPVscout.g_projekt.istBlindleistungAktiv Then
            p_printingArea = doPrintKeyValueUnit(p_printingArea, Me.PrintEngine.getText(""), Galnelio.Helper.Format.Format2Dezimal(CDbl(Global.ModPVscout.g_projekt.get_Blindleistungs_Faktor())), Labelwidth, "", 0)
        End If

        _Wechselrichter = Nothing

        ' This is the last index of the first dimension. An empty StrangArray gives -1, so the
        ' loop runs zero times.
        Dim _letzterVerschaltungsStrangID As Integer = p_verschaltung.Verkabelung.StrangArray.GetLength(0) - 1
        For _verschaltungsStrangCountWR As Integer = 0 To _letzterVerschaltungsStrangID

            ' The printed MPPT number is 1-based and stays 0 when the slot has no Strang object.
            Dim _mpptNummer As Integer = 0
            If p_verschaltung.Verkabelung.getStrang(_verschaltungsStrangCountWR) IsNot Nothing Then
                _mpptNummer = p_verschaltung.Verkabelung.getStrang(_verschaltungsStrangCountWR).MpptIndex + 1
            End If

            ' Occupied slots print the string description with module and input details. Free
            ' slots still print a labelled row, so every slot shows up in the table.
            If p_verschaltung.Verkabelung.istStrangBelegt(_verschaltungsStrangCountWR) Then

                Dim MVtext As String
                Dim _printText(4) As String
                _printText(0) = ""
                _printText(1) = p_verschaltung.getStrangInfo(_verschaltungsStrangCountWR).Modul.Artikel.getBezeichnung(False)
                _printText(2) = ""
                _printText(3) = p_verschaltung.Verkabelung.getStrang(_verschaltungsStrangCountWR).Eingang.Name
                _printText(4) = ""
                ' The module description and input name are joined with the empty separator parts
                ' into one suffix.
                MVtext = String.Concat(_printText)

                ' The label receives the 1-based slot number and MPPT number. For example, slot
                ' index 2 on MpptIndex 0 gives 3 and 1.
                p_printingArea = doPrintKeyValueUnit(p_printingArea, String.Format(Me.PrintEngine.getText("strWR"), _verschaltungsStrangCountWR + 1, _mpptNummer), p_verschaltung.Verkabelung.getStrang(_verschaltungsStrangCountWR).Bezeichnung & MVtext, Labelwidth, "", 0)

            Else

                p_printingArea = doPrintKeyValueUnit(p_printingArea, String.Format(Me.PrintEngine.getText("strWR"), _verschaltungsStrangCountWR + 1, _mpptNummer), Me.PrintEngine.getText(""), Labelwidth, "", 0)

            End If
        Next

        ' The caller continues printing from this rectangle, which starts below the last string
        ' row.
        Return p_printingArea
    End Function


#End Region
#End Region

End Class
End Namespace
