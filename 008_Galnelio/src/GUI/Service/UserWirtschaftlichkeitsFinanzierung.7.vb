' Loads a project's economic data into the financing screen and keeps the project in the form's
' m_Projekt field. Before anything is shown, it may work out the plant's specific yield and power
' from the first module combination. If no stored power exists, it falls back to summing the
' modules drawn on the roofs. It then fills the cost, tariff, tax, depreciation and credit
' controls in a fixed order. It also toggles m_ByInit around some programmatic writes. The two
' InitializeComponent helpers run at set points within this sequence.
Imports Galnelio.Wirtschaftlichkeit.Konverter.Typ
Imports Galnelio.Wirtschaftlichkeit.Konverter

Namespace GUI.Service

    Partial Public Class UserWirtschaftlichkeitsFinanzierung
        Inherits Galnelio.UserControl
        Implements Galnelio.Navigation.IControlUserMainFrame, Galnelio.Controls.IReloadable

        Public Sub schreibeWerteAufGui(ByVal p_sender As Object, ByRef p_Projekt As Projekt)
            Dim leistung As Double
            Dim index As Integer
            Dim auszahlung As Decimal
            Dim summeLeistung As Double
            Dim summeErtrag As Double
            Dim steuerzahler As Galnelio.Wirtschaftlichkeit.Konverter.Typ.Steuerzahler

            ' Stored first because later steps, such as initWirtschaftlichkeit and the tax and
            ' credit fields, read m_Projekt rather than the parameter.
            m_Projekt = p_Projekt

            ' Only an empty user-data directory is replaced; a path already set is kept.
            If String.IsNullOrEmpty(DirectoryUserData) Then
                DirectoryUserData = Application.UserAppDataPath
            End If

            Dim payment As New Galnelio.Wirtschaftlichkeit.Data.PaymentEeg(DirectCast(Nothing, Galnelio.Wirtschaftlichkeit.Data.DocData))

            Me.initWirtschaftlichkeit(m_Projekt.Wirtschaftlichkeit)
            ' Makes the year list drop down exactly as wide as the combo box itself.
            Me.cboJahr.DropDownWidth = Me.cboJahr.Width

            Me.InitializeComponent2(p_Projekt)

            If m_WriteErtrag Then
                ' Recomputation runs only when the stored specific yield or power is zero or
                ' negative; positive stored values are kept as they are.
                If p_Projekt.Wirtschaftlichkeit.Anlage.SpezifischerErtrag <= 0 OrElse p_Projekt.Wirtschaftlichkeit.Anlage.Leistung <= 0D Then
                    summeErtrag = 0
                    summeLeistung = 0

                    Try
                        If p_Projekt.Kombinationen IsNot Nothing Then
                            ' Only the first combination counts. The yield per kW is weighted by
                            ' that combination's power in kW. For example, 950 kWh/kW at 10,000 W
                            ' adds 9,500 to summeErtrag and 10 to summeLeistung.
                            summeErtrag += Galnelio.Auslegung.ErtragsberechnungHaufigkeiten.getSpezifischenErtrag_Kombinaion_kWh_Pro_kW _
                                   (p_Projekt.Kombinationen(0), ModPVscout.getEinstrahlungsHaeufigkeitenarray(), ModPVscout.getTemperatrurarray(), ModPVscout.getAbriegelungsfaktor()) * p_Projekt.Kombinationen(0).getWattLeistungTotal(False) / 1000
                            summeLeistung += p_Projekt.Kombinationen(0).getWattLeistungTotal(False) / 1000
                        End If 'Kombinationen not nothing

                    Catch ex As Exception
                        ' A failure is only reported in a message box. Execution then goes on with
                        ' whatever the sums held before the error, which is usually zero.
                        MessageBox.Show("" & ex.Message & "" & ex.StackTrace)
                    End Try

                    ' Guards the division. With no combinations, or after an early failure, the
                    ' specific yield keeps its old value, while Leistung below is still set to
                    ' zero.
                    If summeLeistung <> 0 Then
                        ' Continuing the example, 9,500 / 10 gives 950, rounded to an integer.
                        p_Projekt.Wirtschaftlichkeit.Anlage.SpezifischerErtrag = CInt(summeErtrag / summeLeistung)
                    End If
                    p_Projekt.Wirtschaftlichkeit.Anlage.Leistung = CDec(summeLeistung)
                End If

                ' Mirrors the possibly recomputed values into m_Projekt, which the later field
                ' writes and calculations use.
                m_Projekt.Wirtschaftlichkeit.Anlage.SpezifischerErtrag = p_Projekt.Wirtschaftlichkeit.Anlage.SpezifischerErtrag
                m_Projekt.Wirtschaftlichkeit.Anlage.Leistung = p_Projekt.Wirtschaftlichkeit.Anlage.Leistung
            End If

            Me.txtAnschaffung.Text = CStr(p_Projekt.Wirtschaftlichkeit.Kosten.Anschaffung)
            Me.txtWartung.Text = CStr(p_Projekt.Wirtschaftlichkeit.Kosten.Wartung)
            Me.txtVersicherung.Text = CStr(p_Projekt.Wirtschaftlichkeit.Kosten.Versicherung)

            ' m_ByInit stays True while txtLeistung is filled. It is reset before the specific
            ' yield is written and berechneErtrag runs.
            m_ByInit = True
            leistung = 0

            If m_WriteErtrag Then
                ' Power shown comes from the first available source: the project's stored power,
                ' then the summed roof modules, then zero.
                If p_Projekt.Wirtschaftlichkeit.Anlage.Leistung <> 0D Then
                    Me.txtLeistung.Text = CStr(p_Projekt.Wirtschaftlichkeit.Anlage.Leistung)
                    leistung = CDbl(p_Projekt.Wirtschaftlichkeit.Anlage.Leistung)

                ElseIf p_Projekt.Wirtschaftlichkeit.Anlage.Leistung = 0D AndAlso ModPVscout.getDaecher() IsNot Nothing AndAlso ModPVscout.getDaecher().Count > 0 Then
                    For Each dach As Galnelio.Dachzeichnung.Data.Dachzeichnung In ModPVscout.getDaecher()
                        If TypeOf dach.PVModul Is Galnelio.Artikel.PVModul Then
                            ' Roofs whose module count or module power is zero are skipped.
                            If CDec(dach.getAnzahlModule()) * CType(dach.PVModul, Galnelio.Artikel.PVModul).Pmpp_W * 1000D <> 0D Then
                                ' Converts watts to kW per roof. For example, 20 modules at 400 W
                                ' add 8 kW.
                                leistung += CDbl(CDec(dach.getAnzahlModule()) * CType(dach.PVModul, Galnelio.Artikel.PVModul).Pmpp_W / 1000D)
                            End If
                        End If
                    Next
                    Me.txtLeistung.Text = CStr(leistung)

                Else
                    Me.txtLeistung.Text = CStr(0)
                    leistung = 0
                End If
            End If

            m_ByInit = False

            If m_WriteErtrag Then
                Me.txtSpezifischerErtrag.Text = CStr(p_Projekt.Wirtschaftlichkeit.Anlage.SpezifischerErtrag)
                ' Runs after both power and specific yield are in their text boxes, so the yield
                ' calculation sees the values just loaded.
                Me.berechneErtrag()
            End If

            Me.txtInvestition.Text = CStr(p_Projekt.Wirtschaftlichkeit.Anlage.Investitionssumme)

            ' The same guard wraps the self-consumption value, so its control is set while
            ' m_ByInit is True.
            m_ByInit = True
            Me.numEigenverbrauch.Value = CDec(p_Projekt.Wirtschaftlichkeit.Anlage.Eigenverbrauch)
            m_ByInit = False
            Me.UserWirtschaftlichkeitEigenverbrauch1.SchreibeWerte(p_Projekt.Wirtschaftlichkeit)

            ' Maps the stored month, 1 to 12, onto the zero-based index 0 to 11.
            Me.cboMonat.SelectedIndex = p_Projekt.Wirtschaftlichkeit.Anlage.Monat - 1

            index = -1
            ' Finds the list entry whose text equals the stored commissioning year; each entry
            ' must parse as an integer.
            For i As Integer = 0 To Me.cboJahr.Items.Count - 1
                If CInt(Me.cboJahr.Items(i).ToString) = p_Projekt.Wirtschaftlichkeit.Anlage.Jahr Then
                    index = i
                    Exit For
                End If
            Next

            ' A year not in the list falls back to the current calendar year.
            If index = -1 Then
                Me.cboJahr.Value = Now.Year.ToString
            Else
                Me.cboJahr.SelectedIndex = index
            End If

            Me.txtSonstige.Text = CStr(p_Projekt.Wirtschaftlichkeit.Kosten.Sonstige)

            ' SaveMe writes the tariff, its duration and the special-depreciation rate back from these fields (and the
            ' fixed credit's rate from txtFixerZinssatz below), so they show what the project holds.
            Me.txtVerguetungssatz.Text = CStr(p_Projekt.Wirtschaftlichkeit.Verguetung.Verguetungssatz)
            Me.txtVerguetungsdauer.Text = CStr(p_Projekt.Wirtschaftlichkeit.Verguetung.Laufzeit)
            Me.txtSonderAfa.Text = CStr(m_Projekt.Wirtschaftlichkeit.Finanzierung.Steuer.Sonderabschreibungen)

            ' The plant type is always forced to on-building before the feed-in tariffs are
            ' initialised.
            p_Projekt.Wirtschaftlichkeit.Anlage.Anlagentyp = Galnelio.Wirtschaftlichkeit.Konverter.Typ.Anlagentyp.AufGebaeude

            Me.InitEinspeisungsverguetungen(True)

            Me.nudSteuersatz.Value = m_Projekt.Wirtschaftlichkeit.Finanzierung.Steuer.Satz
            Me.chkVorsteuerabzug.Checked = m_Projekt.Wirtschaftlichkeit.Finanzierung.Steuer.Vorsteuerabzug
            Me.chkSonderabschreibung.Checked = m_Projekt.Wirtschaftlichkeit.Finanzierung.Steuer.Sonderabschreibung

            If m_Projekt.Wirtschaftlichkeit.Finanzierung.Steuer.Abschreibungsmethode = Galnelio.Wirtschaftlichkeit.Konverter.Typ.Abschreibungsmethode.Linear Then
                Me.cboAbschreibungsmethode.Value = Galnelio.Sprache.Texte.getText("")
            Else
                Me.cboAbschreibungsmethode.Value = Galnelio.Sprache.Texte.getText("")
            End If

            Me.numNutzungsdauer.Value = m_Projekt.Wirtschaftlichkeit.Finanzierung.Steuer.Nutzungsdauer
            Me.nudAbschreibungssatz.Value = m_Projekt.Wirtschaftlichkeit.Finanzierung.Steuer.Abschreibungssatz
            Me.chkGewerbesteuer.Checked = m_Projekt.Wirtschaftlichkeit.Finanzierung.Steuer.Gewerbesteuerpflichtig
            Me.nudHebesatz.Value = m_Projekt.Wirtschaftlichkeit.Finanzierung.Steuer.Hebesatz

            ' Once the list is non-empty, the first five entries are read, so it is expected to
            ' hold at least five values.
            If m_Projekt.Wirtschaftlichkeit.Finanzierung.Steuer.AufteilungJahre.Count > 0 Then
                Me.nudAufteilungJahr1.Value = CDec(m_Projekt.Wirtschaftlichkeit.Finanzierung.Steuer.AufteilungJahre(0))
                Me.nudAufteilungJahr2.Value = CDec(m_Projekt.Wirtschaftlichkeit.Finanzierung.Steuer.AufteilungJahre(1))
                Me.nudAufteilungJahr3.Value = CDec(m_Projekt.Wirtschaftlichkeit.Finanzierung.Steuer.AufteilungJahre(2))
                Me.nudAufteilungJahr4.Value = CDec(m_Projekt.Wirtschaftlichkeit.Finanzierung.Steuer.AufteilungJahre(3))
                Me.nudAufteilungJahr5.Value = CDec(m_Projekt.Wirtschaftlichkeit.Finanzierung.Steuer.AufteilungJahre(4))
            End If

            ' Payout equals the loan amount unless a disagio is applied. For example, 100,000 with
            ' a 5 % disagio pays out 95,000.
            auszahlung = m_Projekt.Wirtschaftlichkeit.Finanzierung.Kredit.Betrag
            If m_Projekt.Wirtschaftlichkeit.Finanzierung.MitDisagio Then
                auszahlung = m_Projekt.Wirtschaftlichkeit.Finanzierung.Kredit.Betrag * (1D - m_Projekt.Wirtschaftlichkeit.Finanzierung.Disagio / 100D)
            End If

            Me.txtKreditbetrag.Text = CStr(m_Projekt.Wirtschaftlichkeit.Finanzierung.Kredit.Betrag)
            Me.txtKreditsumme.Text = CStr(m_Projekt.Wirtschaftlichkeit.Finanzierung.Kredit.Betrag)
            Me.txtFixerZinssatz.Text = CStr(m_Projekt.Wirtschaftlichkeit.Finanzierung.Kredit.Zinssatz)
            ' The tax share is taken from the full loan amount, whereas the remaining share below
            ' uses the payout. With 100,000, 5 % disagio and a 19 % rate, the tax share is 19,000
            ' and the remainder is 95,000 × 81 / 100 = 76,950.
            Me.txtSteueranteil.Text = CStr(m_Projekt.Wirtschaftlichkeit.Finanzierung.Kredit.Betrag * m_Projekt.Wirtschaftlichkeit.Finanzierung.Steuer.Satz / 100D)
            Me.txtRestanteil.Text = CStr(auszahlung * (100D - m_Projekt.Wirtschaftlichkeit.Finanzierung.Steuer.Satz) / 100D)
            Me.txtAuszahlung.Text = CStr(auszahlung)

            ' Runs only after the credit fields are filled, and before the taxpayer and rate
            ' controls.
            Me.InitializeComponent1(p_Projekt)

            steuerzahler = m_Projekt.Wirtschaftlichkeit.Finanzierung.Steuer.Steuerzahler

            ' Only individual and corporation map to a list entry; any other taxpayer type leaves
            ' the current selection unchanged.
            If steuerzahler = Galnelio.Wirtschaftlichkeit.Konverter.Typ.Steuerzahler.Einzelperson Then
                Me.cboSteuerzahler.SelectedIndex = 0
            ElseIf steuerzahler = Galnelio.Wirtschaftlichkeit.Konverter.Typ.Steuerzahler.Koerperschaft Then
                Me.cboSteuerzahler.SelectedIndex = 1
            End If

            Me.nudEinkommensteuer.Value = m_Projekt.Wirtschaftlichkeit.Finanzierung.Steuer.Einkommensteuersatz
            Me.nudKoerperschaftsteuer.Value = m_Projekt.Wirtschaftlichkeit.Finanzierung.Steuer.Koerperschaftsteuersatz
            Me.nudSoli.Value = m_Projekt.Wirtschaftlichkeit.Finanzierung.Steuer.Solidaritaetszuschlag
            Me.nudZinssatz.Value = m_Projekt.Wirtschaftlichkeit.Finanzierung.Zinssatz
            Me.chkDisagio.Checked = m_Projekt.Wirtschaftlichkeit.Finanzierung.MitDisagio
            Me.nudDisagio.Value = m_Projekt.Wirtschaftlichkeit.Finanzierung.Disagio

            ' Repaints the control once all values are in place.
            Me.Refresh()

        End Sub

    End Class

End Namespace
