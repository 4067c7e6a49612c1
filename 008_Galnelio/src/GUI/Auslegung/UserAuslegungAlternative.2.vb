' Fills the alternatives list view with one row per inverter combination held in
' m_KombinationsList, turning each combination's figures into formatted column texts. Global
' switches in ModPVscout decide the column layout: the yield forecast adds four leading figure
' columns, and a set load profile adds storage and self-consumption columns. When storage is being
' compared and a combination carries an Akku, the row also gets an embedded cos phi label and
' three buttons placed over its trailing columns. The view is cleared and rebuilt on every call,
' and the row at m_index is reselected afterwards.
Imports Galnelio.Wirtschaftlichkeit
Imports Galnelio.Artikel
Imports Galnelio.Berechnung.Wirtschaftlichkeit
Imports Galnelio.Verschattung
Imports Galnelio.Interface.Verschattung
Imports Galnelio.Forms
Imports Galnelio.Interface.Elektrik
Imports Galnelio.Auslegung.Elektrik

Namespace GUI.Auslegung
    Partial Public Class UserAuslegungAlternative
        Inherits UserAuslegung


#Region "Listenerzeugung"

        ''' <summary>
        ''' Rebuilds lvAlternativen from scratch, so it can be called again after the combination
        ''' list changes; with m_KombinationsList set to Nothing the view is simply left empty.
        ''' </summary>
        Protected Sub erstelleLvListe()
            Dim listitem As ListViewItem
            Dim spez As String
            Dim var As String
            Dim optimierer As String
            Dim speicherText As String
            Dim speicher As String
            Dim mitSpeicherSpalte As Boolean
            Dim nummer As Integer

            Dim itemix As Integer = 0

            ' Clearing first keeps rows from piling up across repeated calls.
            Me.lvAlternativen.Items.Clear()
            If m_KombinationsList IsNot Nothing Then
                nummer = 1
                ' The row number counts from 1 and runs alongside itemix, so row itemix+1 is the
                ' index later passed to the embedded controls.
                For itemix = 0 To m_KombinationsList.getKombinationen().Count - 1
                    spez = String.Empty
                    var = String.Empty
                    optimierer = String.Empty
                    speicherText = String.Empty
                    mitSpeicherSpalte = False

                    ' The storage text is only prepared when storage is being compared and the
                    ' combination actually has an Akku; the same condition enables the embedded
                    ' label and button columns further down.
                    If Me.AkkuVergleich AndAlso m_KombinationsList.getKombinationen()(itemix).Akku IsNot Nothing Then
                        speicherText = "" & m_KombinationsList.getKombinationen()(itemix).Akku.ToString() & ""
                        mitSpeicherSpalte = True
                    End If

                    ' Merges all Verschaltungen of the combination into one manufacturer text and
                    ' one variant text.
                    For Each aktuelleVerschaltung As Galnelio.Auslegung.Verschaltung In m_KombinationsList.getKombinationen()(itemix).getVerschaltungen(False)
                        ' optimierer is reset per combination, not per Verschaltung, so a
                        ' Verschaltung without an optimizer still reuses the text of an earlier
                        ' one from the same combination.
                        If aktuelleVerschaltung.Optimierer IsNot Nothing AndAlso aktuelleVerschaltung.Optimierer.Typ IsNot Nothing Then
                            optimierer = "" & aktuelleVerschaltung.Optimierer.Anzahl.ToString() & "" & aktuelleVerschaltung.Optimierer.Typ.ToString() & ""
                        End If

                        ' Duplicates are dropped by a substring test on the text built so far, so
                        ' a manufacturer already contained in it is not appended a second time.
                        If Not spez.Contains(aktuelleVerschaltung.Wechselrichter.Hersteller) Then
                            If String.IsNullOrEmpty(spez) Then
                                spez = spez & aktuelleVerschaltung.Wechselrichter.Hersteller
                            Else
                                spez = spez & "" & aktuelleVerschaltung.Wechselrichter.Hersteller
                            End If
                        End If

                        ' The storage text is attached to a variant only if its inverter lists at
                        ' least one combinable storage unit; otherwise the variant is shown
                        ' without it.
                        speicher = String.Empty
                        If aktuelleVerschaltung.Wechselrichter.KombinierbarePvSpeicher IsNot Nothing AndAlso aktuelleVerschaltung.Wechselrichter.KombinierbarePvSpeicher.Count > 0 Then
                            speicher = speicherText
                        End If

                        ' As with the manufacturers, the inverter name plus optimizer plus storage
                        ' text is only appended when that exact string is not already part of the
                        ' variant text.
                        If Not var.Contains(aktuelleVerschaltung.Wechselrichter.Bezeichnung & optimierer & speicher) Then
                            If String.IsNullOrEmpty(var) Then
                                var = var & aktuelleVerschaltung.Wechselrichter.Bezeichnung & optimierer & speicher
                            Else
                                var = var & "" & aktuelleVerschaltung.Wechselrichter.Bezeichnung & optimierer & speicher
                            End If
                        End If
                    Next

                    ' The row number becomes the item's own text, that is SubItems(0), and the
                    ' additem texts are appended after it by AddRange.
                    listitem = New ListViewItem(CStr(nummer))
                    ' Sixteen slots serve the layout without forecast; with the yield forecast
                    ' shown the array grows to seventeen so the extra figure columns fit.
                    Dim additem(15) As String
                    If ModPVscout.g_SettingsApplication.ZeigeErtragsprognose Then
                        ReDim Preserve additem(16)
                    End If

                    With listitem.SubItems
                        additem(0) = spez
                        additem(1) = var
                        ' The power ratio uses the project's calculation mode and is shown with
                        ' two decimals.
                        additem(2) = m_KombinationsList.getKombinationen()(itemix).getLeistungsverhaeltnis(True, True, ModPVscout.g_projekt.Konfiguration.BerechnungsmodusKonfiguration).ToString("N2")
                        ' Total power is divided by 1000 before formatting, so 9870 is shown as
                        ' 9.87 in the current culture's N2 format.
                        additem(3) = (m_KombinationsList.getKombinationen()(itemix).getGesamtleistung(True) / 1000).ToString("N2")

                        ' With the forecast shown, columns 4 and 5 hold performance ratio and
                        ' specific yield, and every later column shifts two places to the right
                        ' compared with the branch without it.
                        If ModPVscout.g_SettingsApplication.ZeigeErtragsprognose Then
                            ' Both forecast figures are computed from the same irradiance
                            ' frequency array, temperature array and curtailment factor taken from
                            ' ModPVscout.
                            additem(4) = Galnelio.Auslegung.ErtragsberechnungHaufigkeiten.getPerfomanceRation_Kombinaion_Prozent(m_KombinationsList.getKombinationen()(itemix), ModPVscout.getEinstrahlungsHaeufigkeitenarray(), ModPVscout.getTemperatrurarray(), ModPVscout.getAbriegelungsfaktor()).ToString("N2")
                            additem(5) = Galnelio.Auslegung.ErtragsberechnungHaufigkeiten.getSpezifischenErtrag_Kombinaion_kWh_Pro_kW(m_KombinationsList.getKombinationen()(itemix), ModPVscout.getEinstrahlungsHaeufigkeitenarray(), ModPVscout.getTemperatrurarray(), ModPVscout.getAbriegelungsfaktor()).ToString("N2")
                            additem(6) = m_KombinationsList.getKombinationen()(itemix).getPhasenschieflast(False).ToString("N2")
                            additem(7) = CStr(m_KombinationsList.getKombinationen()(itemix).AnzahlWechselrichter)

                            ' Storage and quota columns are only filled when a load profile is set
                            ' and it is not the Keiner entry; otherwise those slots stay unset.
                            If Not String.IsNullOrEmpty(ModPVscout.g_projekt.LastgangName) AndAlso ModPVscout.g_projekt.LastgangName <> Galnelio.Berechnung.Elektrik.ModAllgemein.LastgangTyp.Keiner.ToString() Then
                                If m_KombinationsList.getKombinationen()(itemix).IstAkkuIntegriert Then
                                    ' In manufacturer-neutral mode the storage name column is
                                    ' never written.
                                    If Not ModPVscout.isHerstellerneutral() Then
                                        additem(8) = CStr(IIf(m_KombinationsList.getKombinationen()(itemix).IstAkkuIntegriert, m_KombinationsList.getKombinationen()(itemix).Akku.Hersteller & "" & m_KombinationsList.getKombinationen()(itemix).Akku.Bezeichnung, String.Empty))
                                    End If
                                    ' Capacity is shown divided by 1000, so 5000 appears as 5.00;
                                    ' a missing Akku or a capacity of zero leaves an empty text
                                    ' instead.
                                    If m_KombinationsList.getKombinationen()(itemix).Akku IsNot Nothing AndAlso m_KombinationsList.getKombinationen()(itemix).Akku.Kapazitaet > 0 Then
                                        additem(9) = (m_KombinationsList.getKombinationen()(itemix).Akku.Kapazitaet / 1000).ToString("N2")
                                    Else
                                        additem(9) = ""
                                    End If
                                    ' Both quotas are fractions turned into percent, so 0.375 is
                                    ' shown as 37.50.
                                    additem(10) = (m_KombinationsList.getKombinationen()(itemix).Eigenverbrauchsquote * 100).ToString("N2")
                                    additem(11) = (m_KombinationsList.getKombinationen()(itemix).Autarkiequote * 100).ToString("N2")
                                Else
                                    ' Without an integrated Akku the name column is emptied, while
                                    ' capacity and quotas are still filled the same way as above.
                                    If Not ModPVscout.isHerstellerneutral() Then
                                        additem(8) = String.Empty
                                    End If
                                    If m_KombinationsList.getKombinationen()(itemix).Akku IsNot Nothing AndAlso m_KombinationsList.getKombinationen()(itemix).Akku.Kapazitaet > 0 Then
                                        additem(9) = (m_KombinationsList.getKombinationen()(itemix).Akku.Kapazitaet / 1000).ToString("N2")
                                    Else
                                        additem(9) = ""
                                    End If
                                    additem(10) = (m_KombinationsList.getKombinationen()(itemix).Eigenverbrauchsquote * 100).ToString("N2")
                                    additem(11) = (m_KombinationsList.getKombinationen()(itemix).Autarkiequote * 100).ToString("N2")
                                End If
                            End If

                            ' The curtailment column is derived from IstAbgeregelt.
                            additem(12) = CStr(IIf(m_KombinationsList.getKombinationen()(itemix).IstAbgeregelt, "", String.Empty))

                            ' Only rows with an Akku under storage comparison get a cos phi label
                            ' that takes over the view's font and colours, so it blends with the
                            ' row.
                            If mitSpeicherSpalte Then
                                Dim lblQuote As Label = New Label()
                                lblQuote.Font = Me.lvAlternativen.Font
                                lblQuote.BackColor = Me.lvAlternativen.BackColor
                                lblQuote.ForeColor = Me.lvAlternativen.ForeColor
                                Dim quote As Double = m_KombinationsList.getKombinationen()(itemix).CosPhi
                                lblQuote.Text = quote.ToString("N2")
                                ' The value is highlighted when it lies outside 0.4 to 0.8 and
                                ' colour marking is on: 0.35 or 0.85 get the marker colour, while
                                ' 0.4, 0.6 and 0.8 keep the normal colour.
                                If (quote < 0.4 OrElse quote > 0.8) AndAlso ModPVscout.isFarbmarkierungAktiv() Then
                                    lblQuote.ForeColor = ModPVscout.getMarkierungsfarbe()
                                End If
                                lblQuote.Padding = New Padding(3)
                                lblQuote.AutoSize = True
                                lblQuote.TextAlign = ContentAlignment.MiddleRight

                                ' The trailing slots get empty texts so the subitems exist before
                                ' the label and buttons are embedded onto them.
                                additem(13) = String.Empty
                                additem(14) = String.Empty
                                additem(15) = String.Empty
                                additem(16) = String.Empty
                                .AddRange(additem)

                                ' Each control is bound to a subitem by column index and to the
                                ' row through itemix+1, matching the row number shown in the first
                                ' column.
                                Me.lvAlternativen.AddEmbeddedControl(lblQuote, listitem, listitem.SubItems(13), 13, itemix + 1, DockStyle.Right)
                                Me.lvAlternativen.AddEmbeddedControl(Me.getDetailButtonMitAkku(itemix + 1), listitem, listitem.SubItems(14), 14, itemix + 1, DockStyle.Fill)
                                Me.lvAlternativen.AddEmbeddedControl(Me.getDetailButtonVerbrauch(itemix + 1), listitem, listitem.SubItems(15), 15, itemix + 1, DockStyle.Fill)
                                Me.lvAlternativen.AddEmbeddedControl(Me.erstelleButtonUebernehmen(itemix + 1), listitem, listitem.SubItems(16), 16, itemix + 1, DockStyle.Fill)
                            Else
                                .AddRange(additem)
                            End If
                        Else
                            ' Without the forecast, the same figures start at column 4 and every
                            ' storage column sits two places further left than in the branch
                            ' above.
                            additem(4) = m_KombinationsList.getKombinationen()(itemix).getPhasenschieflast(False).ToString("N2")
                            additem(5) = CStr(m_KombinationsList.getKombinationen()(itemix).AnzahlWechselrichter)

                            ' Same load profile condition as above, with the storage name,
                            ' capacity and quotas in columns 6 to 9.
                            If Not String.IsNullOrEmpty(ModPVscout.g_projekt.LastgangName) AndAlso ModPVscout.g_projekt.LastgangName <> Galnelio.Berechnung.Elektrik.ModAllgemein.LastgangTyp.Keiner.ToString() Then
                                If m_KombinationsList.getKombinationen()(itemix).IstAkkuIntegriert Then
                                    If Not ModPVscout.isHerstellerneutral() Then
                                        additem(6) = CStr(IIf(m_KombinationsList.getKombinationen()(itemix).IstAkkuIntegriert, m_KombinationsList.getKombinationen()(itemix).Akku.Hersteller & "" & m_KombinationsList.getKombinationen()(itemix).Akku.Bezeichnung, String.Empty))
                                    End If
                                    If m_KombinationsList.getKombinationen()(itemix).Akku IsNot Nothing AndAlso m_KombinationsList.getKombinationen()(itemix).Akku.Kapazitaet > 0 Then
                                        additem(7) = (m_KombinationsList.getKombinationen()(itemix).Akku.Kapazitaet / 1000).ToString("N2")
                                    Else
                                        additem(7) = ""
                                    End If
                                    additem(8) = (m_KombinationsList.getKombinationen()(itemix).Eigenverbrauchsquote * 100).ToString("N2")
                                    additem(9) = (m_KombinationsList.getKombinationen()(itemix).Autarkiequote * 100).ToString("N2")
                                Else
                                    If Not ModPVscout.isHerstellerneutral() Then
                                        additem(6) = String.Empty
                                    End If
                                    If m_KombinationsList.getKombinationen()(itemix).Akku IsNot Nothing AndAlso m_KombinationsList.getKombinationen()(itemix).Akku.Kapazitaet > 0 Then
                                        additem(7) = (m_KombinationsList.getKombinationen()(itemix).Akku.Kapazitaet / 1000).ToString("N2")
                                    Else
                                        additem(7) = ""
                                    End If
                                    additem(8) = (m_KombinationsList.getKombinationen()(itemix).Eigenverbrauchsquote * 100).ToString("N2")
                                    additem(9) = (m_KombinationsList.getKombinationen()(itemix).Autarkiequote * 100).ToString("N2")
                                End If
                            End If

                            ' Curtailment moves to column 10 in this layout.
                            additem(10) = CStr(IIf(m_KombinationsList.getKombinationen()(itemix).IstAbgeregelt, "", String.Empty))

                            ' Same label rules as in the forecast branch, here placed on columns
                            ' 11 to 14.
                            If mitSpeicherSpalte Then
                                Dim lblQuote As Label = New Label()
                                lblQuote.Font = Me.lvAlternativen.Font
                                lblQuote.BackColor = Me.lvAlternativen.BackColor
                                lblQuote.ForeColor = Me.lvAlternativen.ForeColor
                                Dim quote As Double = m_KombinationsList.getKombinationen()(itemix).CosPhi
                                lblQuote.Text = quote.ToString("N2")
                                If (quote < 0.4 OrElse quote > 0.8) AndAlso ModPVscout.isFarbmarkierungAktiv() Then
                                    lblQuote.ForeColor = ModPVscout.getMarkierungsfarbe()
                                End If
                                lblQuote.Padding = New Padding(3)
                                lblQuote.AutoSize = True
                                lblQuote.TextAlign = ContentAlignment.MiddleRight

                                additem(11) = String.Empty
                                additem(12) = String.Empty
                                additem(13) = String.Empty
                                additem(14) = String.Empty
                                .AddRange(additem)

                                ' The label is docked to the right of its cell, while the buttons
                                ' fill theirs.
                                Me.lvAlternativen.AddEmbeddedControl(lblQuote, listitem, listitem.SubItems(11), 11, itemix + 1, DockStyle.Right)
                                Me.lvAlternativen.AddEmbeddedControl(Me.getDetailButtonMitAkku(itemix + 1), listitem, listitem.SubItems(12), 12, itemix + 1, DockStyle.Fill)
                                Me.lvAlternativen.AddEmbeddedControl(Me.getDetailButtonVerbrauch(itemix + 1), listitem, listitem.SubItems(13), 13, itemix + 1, DockStyle.Fill)
                                Me.lvAlternativen.AddEmbeddedControl(Me.erstelleButtonUebernehmen(itemix + 1), listitem, listitem.SubItems(14), 14, itemix + 1, DockStyle.Fill)
                            Else
                                .AddRange(additem)
                            End If
                        End If
                    End With

                    ' The item is only added after all its subitems and embedded controls are set
                    ' up.
                    nummer = nummer + 1
                    Me.lvAlternativen.Items.Add(listitem)
                Next
            End If

            ' Reselects the previously chosen row; an m_index that is negative or past the end
            ' selects nothing.
            If Me.lvAlternativen.Items.Count > 0 Then
                If m_index >= 0 AndAlso m_index < Me.lvAlternativen.Items.Count Then
                    Me.lvAlternativen.Items(m_index).Selected = True
                End If
            End If
        End Sub


#End Region

    End Class
End Namespace
