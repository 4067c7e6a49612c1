' Fills the MPP-tracker result view for a wiring (Verschaltung). For each tracker of the inverter
' it gathers the open-circuit voltage, MPP voltage, MPP voltage range, MPP current and the voltage
' after the input line as value/status pairs. Regular inverters get these from the ModPVscout
' helpers at the three passed temperatures. Module inverters with a string on the tracker get
' mostly fixed values, with a status from a string-count limit. The detail address labels are
' overwritten for each tracker, and their text and back colour are then copied into labels
' embedded in that tracker's row of ListViewErgebnis, so after the loop the detail labels show the
' last tracker.
Imports System.Globalization
Imports siElektrik = Galnelio.Interface.Elektrik

Namespace GUI.Auslegung
Partial Public Class UserManuelleNachverschaltung
    Inherits Galnelio.UserControl

#Region "Methoden"

    ''' <summary>
    ''' Zeigt die Info zum MPP-Tracker an
    ''' </summary>
    ''' <param name="p_Verschaltung">Die entsprechende Verschaltung</param>
    ''' <param name="p_Index">Index des MPP-Trackers</param>
    ''' <param name="p_TemperaturMax">Temperatur für Betriebsfall Solar Max in °C</param>
    ''' <param name="p_TemperaturMinUoc">Temperatur für Betriebsfall Solar Max Uoc Min in °C</param>
    ''' <param name="p_TemperaturMinUmpp">Temperatur für Betriebsfall Solar Max Umpp Min in °C</param>
    Private Sub ZeigeMppTrackerWerteAn(ByVal p_Verschaltung As Galnelio.Auslegung.Verschaltung, ByVal p_Index As Integer,
                                       ByVal p_TemperaturMax As Decimal, ByVal p_TemperaturMinUoc As Decimal, ByVal p_TemperaturMinUmpp As Decimal)

        ' Each tuple pairs a displayed value (Item1) with a status flag (Item2) that is handed to
        ' SetzeStatus; a tuple that is Nothing is shown as 0 with both flags True.
        Dim lo_Leerlaufspannung As Tuple(Of Decimal, Boolean)
        Dim lo_LVSpannung As Tuple(Of Decimal, Boolean)
        Dim lo_Mpp As Tuple(Of Decimal, Boolean)
        Dim lo_MppSpannungsbereichStatusUmpp As Tuple(Of Decimal, Boolean)
        Dim lo_MppSpannungsbereich As Tuple(Of Decimal, Boolean)
        Dim lo_MppStrom As Tuple(Of Decimal, Boolean)

        Dim lo_LabelMppTrackerStrom As Galnelio.Controls.Label
        Dim lo_LabelLVSpannung As Galnelio.Controls.Label
        Dim lo_LabelMppSpannung As Galnelio.Controls.Label
        Dim lo_LabelMppSpannungsbereich As Galnelio.Controls.Label
        Dim lo_LabelLeerlaufspannung As Galnelio.Controls.Label

        Dim lo_BetriebStatus As Boolean
        Dim lo_MppStromStatus As Boolean

        Dim li_MaxAnzahlPruefungenMppTracker As Integer
        Dim li_AnzahlMax As Integer
        Dim li_AnzahlMaxSonst As Integer

        ' Spalte is the tracker index, and it is also the ListView row index and the suffix of the
        ' embedded label names.
        Dim Spalte As Integer
        Dim li_Spalte As Object
        Dim ObjectIndexListViewItemSubItem As Object
        Dim Item As Object

        ' These are the extra comparison values passed to the ModPVscout helpers; Decimal.MinValue
        ' marks "no value", and only a value other than that is appended to an embedded label's
        ' text.
        Dim labelLeerlaufSpannungWert As Decimal
        Dim labelLVSpannungWert As Decimal
        Dim labelMppTrackerSpannungWert As Decimal
        Dim labelMppSpannungsBereichWert As Decimal
        Dim labelMppSpannungsBereichIstSprungWert As Decimal
        Dim labelMppTrackerStromMinWert As Decimal
        Dim labelMppStromWert As Decimal

        ' These are set only once, before the loop; inside the loop each branch reassigns the
        ' tuples it uses, and a tuple that a branch does not assign keeps its earlier value.
        lo_Leerlaufspannung = Nothing
        lo_MppSpannungsbereichStatusUmpp = Nothing
        lo_MppSpannungsbereich = Nothing
        lo_Mpp = Nothing
        lo_MppStrom = Nothing
        lo_LVSpannung = Nothing

        'prüfen ob Verschaltung existiert 
        If p_Verschaltung IsNot Nothing AndAlso p_Verschaltung.Strings.AnzahlMPPStrings.Length > p_Index AndAlso p_Verschaltung.Wechselrichter IsNot Nothing AndAlso CType(p_Verschaltung.Wechselrichter, siElektrik.IWechselrichter).ListMPPTracker IsNot Nothing Then
            For Spalte = 0 To CType(p_Verschaltung.Wechselrichter, siElektrik.IWechselrichter).ListMPPTracker.Count - 1
                ' The sentinels are reset per tracker, so a value from the previous tracker is
                ' never appended to this tracker's labels.
                labelLeerlaufSpannungWert = Decimal.MinValue
                labelMppSpannungsBereichIstSprungWert = Decimal.MinValue
                labelMppSpannungsBereichWert = Decimal.MinValue
                labelMppTrackerSpannungWert = Decimal.MinValue
                labelMppTrackerStromMinWert = Decimal.MinValue
                labelLVSpannungWert = Decimal.MinValue

                '   prüfen ob MPP-Tracker vorhanden ist 
                If CType(p_Verschaltung.Wechselrichter, PVscout.Artikel.Wechselrichter).IstModulWechselrichter AndAlso p_Verschaltung.MppTrackerString(Spalte) IsNot Nothing Then
                    ' The allowed string count is the smaller of the module's maximum count and
                    ' the maximum current divided by the string current, rounded up; e.g.
                    ' MaxStromDreiphasig 16 and a string current of 5 give Ceiling(3.2) = 4, and
                    ' with MaxAnzahlDreiphasig 3 the limit is 3.
                    li_MaxAnzahlPruefungenMppTracker = 0
                    ' Three-phase inverters use the three-phase limits; all others use the
                    ' single-phase ones.
                    If p_Verschaltung.Wechselrichter.AnzahlPhasen = 3 Then
                        li_AnzahlMax = CInt(Math.Ceiling(CDec(p_Verschaltung.Modul.Artikel.MaxStromDreiphasig) / p_Verschaltung.MppTrackerString(Spalte).Strom))
                        li_MaxAnzahlPruefungenMppTracker = Math.Min(p_Verschaltung.Modul.Artikel.MaxAnzahlDreiphasig, li_AnzahlMax)
                    Else
                        li_AnzahlMaxSonst = CInt(Math.Ceiling(CDec(p_Verschaltung.Modul.Artikel.MaxStromEinphasig) / p_Verschaltung.MppTrackerString(Spalte).Strom))
                        li_MaxAnzahlPruefungenMppTracker = Math.Min(p_Verschaltung.Modul.Artikel.MaxAnzahlEinphasig, li_AnzahlMaxSonst)
                    End If

                    ' The operating status turns False only when the tracker carries more strings
                    ' than the limit; with a limit of 3, four strings give False, while three give
                    ' True.
                    lo_BetriebStatus = True
                    If p_Verschaltung.Modul IsNot Nothing AndAlso p_Verschaltung.Modul.Artikel IsNot Nothing AndAlso li_MaxAnzahlPruefungenMppTracker < p_Verschaltung.AnzahlStrings(Spalte) Then
                        lo_BetriebStatus = False
                    End If

                    ' Mppstrom ermitteln 
                    labelMppStromWert = ModPVscout.getMppStromStatus(p_Verschaltung, Spalte, p_TemperaturMinUmpp, labelMppTrackerStromMinWert).Item1 * ModPVscout.getMppSpannungMitStatus(p_Verschaltung, Spalte, p_TemperaturMinUmpp, labelMppTrackerStromMinWert).Item1 / p_Verschaltung.Wechselrichter.Nennspannung
                    lo_MppStromStatus = True

                    ' For module inverters the open-circuit voltage is shown as 1 and both MPP
                    ' voltages as the rated voltage, all carrying the string-count status, while
                    ' the current status is always True.
                    lo_Leerlaufspannung = New Tuple(Of Decimal, Boolean)(Decimal.One, lo_BetriebStatus)
                    lo_MppSpannungsbereichStatusUmpp = New Tuple(Of Decimal, Boolean)(p_Verschaltung.Wechselrichter.Nennspannung, lo_BetriebStatus)
                    lo_Mpp = New Tuple(Of Decimal, Boolean)(p_Verschaltung.Wechselrichter.Nennspannung, lo_BetriebStatus)
                    lo_MppStrom = New Tuple(Of Decimal, Boolean)(labelMppStromWert, lo_MppStromStatus)
                Else
                    ' Other inverters take each quantity from its ModPVscout helper at the
                    ' temperature of its operating case: the minimum for Uoc, the Umpp minimum for
                    ' both range checks, and the maximum for MPP voltage and current. The _Fehler
                    ' variant supplies the displayed range value, while the plain variant is used
                    ' only for its status.
                    lo_Leerlaufspannung = ModPVscout.getLeerlaufMitStatus(p_Verschaltung, Spalte, p_TemperaturMinUoc, labelLeerlaufSpannungWert)
                    lo_MppSpannungsbereich = ModPVscout.getMppSpannungMitStatus(p_Verschaltung, Spalte, p_TemperaturMinUmpp, labelMppSpannungsBereichWert)
                    lo_MppSpannungsbereichStatusUmpp = ModPVscout.getMppSpannungMitStatus_Fehler(p_Verschaltung, Spalte, p_TemperaturMinUmpp, labelMppSpannungsBereichIstSprungWert)
                    lo_Mpp = ModPVscout.getMppSpannungMitStatus(p_Verschaltung, Spalte, p_TemperaturMax, labelMppTrackerSpannungWert)
                    lo_MppStrom = ModPVscout.getMppStromStatus(p_Verschaltung, Spalte, p_TemperaturMax, labelMppTrackerStromMinWert)
                End If
                ' This runs for every tracker in both branches, and the call takes no tracker
                ' index.
                lo_LVSpannung = ModPVscout.getLVStatus(p_Verschaltung, labelLVSpannungWert)

                ' The temperatures are kept in the control's fields; the same values are written
                ' on every pass.
                m_TemperaturMax = p_TemperaturMax
                m_TemperaturMinUoc = p_TemperaturMinUoc
                m_TemperaturMinUmpp = p_TemperaturMinUmpp

                ' Back colours are reset to Window before the status is applied, so a yellow
                ' highlight from the previous tracker does not carry over into this tracker's
                ' labels.
                LoescheMeldungen()
                AdressLabelIstSpannungMppTracker.TextFeld.BackColor = SystemColors.Window
                AdressLabelIstSpannungMppTrackerUmpp.TextFeld.BackColor = SystemColors.Window
                EntferneMeldung(msg_SolarMaxUmppMin)
                ' The tracker number shown is 1-based (Spalte + 1).
                LabelMppTracker.Text = Uebersetze("") & "" & (Spalte + 1)

                '____________________Leerlaufspannung______________________
                If lo_Leerlaufspannung IsNot Nothing Then
                    AdressLabelLeerlaufspannung.Text = lo_Leerlaufspannung.Item1.ToString("", CultureInfo.CurrentCulture)
                    SetzeStatus(AdressLabelLeerlaufspannung, lo_Leerlaufspannung.Item2, True)
                Else
                    AdressLabelLeerlaufspannung.Text = (0).ToString("", CultureInfo.CurrentCulture)
                    SetzeStatus(AdressLabelLeerlaufspannung, True, True)
                End If

                '____________________AdressLabelIstSpannungMppTracker__________________
                If lo_Mpp IsNot Nothing Then
                    AdressLabelIstSpannungMppTracker.Text = lo_Mpp.Item1.ToString("", CultureInfo.CurrentCulture)
                    SetzeStatus(AdressLabelIstSpannungMppTracker, lo_Mpp.Item2, True)
                Else
                    AdressLabelIstSpannungMppTracker.Text = (0).ToString("", CultureInfo.CurrentCulture)
                    SetzeStatus(AdressLabelIstSpannungMppTracker, True, True)
                End If

                '____________________AdressLabelIstSpannungMppTrackerUmpp______________________
                If lo_MppSpannungsbereichStatusUmpp IsNot Nothing Then
                    AdressLabelIstSpannungMppTrackerUmpp.Text = lo_MppSpannungsbereichStatusUmpp.Item1.ToString("", CultureInfo.CurrentCulture)
                    ' The second flag comes from the plain range check only when the fault-variant
                    ' status is True; otherwise True is passed, so the range result is never
                    ' combined with a False first flag.
                    If lo_MppSpannungsbereich IsNot Nothing AndAlso lo_MppSpannungsbereichStatusUmpp.Item2 Then
                        SetzeStatus(AdressLabelIstSpannungMppTrackerUmpp, lo_MppSpannungsbereichStatusUmpp.Item2, lo_MppSpannungsbereich.Item2)
                    Else
                        SetzeStatus(AdressLabelIstSpannungMppTrackerUmpp, lo_MppSpannungsbereichStatusUmpp.Item2, True)
                    End If
                Else
                    AdressLabelIstSpannungMppTrackerUmpp.Text = (0).ToString("", CultureInfo.CurrentCulture)
                    SetzeStatus(AdressLabelIstSpannungMppTrackerUmpp, True, True)
                End If

                '____________________AdressLabelIstStromMppTracker______________________
                If lo_MppStrom IsNot Nothing Then
                    AdressLabelIstStromMppTracker.Text = lo_MppStrom.Item1.ToString("", CultureInfo.CurrentCulture)
                    SetzeStatus(AdressLabelIstStromMppTracker, lo_MppStrom.Item2, True)
                Else
                    AdressLabelIstStromMppTracker.Text = (0).ToString("", CultureInfo.CurrentCulture)
                    SetzeStatus(AdressLabelIstStromMppTracker, True, True)
                End If

                '____________________Spannung hinter Eingangsleitung______________________
                If lo_LVSpannung IsNot Nothing Then
                    AdressLabelLVSpannung.Text = lo_LVSpannung.Item1.ToString("", CultureInfo.CurrentCulture)
                    SetzeStatus(AdressLabelLVSpannung, lo_LVSpannung.Item2, True)
                Else
                    AdressLabelLVSpannung.Text = (0).ToString("", CultureInfo.CurrentCulture)
                    SetzeStatus(AdressLabelLVSpannung, True, True)
                End If

                ' The Umpp-minimum checks run only if the inverter enables either check. The call
                ' with True marks the MPP voltage label and the call with False marks the range
                ' label, and both show the same message. Because this comes after SetzeStatus, the
                ' yellow is the last colour set before the copies below.
                If CType(p_Verschaltung.Wechselrichter, PVscout.Artikel.Wechselrichter).PruefeUmppMin OrElse CType(p_Verschaltung.Wechselrichter, PVscout.Artikel.Wechselrichter).PruefeUmppMinFehler Then
                    If p_Verschaltung.isUmppMinUnterschritten(True, Spalte) Then
                        ZeigeMeldung(msg_SolarMaxUmppMin)
                        AdressLabelIstSpannungMppTracker.TextFeld.BackColor = Color.Yellow
                    End If
                    If p_Verschaltung.isUmppMinUnterschritten(False, Spalte) Then
                        ZeigeMeldung(msg_SolarMaxUmppMin)
                        AdressLabelIstSpannungMppTrackerUmpp.TextFeld.BackColor = Color.Yellow
                    End If
                End If

                ObjectIndexListViewItemSubItem = 1
                ' This is the first ListView column that gets an embedded label: 4, or 5 in the
                ' extended view. The five labels then fill consecutive columns, e.g. 4 to 8, or 5
                ' to 9.
                li_Spalte = 4
                If ModPVscout.isErweiterteAnsicht() Then
                    li_Spalte = 5
                End If

                ' Each embedded label copies the detail label's text plus its translated unit and
                ' its back colour, so the row mirrors the detail view, including any yellow
                ' highlight.
                lo_LabelMppSpannungsbereich = New Galnelio.Controls.Label
                lo_LabelMppSpannungsbereich.Name = "LabelMppSpannungsbereich" & Spalte
                lo_LabelMppSpannungsbereich.Text = AdressLabelIstSpannungMppTrackerUmpp.Text & "" & Uebersetze(AdressLabelIstSpannungMppTrackerUmpp.Einheit)
                ' The extra value is appended only when it differs from the Decimal.MinValue
                ' sentinel and the shown value is positive, as read by Val from the leading number
                ' of the culture-formatted text. For the range label, the fault-variant value
                ' takes precedence over the plain one.
                If labelMppSpannungsBereichIstSprungWert <> Decimal.MinValue AndAlso Val(AdressLabelIstSpannungMppTrackerUmpp.Text) > 0 Then
                    With lo_LabelMppSpannungsbereich
                        .Text = .Text & "" & labelMppSpannungsBereichIstSprungWert.ToString("") & "" & Uebersetze(AdressLabelIstSpannungMppTrackerUmpp.Einheit) & ""
                    End With
                ElseIf labelMppSpannungsBereichWert <> Decimal.MinValue AndAlso Val(AdressLabelIstSpannungMppTrackerUmpp.Text) > 0 Then
                    With lo_LabelMppSpannungsbereich
                        .Text = .Text & "" & labelMppSpannungsBereichWert.ToString("") & "" & Uebersetze(AdressLabelIstSpannungMppTrackerUmpp.Einheit) & ""
                    End With
                End If
                lo_LabelMppSpannungsbereich.BackColor = AdressLabelIstSpannungMppTrackerUmpp.TextFeld.BackColor
                lo_LabelMppSpannungsbereich.AutoSize = False
                lo_LabelMppSpannungsbereich.Anchor = AnchorStyles.Left Or AnchorStyles.Right
                lo_LabelMppSpannungsbereich.TextAlign = ContentAlignment.MiddleRight

                ' The MPP voltage label is built the same way; its extra value is the one passed
                ' to the helper evaluated at the maximum temperature.
                lo_LabelMppSpannung = New Galnelio.Controls.Label
                lo_LabelMppSpannung.Name = "LabelMppSpannung" & Spalte
                lo_LabelMppSpannung.Text = AdressLabelIstSpannungMppTracker.Text & "" & Uebersetze(AdressLabelIstSpannungMppTracker.Einheit)
                If labelMppTrackerSpannungWert <> Decimal.MinValue AndAlso Val(AdressLabelIstSpannungMppTracker.Text) > 0 Then
                    With lo_LabelMppSpannung
                        .Text = .Text & "" & labelMppTrackerSpannungWert.ToString("") & "" & Uebersetze(AdressLabelIstSpannungMppTracker.Einheit) & ""
                    End With
                End If
                lo_LabelMppSpannung.BackColor = AdressLabelIstSpannungMppTracker.TextFeld.BackColor
                lo_LabelMppSpannung.AutoSize = False
                lo_LabelMppSpannung.Anchor = AnchorStyles.Left Or AnchorStyles.Right
                lo_LabelMppSpannung.TextAlign = ContentAlignment.MiddleRight

                ' The current label is built the same way; its extra value variable is also the
                ' one passed to both current calculations in the module-inverter branch.
                lo_LabelMppTrackerStrom = New Galnelio.Controls.Label
                lo_LabelMppTrackerStrom.Name = "LabelMppTrackerStrom" & Spalte
                lo_LabelMppTrackerStrom.Text = AdressLabelIstStromMppTracker.Text & "" & Uebersetze(AdressLabelIstStromMppTracker.Einheit)
                If labelMppTrackerStromMinWert <> Decimal.MinValue AndAlso Val(AdressLabelIstStromMppTracker.Text) > 0 Then
                    With lo_LabelMppTrackerStrom
                        .Text = .Text & "" & labelMppTrackerStromMinWert.ToString("") & "" & Uebersetze(AdressLabelIstStromMppTracker.Einheit) & ""
                    End With
                End If
                lo_LabelMppTrackerStrom.BackColor = AdressLabelIstStromMppTracker.TextFeld.BackColor
                lo_LabelMppTrackerStrom.AutoSize = False
                lo_LabelMppTrackerStrom.Anchor = AnchorStyles.Left Or AnchorStyles.Right
                lo_LabelMppTrackerStrom.TextAlign = ContentAlignment.MiddleRight

                ' The open-circuit voltage label is built the same way, with the extra value
                ' passed at the minimum Uoc temperature.
                lo_LabelLeerlaufspannung = New Galnelio.Controls.Label
                lo_LabelLeerlaufspannung.Name = "LabelLeerlaufspannung" & Spalte
                lo_LabelLeerlaufspannung.Text = AdressLabelLeerlaufspannung.Text & "" & Uebersetze(AdressLabelLeerlaufspannung.Einheit)
                If labelLeerlaufSpannungWert <> Decimal.MinValue AndAlso Val(AdressLabelLeerlaufspannung.Text) > 0 Then
                    With lo_LabelLeerlaufspannung
                        .Text = .Text & "" & labelLeerlaufSpannungWert.ToString("") & "" & Uebersetze(AdressLabelLeerlaufspannung.Einheit) & ""
                    End With
                End If
                lo_LabelLeerlaufspannung.BackColor = AdressLabelLeerlaufspannung.TextFeld.BackColor
                lo_LabelLeerlaufspannung.AutoSize = False
                lo_LabelLeerlaufspannung.Anchor = AnchorStyles.Left Or AnchorStyles.Right
                lo_LabelLeerlaufspannung.TextAlign = ContentAlignment.MiddleRight

                ' The label for the voltage after the input line also carries the tracker index in
                ' its name, like the other four.
                lo_LabelLVSpannung = New Galnelio.Controls.Label
                lo_LabelLVSpannung.Name = "LabelLVSpannung" & Spalte
                lo_LabelLVSpannung.Text = AdressLabelLVSpannung.Text & "" & Uebersetze(AdressLabelLVSpannung.Einheit)
                If labelLVSpannungWert <> Decimal.MinValue AndAlso Val(AdressLabelLVSpannung.Text) > 0 Then
                    With lo_LabelLVSpannung
                        .Text = .Text & "" & labelLVSpannungWert.ToString("") & "" & Uebersetze(AdressLabelLVSpannung.Einheit) & ""
                    End With
                End If
                lo_LabelLVSpannung.BackColor = AdressLabelLVSpannung.TextFeld.BackColor
                lo_LabelLVSpannung.AutoSize = False
                lo_LabelLVSpannung.Anchor = AnchorStyles.Left Or AnchorStyles.Right
                lo_LabelLVSpannung.TextAlign = ContentAlignment.MiddleRight

                ' The row is looked up by tracker index, so ListViewErgebnis must already hold at
                ' least one item per tracker before this runs.
                Item = ListViewErgebnis.Items(Spalte)
                ' Labels added for this row by an earlier call share these names, so they are
                ' removed by name before the new ones are embedded.
                ListViewErgebnis.RemoveEmbeddedControl(lo_LabelMppSpannung.Name)
                ListViewErgebnis.RemoveEmbeddedControl(lo_LabelMppSpannungsbereich.Name)
                ListViewErgebnis.RemoveEmbeddedControl(lo_LabelLeerlaufspannung.Name)
                ListViewErgebnis.RemoveEmbeddedControl(lo_LabelMppTrackerStrom.Name)
                ListViewErgebnis.RemoveEmbeddedControl(lo_LabelLVSpannung.Name)

                Item.SubItems.Text = String.Empty
                ' The labels are added in the order MPP voltage, MPP range, open-circuit voltage,
                ' current, line voltage, and li_Spalte advances after each, so this order defines
                ' the column layout.
                ListViewErgebnis.AddEmbeddedControl(lo_LabelMppSpannung, Item, Item.SubItems(li_Spalte), li_Spalte, Spalte)
                li_Spalte = li_Spalte + 1

                Item.SubItems.Text = String.Empty
                ListViewErgebnis.AddEmbeddedControl(lo_LabelMppSpannungsbereich, Item, Item.SubItems(li_Spalte), li_Spalte, Spalte)
                li_Spalte = li_Spalte + 1

                Item.SubItems.Text = String.Empty
                ListViewErgebnis.AddEmbeddedControl(lo_LabelLeerlaufspannung, Item, Item.SubItems(li_Spalte), li_Spalte, Spalte)
                li_Spalte = li_Spalte + 1

                Item.SubItems.Text = String.Empty
                ListViewErgebnis.AddEmbeddedControl(lo_LabelMppTrackerStrom, Item, Item.SubItems(li_Spalte), li_Spalte, Spalte)
                li_Spalte = li_Spalte + 1

                Item.SubItems.Text = String.Empty
                ListViewErgebnis.AddEmbeddedControl(lo_LabelLVSpannung, Item, Item.SubItems(li_Spalte), li_Spalte, Spalte)
                li_Spalte = li_Spalte + 1
            Next
        End If

    End Sub

#End Region

End Class
End Namespace
