' Price-calculation control that shows a base price, five extra name/price rows, a discount
' percent and the totals derived from them. Every total comes from
' getZusatzzeilenSummeMitAnlagenpreis, which adds the base price box to the five extra-row values;
' ProduktpreisChanged, startePreiseAktualisieren and setSpezSumme all build on it. A reload calls
' the main frame first, then schreibeWerte, then setSpezSumme, so the spec sum is built from
' freshly written rows. Row values, the discount and the bill of materials come from listeners of
' raised events rather than being loaded here.
Imports Galnelio.CAD
Imports Galnelio.Stueckliste
Imports Galnelio.Angebot

Namespace GUI.Warenkorb
Partial Public Class UserPreiskalkulation_WelroNo
    Inherits Galnelio.UserControl
    Implements Galnelio.Navigation.IControlUserMainFrame
    Implements Galnelio.Controls.IReloadable

    ''' <summary>
    ''' Bill of materials the control works on; schreibeWerte takes it from the project, or from the
    ''' event-supplied copy when the two differ.
    ''' </summary>
    Private m_stueckliste As BillOfMaterials

    ''' <summary>
    ''' Format string; String.Format with a row number from 1 to 5 gives the name of that row's
    ''' product-name box inside tlpEingabezeilen.
    ''' </summary>
    Private txtProduktName As String

    ''' <summary>
    ''' Same as txtProduktName, but for the row's price box.
    ''' </summary>
    Private txtPreisName As String

    Public Event SetzeDatenbankenenAngebotdaten As SetzeDatenbankenenAngebotdatenEventHandler


#Region "weitere Angebotsdokumente Fenster"

    ''' <summary>
    ''' Offer data is saved before the printout form is built, so the form sees the current values;
    ''' the Finally block resumes the main form layout and disposes the form even after an error
    ''' message.
    ''' </summary>
    Private Sub btnBuildAngebotsAusdruck_Click(sender As System.Object, e As System.EventArgs)
        Dim frm As FrmEigenerAngebotsausdruck = Nothing
        ModWelroNo.g_frmMain.SuspendLayout()
        Try
            Me.speichereAngebotsdaten()
            frm = New FrmEigenerAngebotsausdruck(ModWelroNo.g_frmMain)
            If frm.IstInitialisiert Then
                frm.ShowDialog()
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        Finally
            ModWelroNo.g_frmMain.ResumeLayout()
            If frm IsNot Nothing Then frm.Dispose()
        End Try
    End Sub

#End Region

#Region "4 PublicMethods"

    ''' <summary>
    ''' Total is the base price plus the extra rows; the end price applies the discount, e.g. total
    ''' 1000 with discount 5 gives 1000 * 95 / 100 = 950. An empty discount is set to 0 and the end
    ''' price is left unchanged; conversion errors from half-typed input are swallowed.
    ''' </summary>
    Private Sub ProduktpreisChanged(ByVal p_sender As Object, ByVal p_e As System.EventArgs)
        Try
            disableSpeichernButton()
            Me.txtGesamtpreis.Text = getZusatzzeilenSummeMitAnlagenpreis()
            If Not Me.txtNachlassProzent.Text = String.Empty Then
                Me.txtEndpreis.Text = getZusatzzeilenSummeMitAnlagenpreis() * (100 - Me.txtNachlassProzent.Text) / 100
            Else
                Me.txtNachlassProzent.Text = 0
            End If
        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' Um die Aktualisierung für die User zu erleichtern.
    ''' </summary>
    Private Sub btnPreiseAktualisieren_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        ModWelroNo.g_frmMain.Cursor = Cursors.WaitCursor
        Me.startePreiseAktualisieren()
        ModWelroNo.g_frmMain.Cursor = Cursors.Default
    End Sub

#End Region

#Region "5 PrivateMethods"
#Region "5.02 Reload"

    Private Sub reloadPreiskalkulationComplete()
        Control_MainFrame.fortfuehrenNeuladen_Click()
        Me.schreibeWerte()
        Me.setSpezSumme()
    End Sub

