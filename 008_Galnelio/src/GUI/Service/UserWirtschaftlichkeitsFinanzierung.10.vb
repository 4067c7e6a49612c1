' Event handlers for the financing panel keep a list of credit objects (m_Credits) in step with
' one row of controls per credit (m_KreditControls). Both lists are indexed by the 1-based number
' parsed from the end of each control's name. A combo or field change writes to the matching
' credit and then refreshes the dependent controls in the same row. The payout amount and
' financing share fields feed each other; each acts only while its sender is enabled and disables
' the other field while writing it, so that write does not fire the reverse handler. Deleting a
' credit removes its row, then renumbers and moves up the rows below it.
Imports Galnelio
Imports Galnelio.Wirtschaftlichkeit
Imports Galnelio.Wirtschaftlichkeit.Konverter

Namespace GUI.Service
    Partial Public Class UserWirtschaftlichkeitsFinanzierung
        Inherits Galnelio.UserControl
        Implements Galnelio.Navigation.IControlUserMainFrame, Galnelio.Controls.IReloadable

#Region "Privaten Felder"

        'Die genutzten Konditionen sind in einer Liste gespeichert.
        'es werden je Kredit genutzte Felder erstellt. 

#End Region

        ''' <summary>
        ''' Removes one credit row. Its controls are hidden and queued, and are disposed only at the
        ''' start of the next delete.
        ''' </summary>
        Private Sub CreditDelete(sender As Object, e As EventArgs)
            Dim Controlndex As Integer
            Dim i As Integer
            Dim j As Integer
            Dim Position As Integer

            If TypeOf sender Is Galnelio.Controls.ButtonLanguage Then

                ' Runs backwards so that RemoveAt never shifts an entry not yet visited.
                For Position = m_ZuentfernendenControls.Count - 1 To 0 Step -1
                    m_ZuentfernendenControls(Position).Dispose()
                    m_ZuentfernendenControls.RemoveAt(Position)
                Next

                ' The number after the delete-button prefix is the 1-based credit position, so
                ' credit 2 maps to list entry 1.
                Controlndex = CInt(CType(sender, Galnelio.Controls.ButtonLanguage).Name.Substring(c_NameButtonDelete.Length))

                For j = 0 To m_KreditControls(Controlndex - 1).Count - 1
                    m_KreditControls(Controlndex - 1)(j).Visible = False
                    m_ZuentfernendenControls.Add(m_KreditControls(Controlndex - 1)(j))
                Next

                ' Controls and credit objects are removed at the same index, which keeps both
                ' lists aligned.
                m_KreditControls.RemoveAt(Controlndex - 1)
                m_Credits.RemoveAt(Controlndex - 1)

                ' Example: deleting credit 2 of 4 moves the old credits 3 and 4 to entries 1 and
                ' 2. Their names get "3"→"2" and "4"→"3", and each row moves up 28 pixels. Replace
                ' changes every occurrence of that number text in the name.
                For i = Controlndex - 1 To m_KreditControls.Count - 1
                    For j = 0 To m_KreditControls(i).Count - 1
                        m_KreditControls(i)(j).Name = m_KreditControls(i)(j).Name.Replace(CStr(i + 2), CStr(i + 1))
                        With m_KreditControls(i)(j)
                            .Top = .Top - 28
                        End With
                    Next
                Next

                m_AnzahlKredite -= 1
            End If

            Me.Refresh()

        End Sub

        ''' <summary>
        ''' Row slots used here: 1 is the variant combo, 2 is the year combo, 3 is the payout amount
        ''' text box and 4 is the financing share field.
        ''' </summary>
        Private Sub CreditChanged(sender As Object, e As EventArgs)
            If Not TypeOf sender Is Galnelio.Controls.ComboBox Then
                Exit Sub
            End If

            Dim Controlndex As Integer = CInt(CType(sender, Galnelio.Controls.ComboBox).Name.Substring(c_NameComboKredit.Length))

            ' The selected index is taken as the position in m_Kreditliste. The condition is set
            ' before the refresh calls so they read the new condition.
            m_Credits(Controlndex - 1).SetCondition(m_Kreditliste(CType(sender, Galnelio.Controls.ComboBox).SelectedIndex))

            'aktuelle Kreditdaten gleich auffrischen
            Me.InitComboBoxVariant(Controlndex - 1, m_KreditControls(Controlndex - 1)(1))
            Me.SetAmount(Controlndex - 1, m_KreditControls(Controlndex - 1)(4), m_KreditControls(Controlndex - 1)(3))
            Me.InitComboBoxYear(Controlndex - 1, m_KreditControls(Controlndex - 1)(2))

        End Sub
        ''' <summary>
        ''' Unlike a condition change, only the amount and year controls are refreshed here; the
        ''' variant combo stays as it is.
        ''' </summary>
        Private Sub VariantChanged(sender As Object, e As EventArgs)
            If Not TypeOf sender Is Galnelio.Controls.ComboBox Then
                Exit Sub
            End If

            Dim Controlndex As Integer
            Controlndex = CInt(CType(sender, Galnelio.Controls.ComboBox).Name.Substring(c_NameComboVariante.Length))

            m_Credits(Controlndex - 1).SetVariant(CType(sender, Galnelio.Controls.ComboBox).SelectedIndex)

            'aktuelle Kreditdaten gleich auffrischen
            Me.SetAmount(Controlndex - 1, m_KreditControls(Controlndex - 1)(4), m_KreditControls(Controlndex - 1)(3))
            Me.InitComboBoxYear(Controlndex - 1, m_KreditControls(Controlndex - 1)(2))

        End Sub
        ''' <summary>
        ''' Acts only when the sender is found in m_grpCreditparams and is enabled.
        ''' FinanzierungsanteilChanged disables this box while it writes it, so that write is
        ''' ignored here.
        ''' </summary>
        Private Sub AuszahlungsbetragChanged(sender As Object, e As EventArgs)
            If TypeOf sender Is Galnelio.Controls.TextBoxDescValueUnitLanguage AndAlso Not CType(Me.m_grpCreditparams.Controls(sender.Name), Galnelio.Controls.TextBoxDescValueUnitLanguage) Is Nothing AndAlso CType(Me.m_grpCreditparams.Controls(sender.Name), Galnelio.Controls.TextBoxDescValueUnitLanguage).Enabled Then

                Dim Betrag As Decimal = 0

                Try
                    ' A value that cannot be converted to Decimal is treated as 0.
                    Betrag = CDec(CType(sender, Galnelio.Controls.TextBoxDescValueUnitLanguage).Value)
                Catch ex As Exception
                    Betrag = 0
                End Try

                Dim Controlndex As Integer = CInt(CType(sender, Galnelio.Controls.TextBoxDescValueUnitLanguage).Name.Substring(c_NameLabAuszahlungsbetrag.Length))

                ' The share field is disabled while SetAmount updates it, so its own change
                ' handler skips the update.
                Me.m_grpCreditparams.Controls(m_KreditControls(Controlndex - 1)(4).Name).Enabled = False

                'schreibe nun den neuen Wert in das Kreditobject
                m_Credits(Controlndex - 1).Auszahlungsbetrag = Betrag

                Me.SetAmount(Controlndex - 1, m_KreditControls(Controlndex - 1)(4), m_KreditControls(Controlndex - 1)(3))

                Me.m_grpCreditparams.Controls(m_KreditControls(Controlndex - 1)(4).Name).Enabled = True
            End If

            Me.Refresh()

        End Sub
        ''' <summary>
        ''' Stores only the selected index; no other control of the row is refreshed.
        ''' </summary>
        Private Sub AuszahlungChanged(sender As Object, e As EventArgs)

            If Not TypeOf sender Is Galnelio.Controls.ComboBox Then
                Exit Sub
            End If

            Dim Controlndex As Integer
            Controlndex = CInt(CType(sender, Galnelio.Controls.ComboBox).Name.Substring(c_NameComboAuszahlung.Length))

            m_Credits(Controlndex - 1).SetAuszahlung(CType(sender, Galnelio.Controls.ComboBox).SelectedIndex)

        End Sub
        ''' <summary>
        ''' Computes the payout amount from the share. It returns without change while the financing
        ''' data or its Disagio is missing.
        ''' </summary>
        Private Sub FinanzierungsanteilChanged(sender As Object, e As EventArgs)

            If TypeOf sender Is System.Windows.Forms.NumericUpDown Then

                If m_Projekt.Wirtschaftlichkeit Is Nothing Then
                    Exit Sub
                End If

                If m_Projekt.Wirtschaftlichkeit.hntFinanzierung Is Nothing Then
                    Exit Sub
                End If

                If m_Projekt.Wirtschaftlichkeit.hntFinanzierung.Disagio Is Nothing Then
                    Exit Sub
                End If

                Dim Betrag As Decimal = CDec(m_Projekt.Wirtschaftlichkeit.hntFinanzierung.Gesamtbetrag)

                ' With equity, only the remaining part is financed. For example, 200000 with 20
                ' percent equity leaves 160000.
                If m_Projekt.Wirtschaftlichkeit.hntFinanzierung.MitEigenkapital Then
                    Betrag = CDec(m_Projekt.Wirtschaftlichkeit.hntFinanzierung.Gesamtbetrag) * (1 - m_Projekt.Wirtschaftlichkeit.hntFinanzierung.Eigenkapitalanteil / 100)
                End If

                If Not CType(Me.m_grpCreditparams.Controls(sender.Name), System.Windows.Forms.NumericUpDown) Is Nothing AndAlso CType(Me.m_grpCreditparams.Controls(sender.Name), System.Windows.Forms.NumericUpDown).Enabled Then

                    Dim Controlndex As Integer
                    'm_grpCreditParams als Parent
                    Controlndex = CInt(CType(sender, System.Windows.Forms.NumericUpDown).Name.Substring(c_NameNumericUpDownFinanzierungsanteil.Length))

                    Me.m_grpCreditparams.Controls(m_KreditControls(Controlndex - 1)(3).Name).Enabled = False

                    ' Continuing the example, a share of 50 and a Disagio of 5 give 50/100 ×
                    ' 160000 × 95/100 = 76000. The value is rounded to two decimals through the
                    ' text format.
                    m_Credits(Controlndex - 1).Auszahlungsbetrag = CDec((CType(sender, System.Windows.Forms.NumericUpDown).Value / 100 * Betrag * (100 - CDec(m_Projekt.Wirtschaftlichkeit.hntFinanzierung.Disagio)) / 100).ToString("0.00"))

                    CType(m_KreditControls(Controlndex - 1)(3), Galnelio.Controls.TextBoxDescValueUnitLanguage).SetValue(CStr(m_Credits(Controlndex - 1).Auszahlungsbetrag))

                    ' Re-enabled only after SetValue, so the text box handler does not write the
                    ' amount back.
                    Me.m_grpCreditparams.Controls(m_KreditControls(Controlndex - 1)(3).Name).Enabled = True
                End If
            End If

            Me.Refresh()

        End Sub

        ''' <summary>
        ''' Stores the chosen useful life and rebuilds the depreciation combo for it.
        ''' </summary>
        Private Sub comboWirtschaftlicheNutzungsdauer_SelectedIndexChanged(sender As Object, e As EventArgs)
            Dim index As Integer

            If m_Projekt Is Nothing Then
                Exit Sub
            End If

            If Me.comboWirtschaftlicheNutzungsdauer.Text = "" Then
                index = 0
                InitComboAbschreibungsdauer(0)
            Else
                ' The item's value is used, not its position; an empty text counts as 0 years.
                index = CInt(Me.comboWirtschaftlicheNutzungsdauer.SelectedItem)
                InitComboAbschreibungsdauer(index)

            End If

            m_Projekt.Wirtschaftlichkeit.wrtRechnung.Nutzungsdauer = index

        End Sub

    End Class
End Namespace
