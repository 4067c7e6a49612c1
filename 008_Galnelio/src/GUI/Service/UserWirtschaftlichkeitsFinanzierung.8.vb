' Computes the financing panel of a user control, which splits the project's investment sum into
' equity and debt fields and checks the entered credits against that sum.
' AktualisierenInvestitionssumme fills the fields, then calls UpdateEigenkapital and
' BerechneErgebnis. UpdateEigenkapital and CheckTax each first remove their status monitor
' messages and then add back only those whose conditions still hold, so stale warnings disappear.
' The list helpers read the combo boxes in Panel1 to map selected names back to conditions and
' variants in m_Kreditliste. The new-credit handler allows at most three credits and redraws the
' GUI afterwards.
Imports Galnelio.Wirtschaftlichkeit


Namespace GUI.Service
Partial Public Class UserWirtschaftlichkeitsFinanzierung
    Inherits Galnelio.UserControl

#Region "Methods"

    ''' <summary>
    ''' Berechnet die reduzierte Rendite
    ''' </summary>
    Private Sub BerechneReduziertenErtrag()

        Dim GrossRendite As Double
        Dim ReduzierteInvestition As Double

        ' Bruttorendite  
        Double.TryParse(textYieldBruttoYield.Text, GrossRendite)

        'Eigenkapital
        Double.TryParse(textEigenkapital.Text, ReduzierteInvestition)

    End Sub

    ''' <summary>
    ''' Writes the investment sum into its text box and fills equity and debt from it. Example: an
    ''' investment of 200000 at 25 percent equity gives 50000 equity and 150000 debt.
    ''' </summary>
    Private Sub AktualisierenInvestitionssumme()

        textInvestitionssumme.Text = CStr(m_Projekt.Wirtschaftlichkeit.KaufmaennischeDaten.Investitionssumme.Value)

        If textInvestitionssumme.Text <> String.Empty Then

            If m_Projekt.Wirtschaftlichkeit.KaufmaennischeDaten.EigenkapitalProzent.HasValue Then

                ' CDbl parses the text that CStr just wrote, so both conversions use the same
                ' current culture.
                textEigenkapital.Text = CStr(CDbl(textInvestitionssumme.Text) * m_Projekt.Wirtschaftlichkeit.KaufmaennischeDaten.EigenkapitalProzent.Value / 100)
                textFremdkapital.Text = CStr(CDbl(textInvestitionssumme.Text) * (100 - m_Projekt.Wirtschaftlichkeit.KaufmaennischeDaten.EigenkapitalProzent.Value) / 100)

            ElseIf m_Projekt.Wirtschaftlichkeit.KaufmaennischeDaten.ReduzierteInvestition Then

                ' With no equity percentage but a reduced investment, equity shows 0 and debt
                ' takes the value of the reduced-investment text box.
                textEigenkapital.Text = CStr(0)
                textFremdkapital.Text = textReduzierteInvestition.Text

            Else

                textEigenkapital.Text = CStr(0)
                textFremdkapital.Text = textInvestitionssumme.Text

            End If

            ' Runs only when an investment sum is shown; the else branch clears all three fields
            ' instead.
            UpdateEigenkapital()

        Else

            textEigenkapital.Text = String.Empty
            textFremdkapital.Text = String.Empty
            textrestEK.Text = String.Empty

        End If

        ' BerechneErgebnis runs on both branches, including after the fields are cleared.
        BerechneErgebnis()

    End Sub


    ''' <summary>
    ''' Computes the equity left after the credits, shows it in textrestEK and raises at most one of
    ''' three credit status messages.
    ''' </summary>
    Private Sub UpdateEigenkapital()

        Dim Kreditsumme As Single
        Dim KreditInvestition As Single
        Dim Investitionssumme As Decimal
        Dim Toleranz As Single
        Dim msg As Galnelio.Controls.StatusMonitor.Objekt
        Dim Eigenkapital As Single
        Dim Resteigenkapital As Single
        Dim i As Integer

        Investitionssumme = m_Projekt.Wirtschaftlichkeit.KaufmaennischeDaten.Investitionssumme.Value

        ' Reduzierte Investition berücksichtigen
        If m_Projekt.Wirtschaftlichkeit.KaufmaennischeDaten.ReduzierteInvestition Then
            ' A reduction shrinks the base for every later comparison, e.g. 200000 with
            ' ReduzierungProzent 10 becomes 180000.
            Investitionssumme = m_Projekt.Wirtschaftlichkeit.KaufmaennischeDaten.Investitionssumme.Value *
                                (1 - m_Projekt.Wirtschaftlichkeit.KaufmaennischeDaten.ReduzierungProzent / 100)
        End If

        ' GetValueOrDefault makes Eigenkapital 0 when no equity percentage is set.
        Eigenkapital = Investitionssumme * m_Projekt.Wirtschaftlichkeit.KaufmaennischeDaten.EigenkapitalProzent.GetValueOrDefault() / 100

        If m_Projekt.Wirtschaftlichkeit.KaufmaennischeDaten.EigenkapitalProzent.HasValue Then
            Toleranz = 0
        Else
            Toleranz = Eigenkapital
        End If

        ' Meldungen zurücksetzen
        msg = New Galnelio.Controls.StatusMonitor.Objekt(
             Galnelio.Controls.StatusMonitor.Message.CHECKFAULT_CREDITINVESTGROSS, Galnelio.Controls.StatusMonitor.Farbe.NOTOK, Galnelio.Controls.StatusMonitor.Show.ALWAYS)
        ' Each message is removed through a new object with the same message, colour and display
        ' mode, so none from an earlier run survives.
        RemoveObjekt(msg)

        msg = New Galnelio.Controls.StatusMonitor.Objekt(
             Galnelio.Controls.StatusMonitor.Message.CHECKFAULT_CREDITINVESTGROSS2, Galnelio.Controls.StatusMonitor.Farbe.NOTOK, Galnelio.Controls.StatusMonitor.Show.ALWAYS)
        RemoveObjekt(msg)

        msg = New Galnelio.Controls.StatusMonitor.Objekt(
             Galnelio.Controls.StatusMonitor.Message.CHECKFAULT_CREDIT, Galnelio.Controls.StatusMonitor.Farbe.NOTOK, Galnelio.Controls.StatusMonitor.Show.ALWAYS)
        RemoveObjekt(msg)

        ' Ohne Kredite nur das Eigenkapital anzeigen
        If m_Credits Is Nothing Then
            ' Without a credit list, the project's own equity is shown and no credit message is
            ' added.
            textrestEK.Text = CStr(m_Projekt.Wirtschaftlichkeit.Eigenkapital)
            Exit Sub
        End If

        ' Kreditsumme adds up the credit amounts. KreditInvestition adds the investment each
        ' credit finances: a Betrag of 90000 at Finanzierungsanteil 60 counts as 150000.
        For i = 0 To m_Credits.Count - 1

            Kreditsumme += m_Credits(i).Betrag

            If m_Credits(i).GetVariante() IsNot Nothing Then
                If m_Credits(i).GetVariante().Finanzierungsanteil <> 0 Then
                    KreditInvestition += m_Credits(i).Betrag * 100 / m_Credits(i).GetVariante().Finanzierungsanteil
                Else
                    ' Credits without a variant, or whose variant has a zero share, add nothing,
                    ' which also avoids dividing by zero.
                    KreditInvestition += 0
                End If
            Else
                KreditInvestition += 0
            End If

        Next

        ' By default the remainder is the investment minus all credits, e.g. 180000 - 120000 =
        ' 60000.
        Resteigenkapital = Investitionssumme - Kreditsumme

        ' Restliches Fremdkapital anzeigen
        If checkRestFremdkapital.Checked AndAlso m_Projekt IsNot Nothing AndAlso
           m_Projekt.Wirtschaftlichkeit IsNot Nothing AndAlso m_Projekt.Wirtschaftlichkeit.KaufmaennischeDaten IsNot Nothing Then
            ' When the checkbox is checked, the remainder is measured against the debt share
            ' instead, e.g. 180000 at 25 percent gives 135000 - Kreditsumme. Here
            ' EigenkapitalProzent is read through Value, so it must hold a value.
            Resteigenkapital = Investitionssumme * (100 - m_Projekt.Wirtschaftlichkeit.KaufmaennischeDaten.EigenkapitalProzent.Value) / 100 - Kreditsumme
        End If

        If Resteigenkapital < 0 Then
            ' A negative remainder is shown as 0.
            textrestEK.Text = CStr(0)
        Else
            textrestEK.Text = CStr(Resteigenkapital)
        End If

        'Check for created Conditions
        If KreditInvestition > Investitionssumme And KreditInvestition <= Investitionssumme + Toleranz Then

            ' The first case covers credit-financed investment that exceeds the investment but
            ' stays within investment plus Toleranz.
            msg = New Galnelio.Controls.StatusMonitor.Objekt(
                 Galnelio.Controls.StatusMonitor.Message.CHECKFAULT_CREDITINVESTGROSS, Galnelio.Controls.StatusMonitor.Farbe.NOTOK, Galnelio.Controls.StatusMonitor.Show.ALWAYS)

            AddObjekt(msg)

        ElseIf KreditInvestition > Investitionssumme + Toleranz And Kreditsumme <= Investitionssumme + Eigenkapital Then

            ' The second case covers financed investment beyond the tolerance while the plain
            ' credit sum still fits within investment plus equity.
            msg = New Galnelio.Controls.StatusMonitor.Objekt(
                 Galnelio.Controls.StatusMonitor.Message.CHECKFAULT_CREDITINVESTGROSS2, Galnelio.Controls.StatusMonitor.Farbe.NOTOK, Galnelio.Controls.StatusMonitor.Show.ALWAYS)

            AddObjekt(msg)

        ElseIf Kreditsumme > Investitionssumme + Eigenkapital Then

            ' The last case covers a credit sum over investment plus equity, e.g. 230000 against
            ' 180000 + 45000.
            msg = New Galnelio.Controls.StatusMonitor.Objekt(
                 Galnelio.Controls.StatusMonitor.Message.CHECKFAULT_CREDIT, Galnelio.Controls.StatusMonitor.Farbe.NOTOK, Galnelio.Controls.StatusMonitor.Show.ALWAYS)

            AddObjekt(msg)

        End If

    End Sub

    ''' <summary>
    ''' Checks the tax inputs and replaces the income-tax and business-tax status messages.
    ''' </summary>
    Private Sub CheckTax()

        Dim missingIncomeTax As Galnelio.Controls.StatusMonitor.Objekt
        Dim missingIncomeTaxProzent As Galnelio.Controls.StatusMonitor.Objekt

        ' During initialisation the messages are left untouched.
        If m_ByInit Then Exit Sub

        missingIncomeTax = New Galnelio.Controls.StatusMonitor.Objekt(
        Galnelio.Controls.StatusMonitor.Message.CHECKFAULT_MISSINGINCOMETAX, Galnelio.Controls.StatusMonitor.Farbe.NOTOK, Galnelio.Controls.StatusMonitor.Show.ALWAYS)

        RemoveObjekt(missingIncomeTax)

        missingIncomeTaxProzent = New Galnelio.Controls.StatusMonitor.Objekt(
         Galnelio.Controls.StatusMonitor.Message.CHECKFAULT_BUSINESSTAX, Galnelio.Controls.StatusMonitor.Farbe.NOTOK, Galnelio.Controls.StatusMonitor.Show.ALWAYS)

        RemoveObjekt(missingIncomeTaxProzent)

        ' if Income Tax not Set
        If checkSteuern.Checked And numericEinkommensteuer.Value <= 0 Then

            ' The income-tax message is added when taxes are enabled and the income tax is zero or
            ' negative.
            AddObjekt(missingIncomeTax)

        End If

        ' The business-tax check runs only for the legal form at combo index 1 and flags a
        ' Hebesatz under 100 or a Messzahl over 10.
        If checkSteuern.Checked AndAlso comboRechtsform.SelectedIndex = 1 Then

            If numericHebesatz.Value < 100 Or numericMesszahl.Value > 10 Then

                AddObjekt(missingIncomeTaxProzent)

            End If

        End If

    End Sub


