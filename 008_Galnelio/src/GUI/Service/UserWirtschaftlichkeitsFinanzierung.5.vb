' Part of the economics page that moves values between its controls and the project's economics
' model. SaveMe reads the credit, cost, remuneration, own-consumption, tax and equity controls and
' writes them into m_Projekt.Wirtschaftlichkeit. It also replaces the stored credit list with the
' page's m_Credits. setAktiv goes the other way: it resets the page, raises
' wirtschaftlichkeitsDatenHolen with schreibeWerteAufGui as the callback so handlers can fill the
' controls, then refreshes the remuneration status message and enables credit selection only under
' a financing licence. setVerguetungsstandInfotext keeps one remuneration info entry in the status
' monitor, chosen by the stored year and month.
Imports Galnelio.Wirtschaftlichkeit.Konverter

Namespace GUI.Service
Partial Public Class UserWirtschaftlichkeitsFinanzierung
    Inherits Galnelio.UserControl
    Implements Galnelio.Navigation.IControlUserMainFrame, Galnelio.Controls.IReloadable

#Region "Fields"

#End Region

#Region "Methods"

    ''' <summary>
    ''' Empty text boxes are stored as 0. Any other text goes through CDec or CInt, so non-numeric
    ''' text raises an exception partway through, and the fields assigned before it keep their new
    ''' values.
    ''' </summary>
    Public Sub SaveMe() Implements Galnelio.Controls.IReloadable.SaveMe
        Dim jahr As Integer

        If txtKreditbetrag.Text = String.Empty Then
            m_Projekt.Wirtschaftlichkeit.Finanzierung.Kredit.Betrag = 0
        Else
            m_Projekt.Wirtschaftlichkeit.Finanzierung.Kredit.Betrag = CDec(txtKreditbetrag.Text)
        End If
        If txtFixerZinssatz.Text = String.Empty Then
            m_Projekt.Wirtschaftlichkeit.Finanzierung.Kredit.Zinssatz = 0
        Else
            m_Projekt.Wirtschaftlichkeit.Finanzierung.Kredit.Zinssatz = CDec(txtFixerZinssatz.Text)
        End If

        ' The investment is stored as a lump sum (the page's one field), the plant size and yield as typed.
        m_Projekt.Wirtschaftlichkeit.Finanzierung.Investitionskosten.Berechnungsart = BerechnungInvestitionskosten.Pauschal
        If txtAnschaffung.Text = String.Empty Then
            m_Projekt.Wirtschaftlichkeit.Kosten.Anschaffung = 0
        Else
            m_Projekt.Wirtschaftlichkeit.Kosten.Anschaffung = CDec(txtAnschaffung.Text)
        End If
        ' berechneErtrag runs after the acquisition cost is written, so it sees the value just
        ' saved.
        berechneErtrag()

        ' Operating costs are always marked as absolute amounts here, matching the plain values
        ' typed into maintenance, insurance and other costs.
        m_Projekt.Wirtschaftlichkeit.Betriebskosten.Angabe = BetriebskostenAngabe.Absolut
        If txtWartung.Text = String.Empty Then
            m_Projekt.Wirtschaftlichkeit.Betriebskosten.Wartung = 0
        Else
            m_Projekt.Wirtschaftlichkeit.Betriebskosten.Wartung = CDec(txtWartung.Text)
        End If
        If txtVersicherung.Text = String.Empty Then
            m_Projekt.Wirtschaftlichkeit.Betriebskosten.Versicherung = 0
        Else
            m_Projekt.Wirtschaftlichkeit.Betriebskosten.Versicherung = CDec(txtVersicherung.Text)
        End If

        If String.IsNullOrEmpty(txtVerguetungssatz.Text) Then
            m_Projekt.Wirtschaftlichkeit.Verguetung.Verguetungssatz = 0
        Else
            m_Projekt.Wirtschaftlichkeit.Verguetung.Verguetungssatz = CDec(txtVerguetungssatz.Text)
        End If
        If String.IsNullOrEmpty(txtVerguetungsdauer.Text) Then
            m_Projekt.Wirtschaftlichkeit.Verguetung.Laufzeit = 0
        Else
            m_Projekt.Wirtschaftlichkeit.Verguetung.Laufzeit = CInt(txtVerguetungsdauer.Text)
        End If
        If numEigenverbrauch.Text = String.Empty Then
            m_Projekt.Wirtschaftlichkeit.Verguetung.Eigenverbrauchsanteil = 0
        Else
            m_Projekt.Wirtschaftlichkeit.Verguetung.Eigenverbrauchsanteil = CDec(numEigenverbrauch.Text)
        End If
        m_Projekt.Wirtschaftlichkeit.WirtEigenstromnutzung = Me.UserWirtschaftlichkeitEigenverbrauch1.LeseWerte()
        ' The month is the zero-based combo index plus one: the first entry gives 1, the twelfth
        ' gives 12, and no selection (-1) gives 0.
        m_Projekt.Wirtschaftlichkeit.Verguetung.Monat = cboMonat.SelectedIndex + 1
        ' With no plant type selected, -1 is stored. IIf evaluates both branches before CInt
        ' converts the chosen one.
        m_Projekt.Wirtschaftlichkeit.Verguetung.Anlagenart = CInt(IIf(cboAnlagenart.SelectedValue <> Nothing, cboAnlagenart.SelectedValue, -1))

        If txtSonstigeKosten.Text = String.Empty Then
            m_Projekt.Wirtschaftlichkeit.Betriebskosten.Sonstige = 0
        Else
            m_Projekt.Wirtschaftlichkeit.Betriebskosten.Sonstige = CDec(txtSonstigeKosten.Text)
        End If

        If String.IsNullOrEmpty(cboJahr.Text) Then
            jahr = 0
        Else
            jahr = CInt(cboJahr.Text)
        End If
        ' The year is checked with its parsed value before it is stored. An empty box gives 0.
        pruefeVerguetungsjahr(jahr)
        m_Projekt.Wirtschaftlichkeit.Verguetung.Jahr = jahr

        m_Projekt.Wirtschaftlichkeit.Finanzierungsart = getFinanzierungsart()

        m_Projekt.Wirtschaftlichkeit.Finanzierung.Steuer.Umsatzsteuerpflichtig = chkVorsteuerabzug.Checked
        ' The VAT rate is written only when input tax deduction is ticked. When it is not ticked,
        ' the previously stored rate is left unchanged.
        If chkVorsteuerabzug.Checked Then
            m_Projekt.Wirtschaftlichkeit.Finanzierung.Steuer.Umsatzsteuersatz = nudSteuersatz.Value
        End If
        m_Projekt.Wirtschaftlichkeit.Finanzierung.Steuer.Gewerbesteuerpflichtig = chkGewerbesteuer.Checked
        m_Projekt.Wirtschaftlichkeit.Finanzierung.Steuer.Bundesland = CInt(cboBundesland.SelectedValue)
        m_Projekt.Wirtschaftlichkeit.Finanzierung.Steuer.Ertragssteuersatz = nudEinkommensteuer.Value
        m_Projekt.Wirtschaftlichkeit.Finanzierung.Steuer.Sonderabschreibung = chkSonderAfa.Checked
        m_Projekt.Wirtschaftlichkeit.Finanzierung.Steuer.Sonderabschreibungen = txtSonderAfa.Value

        ' A new list replaces the old one on each save and always holds five entries, in the order
        ' of nudAufteilungJahr1 to nudAufteilungJahr5.
        m_Projekt.Wirtschaftlichkeit.Finanzierung.Steuer.AufteilungJahre = New List(Of Integer)
        m_Projekt.Wirtschaftlichkeit.Finanzierung.Steuer.AufteilungJahre.Add(CInt(nudAufteilungJahr1.Value))
        m_Projekt.Wirtschaftlichkeit.Finanzierung.Steuer.AufteilungJahre.Add(CInt(nudAufteilungJahr2.Value))
        m_Projekt.Wirtschaftlichkeit.Finanzierung.Steuer.AufteilungJahre.Add(CInt(nudAufteilungJahr3.Value))
        m_Projekt.Wirtschaftlichkeit.Finanzierung.Steuer.AufteilungJahre.Add(CInt(nudAufteilungJahr4.Value))
        m_Projekt.Wirtschaftlichkeit.Finanzierung.Steuer.AufteilungJahre.Add(CInt(nudAufteilungJahr5.Value))

        ' Only an empty combo text gives linear depreciation. Any text at all, whatever entry it
        ' is, gives degressive.
        If cboAbschreibungsmethode.Text = "" Then
            m_Projekt.Wirtschaftlichkeit.Finanzierung.Steuer.Abschreibungsmethode = Typ.Abschreibungsmethode.Linear
        Else
            m_Projekt.Wirtschaftlichkeit.Finanzierung.Steuer.Abschreibungsmethode = Typ.Abschreibungsmethode.Degressiv
        End If

        ' The model list is created if it is missing, then cleared and refilled from m_Credits, so
        ' after saving it holds exactly the page's credits in the same order.
        If m_Projekt.Wirtschaftlichkeit.Finanzierung.KreditListe Is Nothing Then
            m_Projekt.Wirtschaftlichkeit.Finanzierung.KreditListe = New List(Of Kredit)
        End If
        m_Projekt.Wirtschaftlichkeit.Finanzierung.KreditListe.Clear()
        For i As Integer = 0 To m_Credits.Count - 1
            m_Projekt.Wirtschaftlichkeit.Finanzierung.KreditListe.Add(m_Credits(i))
        Next

        ' Only the first entry means an individual taxpayer. Every other index, including -1 for
        ' no selection, stores a corporation.
        If cboSteuerzahler.SelectedIndex = 0 Then
            m_Projekt.Wirtschaftlichkeit.Finanzierung.Steuer.Steuerzahlerart = Typ.Steuerzahler.Einzelperson
        Else
            m_Projekt.Wirtschaftlichkeit.Finanzierung.Steuer.Steuerzahlerart = Typ.Steuerzahler.Koerperschaft
        End If

        m_Projekt.Wirtschaftlichkeit.Finanzierung.Steuer.Kirchensteuersatz = txtKirchensteuer.Value
        m_Projekt.Wirtschaftlichkeit.Finanzierung.Steuer.Ueberschussbeteiligung = txtUeberschussbeteiligung.Value
        m_Projekt.Wirtschaftlichkeit.Finanzierung.Steuer.SonstigerSteuersatz = txtSonstigeSteuer.Value
        m_Projekt.Wirtschaftlichkeit.Finanzierung.Eigenkapitalanteil = txtEigenkapitalanteil.Value
        m_Projekt.Wirtschaftlichkeit.Finanzierung.KreditTilgungDurchSteuerersparnis = CHKKreditTilgungDurchSteuerersparnis.Checked
        m_Projekt.Wirtschaftlichkeit.Finanzierung.Eigenkapitalrendite = txtEigenkapitalrendite.Value
    End Sub

    ''' <summary>
    ''' Does nothing while the page is hidden. Otherwise it rebuilds the remuneration info entry,
    ''' using the year and month stored in ModPVscout.g_projekt.
    ''' </summary>
    Public Sub setVerguetungsstandInfotext()
        Dim nachricht As Galnelio.Controls.StatusMonitor.Message
        Dim eintrag As Galnelio.Controls.StatusMonitor.Objekt

        If Not Me.Visible Then
            Return
        End If

        ' Entries for messages 231 and 232 are removed first, so repeated calls leave at most one
        ' remuneration info entry instead of adding another each time.
        entferneEintrag(getMeldung(231))
        entferneEintrag(getMeldung(232))

        ' Example: Jahr 2012 with Monat 4 or later selects the from-April-2012 text. Jahr 2012
        ' with Monat 3, or any other year, selects the general text.
        If m_Projekt IsNot Nothing _
            AndAlso ModPVscout.g_projekt.Wirtschaftlichkeit IsNot Nothing _
            AndAlso ModPVscout.g_projekt.Wirtschaftlichkeit.Verguetung IsNot Nothing _
            AndAlso ModPVscout.g_projekt.Wirtschaftlichkeit.Verguetung.Jahr = 2012 _
            AndAlso ModPVscout.g_projekt.Wirtschaftlichkeit.Verguetung.Monat >= 4 Then
            nachricht = Galnelio.Controls.StatusMonitor.Message.WS_VERGUETUNG_INFOTEXT_ABAPRIL2012
        Else
            nachricht = Galnelio.Controls.StatusMonitor.Message.WS_VERGUETUNG_INFOTEXT
        End If

        eintrag = New Galnelio.Controls.StatusMonitor.Objekt(nachricht, Galnelio.Controls.StatusMonitor.Farbe.OK, Galnelio.Controls.StatusMonitor.Show.ALWAYS)
        AddObjekt(eintrag)
    End Sub

    ''' <summary>
    ''' The control is reset before data is requested, so values not supplied by the handlers do not
    ''' linger from an earlier project.
    ''' </summary>
    Public Sub setAktiv() Implements Galnelio.Navigation.IControlUserMainFrame.setAktiv
        ResetMe()

        Me.Cursor = Cursors.WaitCursor
        ' RaiseEvent calls the handlers synchronously, so the wait cursor stays until they have
        ' passed the data to schreibeWerteAufGui.
        RaiseEvent wirtschaftlichkeitsDatenHolen(Me, AddressOf schreibeWerteAufGui)
        Me.Cursor = Cursors.Default

        ' Runs after the data fetch, while the page is visible, because
        ' setVerguetungsstandInfotext returns early when it is not.
        setVerguetungsstandInfotext()

        ' The credit selection is activated only when financing is licensed. Otherwise it stays
        ' disabled and its setAktiv is not called.
        If ModStart.isFinanzierungLizenziert() Then
            KreditAuswahl.Enabled = True
            KreditAuswahl.setAktiv()
        Else
            KreditAuswahl.Enabled = False
        End If

        Me.Enabled = True
    End Sub

#End Region

End Class
End Namespace
