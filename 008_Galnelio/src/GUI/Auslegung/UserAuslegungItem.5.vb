' Builds the multi-line tooltip texts for PV modules, the inverter and the DC disconnector of this
' layout item. Each function formats values, switching from W to kW above 1000, and takes its
' labels from Sprache.getText. The pieces are joined into one string. The module and inverter
' texts also read the control's shared wiring state m_Verschaltung (DC optimizer, string length,
' MPP tracker use), and the inverter text reads m_Speicher, so these must be set before the
' tooltips are built.
Imports Galnelio.Typ
Imports Galnelio.WetterdatenSynthese
Imports Galnelio.Auslegung
Imports System.Math
Imports Galnelio.Artikel
Imports System.IO.File
Imports Galnelio.Wirtschaftlichkeit
Imports PVscout.Artikel
Imports PVscout.Sprache
Imports Galnelio.Interface.Auslegung
Imports Galnelio.Interface.Artikel
Imports Galnelio.Berechnung

Namespace GUI.Auslegung
Partial Public Class UserAuslegungItem
    Inherits UserControl

#Region "Sub Draw Tipps"

    ''' <summary>
    ''' Appends one block per module and returns an empty string for an empty list. A roof name goes
    ''' first only when several roofs are active and the name list reaches index i, so a shorter
    ''' name list just leaves the later blocks unnamed. A blank line separates blocks, with none
    ''' after the last block.
    ''' </summary>
    Protected Function getPVToolTippText(ByVal p_PVModul As List(Of Galnelio.Artikel.PVModul), ByVal p_ListeDachNamen As List(Of String)) As String
        Dim txt As String = String.Empty

        For i As Integer = 0 To p_PVModul.Count - 1

            Dim einheit As String = "Wp"
            Dim leistung As Decimal = 0
            Dim leistungAngezeigt As Decimal = 0

            ' Only values strictly above 1000 switch to kWp with two decimals. For example, 1250 W
            ' becomes 1.25 kWp, while exactly 1000 W stays "1000Wp".
            If p_PVModul(i).Pmpp_W > 1000 Then
                leistung = p_PVModul(i).Pmpp_W / 1000
                leistungAngezeigt = leistung.ToString("0.00")
                einheit = "kWp"
            Else
                leistung = p_PVModul(i).Pmpp_W
                leistungAngezeigt = leistung.ToString("0")
            End If

            ' Matches a roof name to a module by position, so both lists must be in the same
            ' order.
            If (MehrereDaecherAktiv()) AndAlso (p_ListeDachNamen.Count > i) Then
                txt &= p_ListeDachNamen(i) & vbNewLine
            End If

            Dim DCOptimiererText As String = String.Empty

            ' The optimizer line comes from m_Verschaltung and not from the module, so every
            ' module block repeats the same text. The count prefix appears only when the count is
            ' positive.
            If Not m_Verschaltung.DCOptimierer Is Nothing AndAlso Not m_Verschaltung.DCOptimierer.DCOptimierer Is Nothing Then
                Dim DCOptimiererAnzahlText As String = String.Empty
                If m_Verschaltung.DCOptimierer.Anzahl > 0 Then
                    DCOptimiererAnzahlText = m_Verschaltung.DCOptimierer.Anzahl.ToString & " Stk. "
                End If
                DCOptimiererText = vbNewLine & Sprache.getText("DC-Optimierer") & " : " & DCOptimiererAnzahlText & m_Verschaltung.DCOptimierer.DCOptimierer.Hersteller & " : " & m_Verschaltung.DCOptimierer.DCOptimierer.Typ
            End If

            ' The maximum voltage is the single-module open-circuit voltage at
            ' getMinTemperaturModulUoc_grad, multiplied by the largest module count per string.
            ' For example, 40 V × 20 modules shows 800.00 V. The short-circuit current is for one
            ' module at getMaxTemperaturModul_grad and is not multiplied. Efficiency is a fraction
            ' times 100, rounded to two places: 0.2134 shows 21.34, with no unit added.
            txt &= vbNewLine & vbNewLine & Sprache.getText("Hersteller") & " : " & p_PVModul(i).Hersteller & (vbNewLine & Sprache.getText("Typ") & " : " & p_PVModul(i).getBeschreibung1()) & (vbNewLine & Sprache.getText("Leistung") & " : " & leistungAngezeigt & einheit) & (vbNewLine & Sprache.getText("max. Spannung") & " : " & p_PVModul(i).UmaxSystem_V.ToString("0") & " V") & (vbNewLine & Sprache.getText("Spannung Pmpp") & " : " & p_PVModul(i).Umpp_V.ToString("0.00") & " V") & (vbNewLine & Sprache.getText("Strom Pmpp") & " : " & p_PVModul(i).Impp_A.ToString("0.00") & " A") & (vbNewLine & Sprache.getText("Höchstspannung (-10 Grad)") & " : " & (p_PVModul(i).getUoc_V(getMinTemperaturModulUoc_grad(), 1000, False) * m_Verschaltung.ArrAnschlussklemmen.getMaxAnzahlModuleProString()).ToString("0.00") & " V") & (vbNewLine & Sprache.getText("Kurzschlussstrom (+40 Grad)") & " : " & (p_PVModul(i).getIsc_A(getMaxTemperaturModul_grad(), 1000, False)).ToString("0.00") & " A") & (vbNewLine & Sprache.getText("Wirkungsgrad") & " : " & Math.Round(p_PVModul(i).ETA_STC_absolut * 100, 2)) & vbNewLine & DCOptimiererText
            If i < p_PVModul.Count - 1 Then
                txt &= vbNewLine
                txt &= vbNewLine
            End If
        Next

        Return txt
    End Function

    ''' <summary>
    ''' Builds the inverter summary from AC rated power, maximum AC power and rated DC power. Each
    ''' is scaled to kW independently, so one text can mix W and kW. After that come efficiency, the
    ''' tracker count and one line per occupied MPP tracker.
    ''' </summary>
    Protected Function getWRToolTippText(ByVal p_Wechselrichter As PVscout.Artikel.Wechselrichter) As String

        Dim text As String = String.Empty

        Dim einheit As String = "W"
        Dim leistung As Decimal = 0
        Dim leistungAcFormatiert As String = String.Empty

        If p_Wechselrichter.getNennleistung_W > 1000 Then
            leistung = p_Wechselrichter.getNennleistung_W / 1000
            leistungAcFormatiert = leistung.ToString("0.00")
            einheit = "kW"
        Else
            leistung = p_Wechselrichter.getNennleistung_W
            leistungAcFormatiert = leistung.ToString("0")
        End If

        Dim einheitMaxAC As String = "W"
        Dim leistungMaxAC As Decimal = 0
        Dim leistungMaxAcFormatiert As String = String.Empty

        If p_Wechselrichter.getMaxLeistungAC_W > 1000 Then
            leistungMaxAC = p_Wechselrichter.getMaxLeistungAC_W / 1000
            leistungMaxAcFormatiert = leistungMaxAC.ToString("0.00")
            einheitMaxAC = "kW"
        Else
            leistungMaxAC = p_Wechselrichter.getMaxLeistungAC_W
            leistungMaxAcFormatiert = leistungMaxAC.ToString("0")
        End If

        Dim einheitDC As String = "W"
        Dim leistungDC As Decimal = 0
        Dim leistungDCFormatiert As String = String.Empty

        If p_Wechselrichter.PdcNenn_W > 1000 Then
            leistungDC = p_Wechselrichter.PdcNenn_W / 1000
            leistungDCFormatiert = leistungDC.ToString("0.00")
            einheitDC = "kW"
        Else
            leistungDC = p_Wechselrichter.PdcNenn_W
            leistungDCFormatiert = leistungDC.ToString("0")
        End If

        ' Declaring 30 gives slots 0 to 30, and every slot is filled below. Slot 7 holds the
        ' storage line, or an empty string when there is no storage.
        Dim ueberschrift(30) As String

        ueberschrift(0) = Sprache.getText("Wechselrichter")
        ueberschrift(1) = " : "
        ueberschrift(2) = p_Wechselrichter.Hersteller
        ueberschrift(3) = vbNewLine
        ueberschrift(4) = Sprache.getText("Typ")
        ueberschrift(5) = " : "
        ueberschrift(6) = p_Wechselrichter.Typ
        ueberschrift(7) = If(Not m_Speicher Is Nothing, vbNewLine & Sprache.getText("Speicher") & " : " & m_Speicher.getName, "")
        ueberschrift(8) = vbNewLine

        ueberschrift(9) = Sprache.getText("Nennleistung AC")
        ueberschrift(10) = " : "
        ueberschrift(11) = leistungAcFormatiert
        ueberschrift(12) = einheit
        ueberschrift(13) = vbNewLine

        ueberschrift(14) = Sprache.getText("AC-Leistung")
        ueberschrift(15) = " : "
        ueberschrift(16) = leistungMaxAcFormatiert
        ueberschrift(17) = einheitMaxAC
        ueberschrift(18) = vbNewLine

        ueberschrift(19) = Sprache.getText("Nennleistung DC")
        ueberschrift(20) = " : "
        ueberschrift(21) = leistungDCFormatiert
        ueberschrift(22) = einheitDC
        ueberschrift(23) = vbNewLine

        ueberschrift(24) = Sprache.getText("Wirkungsgrad")
        ueberschrift(25) = " : "
        ' EtaMax_Absolute is a fraction, shown as a whole percentage, so 0.978 becomes 98 %.
        ueberschrift(26) = (p_Wechselrichter.EtaMax_Absolute * 100).ToString("0")
        ueberschrift(27) = " %" & vbNewLine

        ueberschrift(28) = Sprache.getText("Anzahl MPP-Tracker")
        ueberschrift(29) = ": "
        ueberschrift(30) = CStr(p_Wechselrichter.AnzahlMPPTracker)

        ' Joining with Nothing as separator concatenates the pieces directly, so all spacing and
        ' line breaks come from the slots themselves.
        text = Join(ueberschrift, Nothing)

        ' Label number i describes the tracker at zero-based index i-1, and only occupied trackers
        ' add a line. The whole label, number included, goes to getText as one key.
        For i As Integer = 1 To m_Verschaltung.WechselrichterStufe.ArrMPPTracker.GetUpperBound(0)
            If m_Verschaltung.WechselrichterStufe.isMPPTrackerBelegt(i - 1) Then
                Dim zeile(4) As String
                zeile(0) = text
                zeile(1) = vbNewLine
                zeile(2) = Sprache.getText("MPP-Tracker " & CStr(i))
                zeile(3) = " : "
                zeile(4) = m_Verschaltung.WechselrichterStufe.getMPPTracker(i - 1).getBeschreibung
                ' Each line is added by rebuilding the full text with the previous text as the
                ' first piece.
                text = Join(zeile, Nothing)
            End If
        Next

        Return text
    End Function

    ''' <summary>
    ''' Builds the disconnector text from its type, rated current and typical system voltage, each
    ''' shown as a whole number.
    ''' </summary>
    Protected Function getDCFToolTippText(ByVal p_Freischalter As Galnelio.Artikel.Freischalter) As String

        Dim text As String = String.Empty

        Dim ueberschrift(11) As String

        ueberschrift(0) = Sprache.getText("Freischalter")
        ueberschrift(1) = " : "
        ueberschrift(2) = p_Freischalter.Typ
        ueberschrift(3) = vbNewLine
        ueberschrift(4) = Sprache.getText("Gesamtstrom")

        ueberschrift(5) = " : "
        ueberschrift(6) = p_Freischalter.getNennstromInA.ToString("0")
        ueberschrift(7) = " A" & vbNewLine

        ueberschrift(8) = Sprache.getText("Umax")
        ueberschrift(9) = " : "
        ueberschrift(10) = p_Freischalter.getTypischeAnlagenspannungInV.ToString("0")
        ueberschrift(11) = " V"

        text = Join(ueberschrift, Nothing)
        Return text
    End Function

#End Region

End Class
End Namespace