#End Region

    ''' <summary>
    ''' Returns one condition from m_Kreditliste per credit combo box in Panel1, in control order.
    ''' The first entry whose Bezeichnung equals the selected text (case ignored, current culture)
    ''' is taken, and combos without a match add nothing.
    ''' </summary>
    Private Function getBenutzeKonditionen() As List(Of Konverter.Kreditkondition)

        Dim Kondition As New List(Of Konverter.Kreditkondition)

        For Each c As Control In Me.Panel1.Controls

            If c Is Nothing Then Continue For


            If String.IsNullOrEmpty(c.Name) Then Continue For


            ' Matches any control whose name contains c_NameComboKredit, not only an exact name.
            If c.Name.IndexOf(c_NameComboKredit) = -1 Then Continue For

            If TypeOf c Is ComboBox Then

                For i As Integer = 0 To Me.m_Kreditliste.Count - 1

                    If Me.m_Kreditliste(i).Bezeichnung.Equals(CStr(CType(c, System.Windows.Forms.ComboBox).SelectedItem),
                                                              StringComparison.CurrentCultureIgnoreCase) Then

                        Kondition.Add(Me.m_Kreditliste.Item(i))

                        Exit For

                    End If

                Next

            End If

        Next


        Return Kondition


    End Function

    ''' <summary>
    ''' Returns the variants whose names match the selection of each variant combo box in Panel1,
    ''' searching every credit's VariantenListe.
    ''' </summary>
    Private Function getBenutzeVarianten() As List(Of Konverter.Variante)

        Dim Variante As New List(Of Konverter.Variante)

        Try

            For Each c As Control In Me.Panel1.Controls

                If c Is Nothing Then Continue For


                If String.IsNullOrEmpty(c.Name) Then Continue For


                ' Like the condition lookup, this matches any control name containing
                ' c_NameComboVariante.
                If c.Name.IndexOf(c_NameComboVariante) = -1 Then Continue For

                If TypeOf c Is ComboBox Then

                    For i As Integer = 0 To Me.m_Kreditliste.Count - 1

                        If Me.m_Kreditliste(i) Is Nothing Then Continue For

                        If Me.m_Kreditliste(i).VariantenListe Is Nothing Then Continue For

                        For k As Integer = 0 To Me.m_Kreditliste(i).VariantenListe.Count - 1

                            If Me.m_Kreditliste(i).VariantenListe IsNot Nothing Then

                                If Me.m_Kreditliste(i).VariantenListe(k) Is Nothing Then Continue For

                                If Me.m_Kreditliste(i).VariantenListe(k).Name.Equals(CStr(CType(c, System.Windows.Forms.ComboBox).SelectedItem),
                                                                                     StringComparison.CurrentCultureIgnoreCase) Then

                                    Variante.Add(Me.m_Kreditliste(i).VariantenListe(k))

                                    ' This leaves only the loop over one credit's variants, so
                                    ' equally named variants of other credits are also added.
                                    Exit For

                                End If
                            End If

                        Next
                    Next
                End If

            Next

        Catch ex As Exception


        End Try


        ' An exception ends the scan, and the variants gathered up to that point are returned.
        Return Variante


    End Function

#Region "Event-Handler"
    ''' <summary>
    ''' Füge ein neuen Kredit hinzu
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub buNeuKredit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

        ' Saves the current credits first, then creates the control and credit lists if they are
        ' missing. A credit form opens only while fewer than three credits exist, and the counter
        ' rises after the form returns. ZeichnenGUI runs even when the limit is reached.
        SpeichereKredite()

        ' Create Control Dictionary
        If m_KreditControls Is Nothing Then m_KreditControls = New List(Of List(Of Control))

        ' Create List of removable Controls
        If m_ZuentfernendenControls Is Nothing Then m_ZuentfernendenControls = New List(Of Control)

        ' Create Kreditliste if not existing
        If Me.m_Credits Is Nothing Then m_Credits = New List(Of Konverter.Kredit)

        ' add Credit only if less than 3 Credits
        If m_AnzahlKredite < 3 Then

            ' Zeige Kredit-Form
            ShowCreditForm(-1)

            ' Erhöhe Kredit nach neuem Kredit
            m_AnzahlKredite += 1

        End If

        ' Zeichnen nach allen hinzugekommenen Controls
        ZeichnenGUI()

    End Sub

#End Region

End Class
End Namespace
