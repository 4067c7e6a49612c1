''' <summary>
''' Designer-Teil der Projektdatenmaske: die Felder, die ihr Code liest und setzt, schlicht als
''' Spalte aus Name und Feld angelegt.
''' </summary>
Partial Class UserProjektdaten

    Friend WithEvents UserBlitzschutz1 As New Galnelio.UserpartBlitzschutz()
    Friend WithEvents cmbLand As New System.Windows.Forms.ComboBox()
    Friend WithEvents cmbSprache As New System.Windows.Forms.ComboBox()
    Friend WithEvents dtpBenutzerdefiniertesDatum As New System.Windows.Forms.DateTimePicker()
    Friend WithEvents txtMonteurstunden As New System.Windows.Forms.MaskedTextBox()
    Friend WithEvents tsKontaktdaten As New System.Windows.Forms.ToolStrip()
    Friend WithEvents txtDatumLetzteKontaktaufnahme As New System.Windows.Forms.ToolStripTextBox()
    Friend WithEvents labErstellDatum As New System.Windows.Forms.Label()
    Friend WithEvents labLandValue As New System.Windows.Forms.Label()
    Friend WithEvents labProjektnummer As New System.Windows.Forms.Label()
    Friend WithEvents lblDatumErsteKontaktaufnahme As New System.Windows.Forms.Label()
    Friend WithEvents labProjektname As New Galnelio.Controls.TextBoxDescValueUnitLanguage()
    Friend WithEvents tbAnsprechpartner As New Galnelio.Controls.TextBoxDescValueUnitLanguage()
    Friend WithEvents tbDatumDesProjektes As New Galnelio.Controls.TextBoxDescValueUnitLanguage()
    Friend WithEvents tbDruckdatum As New Galnelio.Controls.TextBoxDescValueUnitLanguage()
    Friend WithEvents tbEntfernung As New Galnelio.Controls.TextBoxDescValueUnitLanguage()
    Friend WithEvents tbFax As New Galnelio.Controls.TextBoxDescValueUnitLanguage()
    Friend WithEvents tbGrundBezeichnung As New Galnelio.Controls.TextBoxDescValueUnitLanguage()
    Friend WithEvents tbHandy As New Galnelio.Controls.TextBoxDescValueUnitLanguage()
    Friend WithEvents tbNachname As New Galnelio.Controls.TextBoxDescValueUnitLanguage()
    Friend WithEvents tbVorname As New Galnelio.Controls.TextBoxDescValueUnitLanguage()
    Friend WithEvents tbZuschlag As New Galnelio.Controls.TextBoxDescValueUnitLanguage()
    Friend WithEvents txtAnsprechpartner As New Galnelio.Controls.TextBoxDescValueUnitLanguage()
    Friend WithEvents txtBaustelle As New Galnelio.Controls.TextBoxDescValueUnitLanguage()
    Friend WithEvents txtBemerkung As New Galnelio.Controls.TextBoxDescValueUnitLanguage()
    Friend WithEvents txtBreitengrad As New Galnelio.Controls.TextBoxDescValueUnitLanguage()
    Friend WithEvents txtEmail As New Galnelio.Controls.TextBoxDescValueUnitLanguage()
    Friend WithEvents txtLaengengrad As New Galnelio.Controls.TextBoxDescValueUnitLanguage()
    Friend WithEvents txtLand As New Galnelio.Controls.TextBoxDescValueUnitLanguage()
    Friend WithEvents txtMonteurstundenSumme As New Galnelio.Controls.TextBoxDescValueUnitLanguage()
    Friend WithEvents txtNachnameAnsprechpartner As New Galnelio.Controls.TextBoxDescValueUnitLanguage()
    Friend WithEvents txtOrt As New Galnelio.Controls.TextBoxDescValueUnitLanguage()
    Friend WithEvents txtPlz As New Galnelio.Controls.TextBoxDescValueUnitLanguage()
    Friend WithEvents txtTelefon As New Galnelio.Controls.TextBoxDescValueUnitLanguage()
    Friend WithEvents txtDatumAbnahme As New Galnelio.Controls.TextBox()
    Friend WithEvents txtNachlass As New Galnelio.Controls.TextBox()
    Friend WithEvents txtProjektnummer As New Galnelio.Controls.TextBox()
    Friend WithEvents txtProjektverantwortlicher As New Galnelio.Controls.TextBox()
    Friend WithEvents txtSpracheAngebot As New Galnelio.Controls.TextBox()
    Friend WithEvents txtStrasse As New Galnelio.Controls.TextBox()
    Friend WithEvents txtVornameAnsprechpartner As New Galnelio.Controls.TextBox()

    Public Sub New()
        MyBase.New()
        Dim felder As System.Windows.Forms.Control() = {UserBlitzschutz1, cmbLand, cmbSprache, dtpBenutzerdefiniertesDatum, txtMonteurstunden, tsKontaktdaten,
            labErstellDatum, labLandValue, labProjektname, labProjektnummer, lblDatumErsteKontaktaufnahme,
            tbAnsprechpartner, tbDatumDesProjektes, tbDruckdatum, tbEntfernung, tbFax, tbGrundBezeichnung, tbHandy, tbNachname,
            tbVorname, tbZuschlag, txtAnsprechpartner, txtBaustelle, txtBemerkung, txtBreitengrad, txtEmail,
            txtLaengengrad, txtLand, txtMonteurstundenSumme, txtNachnameAnsprechpartner, txtOrt, txtPlz, txtTelefon,
            txtDatumAbnahme, txtNachlass, txtProjektnummer, txtProjektverantwortlicher, txtSpracheAngebot, txtStrasse, txtVornameAnsprechpartner}
        Dim namen As String() = {"UserBlitzschutz1", "cmbLand", "cmbSprache", "dtpBenutzerdefiniertesDatum", "txtMonteurstunden", "tsKontaktdaten",
            "labErstellDatum", "labLandValue", "labProjektname", "labProjektnummer", "lblDatumErsteKontaktaufnahme",
            "tbAnsprechpartner", "tbDatumDesProjektes", "tbDruckdatum", "tbEntfernung", "tbFax", "tbGrundBezeichnung", "tbHandy", "tbNachname",
            "tbVorname", "tbZuschlag", "txtAnsprechpartner", "txtBaustelle", "txtBemerkung", "txtBreitengrad", "txtEmail",
            "txtLaengengrad", "txtLand", "txtMonteurstundenSumme", "txtNachnameAnsprechpartner", "txtOrt", "txtPlz", "txtTelefon",
            "txtDatumAbnahme", "txtNachlass", "txtProjektnummer", "txtProjektverantwortlicher", "txtSpracheAngebot", "txtStrasse", "txtVornameAnsprechpartner"}
        Me.tsKontaktdaten.Items.Add(Me.txtDatumLetzteKontaktaufnahme)
        Me.txtDatumLetzteKontaktaufnahme.Name = "txtDatumLetzteKontaktaufnahme"
        Dim flow As New System.Windows.Forms.FlowLayoutPanel()
        flow.FlowDirection = System.Windows.Forms.FlowDirection.TopDown
        flow.WrapContents = False
        flow.AutoScroll = True
        flow.Dock = System.Windows.Forms.DockStyle.Fill
        For i As Integer = 0 To felder.Length - 1
            felder(i).Name = namen(i)
            flow.Controls.Add(felder(i))
        Next
        Me.Controls.Add(flow)
        Me.Name = "UserProjektdaten"
    End Sub

End Class