#End Region

    ''' <summary>
    ''' Shows the refreshed list price, then adds getAnlagengroessekWp as a percentage markup when
    ''' it is positive: 2000 with 10 gives 2000 * 110 / 100 = 2200; otherwise the price is copied
    ''' unchanged.
    ''' </summary>
    Private Sub startePreiseAktualisieren()
        Dim preis As Decimal
        preis = gotoArtikelpreisAktualisieren(True)
        Me.txtListenpreis.Text = preis
        If Not g_projekt.getAnlagengroessekWp Is Nothing Then
            If g_projekt.getAnlagengroessekWp > 0 Then
                Me.txtPreis.Text = preis * ((100 + g_projekt.getAnlagengroessekWp) / 100)
            Else
                Me.txtPreis.Text = preis
            End If
        Else
            Me.txtPreis.Text = preis
        End If
        disableSpeichernButton()
        Me.txtGesamtpreis.Text = getZusatzzeilenSummeMitAnlagenpreis()
    End Sub

#Region "5.03 GridEingabe"

#Region "5.03.01 GridBearbeiten"
    ''' <summary>
    ''' Returns row number -&gt; [name, price] for rows 1 to 5; both entries stay empty strings when
    ''' no price box is found. Find(...)(0) throws when a box is missing, and the catch then returns
    ''' the rows gathered so far.
    ''' </summary>
    Private Function getZusatzpreisListe() As Dictionary(Of Integer, List(Of String))
        Dim anzahlZeilen As Integer = 5
        Dim tempDic As New Dictionary(Of Integer, List(Of String))
        Dim currentZeile As String = ""

        Try
            For zeile As Integer = 1 To anzahlZeilen
                Dim res As List(Of String) = New List(Of String)
                res.Add("") ' Bezeichnung
                res.Add("") ' Preis

                Dim currentTbProduktName As Control = Nothing
                currentTbProduktName = Me.tlpEingabezeilen.Controls.Find(String.Format(txtProduktName, zeile), True)(0)

                Dim currentTbPreisName As Control = Nothing
                currentTbPreisName = Me.tlpEingabezeilen.Controls.Find(String.Format(txtPreisName, zeile), True)(0)

                If Not currentTbProduktName Is Nothing Then
                    ' currentZeile is a String and is converted back to an Integer key when added.
                    currentZeile = zeile
                End If
                If Not currentTbPreisName Is Nothing Then
                    res.Item(0) = CType(currentTbProduktName, Galnelio.Controls.TextBoxMaskedLanguage).Text
                    res.Item(1) = CType(currentTbPreisName, Galnelio.Controls.TextBoxMaskedLanguage).Value
                End If
                If Not String.IsNullOrEmpty(currentZeile) Then
                    tempDic.Add(currentZeile, res)
                End If

            Next
        Catch ex As Exception
        End Try
        Return tempDic
    End Function

    ''' <summary>
    ''' An empty base price counts as zero; CDec throws on non-numeric text, which the callers'
    ''' handlers deal with.
    ''' </summary>
    Private Function getZusatzzeilenSummeMitAnlagenpreis() As Decimal
        Dim summePreiszeilen As Decimal
        summePreiszeilen = 0

        If Not Me.txtPreis.Text = String.Empty Then
            summePreiszeilen = summePreiszeilen + CDec(Me.txtPreis.Text)
        End If

        summePreiszeilen = summePreiszeilen + getZusatzzeilenSumme()
        Return summePreiszeilen
    End Function

    ''' <summary>
    ''' Empty rows are skipped; e.g. rows "100", "", "50", "", "" sum to 150.
    ''' </summary>
    Private Function getZusatzzeilenSumme() As Decimal
        Dim summePreiszeilen As Decimal
        summePreiszeilen = 0
        If Not Me.txtZeile1Wert.Text = String.Empty Then
            summePreiszeilen = summePreiszeilen + CDec(Me.txtZeile1Wert.Text)
        End If
        If Not Me.txtZeile2Wert.Text = String.Empty Then
            summePreiszeilen = summePreiszeilen + CDec(Me.txtZeile2Wert.Text)
        End If
        If Not Me.txtZeile3Wert.Text = String.Empty Then
            summePreiszeilen = summePreiszeilen + CDec(Me.txtZeile3Wert.Text)
        End If
        If Not Me.txtZeile4Wert.Text = String.Empty Then
            summePreiszeilen = summePreiszeilen + CDec(Me.txtZeile4Wert.Text)
        End If
        If Not Me.txtZeile5Wert.Text = String.Empty Then
            summePreiszeilen = summePreiszeilen + CDec(Me.txtZeile5Wert.Text)
        End If
        Return summePreiszeilen
    End Function


#End Region

    Private Sub setSpezSumme()
        ' Math.Round on a Decimal rounds halves to even: 2.5 gives 2 and 3.5 gives 4.
        Me.txtSpezSumme.Text = Math.Round(getZusatzzeilenSummeMitAnlagenpreis())
    End Sub

    ''' <summary>
    ''' Raises events that fill the bill of materials, the row values and two numbers, then writes
    ''' them into the input rows.
    ''' </summary>
    Private Sub schreibeWerte()
        Dim res_listeWerten As Dictionary(Of Integer, List(Of String))
        Dim res_lbArtikelKW As Decimal
        Dim res_ProduktpreisKW As Decimal

        Dim beeinflussendeWerte_pass As BillOfMaterials = Nothing

        res_listeWerten = New Dictionary(Of Integer, List(Of String))
        Dim isdifferent As Boolean = False
        Dim zeile As Integer = 1

        RaiseEvent getStueckliste(Me, beeinflussendeWerte_pass)
        RaiseEvent getPreiskalkulationWerte(Me, res_listeWerten, res_lbArtikelKW, res_ProduktpreisKW)

        m_stueckliste = CType(g_projekt.GetBill_Of_Materials, BillOfMaterials)

        If Not EqualsByElementsBilandOfMaterials(beeinflussendeWerte_pass, m_stueckliste) Then
            isdifferent = True
            If Not beeinflussendeWerte_pass Is Nothing Then
                m_stueckliste = CType(beeinflussendeWerte_pass.Clone, BillOfMaterials)
            Else
                RaiseEvent getStueckliste(Me, m_stueckliste)
            End If
        End If

        ' Rows are cleared first so old entries don't remain when fewer values come back.
        Me.leereEingabezeilen()

        ' Values go into rows 1, 2, 3… in dictionary order, whatever the keys are; keys 2 and 5
        ' fill rows 1 and 2.
        For Each key As String In res_listeWerten.Keys
            Dim currentTbProduktName As Control = Nothing
            currentTbProduktName = Me.tlpEingabezeilen.Controls.Find(String.Format(txtProduktName, zeile), True)(0)

            Dim currentTbPreisName As Control = Nothing
            currentTbPreisName = Me.tlpEingabezeilen.Controls.Find(String.Format(txtPreisName, zeile), True)(0)

            If Not currentTbProduktName Is Nothing Then
                CType(currentTbProduktName, Galnelio.Controls.TextBoxMaskedLanguage).Text = res_listeWerten(key).Item(0).ToString
            End If
            If Not currentTbPreisName Is Nothing Then
                CType(currentTbPreisName, Galnelio.Controls.TextBoxMaskedLanguage).Text = res_listeWerten(key).Item(1).ToString
            End If
            zeile += 1
        Next
        ' The value returned as res_ProduktpreisKW becomes the discount percent.
        Me.txtNachlassProzent.Text = res_ProduktpreisKW
    End Sub
#End Region
#End Region
End Class
End Namespace
