Partial Public Class FrmAngebotdaten

    ''' <summary>
    ''' Die Steuerelemente, die der Code unter seinen Namen liest (FrmAngebotdaten.vb deklariert sie, niemand legt sie an),
    ''' sind die, die InitializeComponent unter anderen Namen auf den Dialog stellt, nach Art und Stelle: die Artikelliste,
    ''' unter ihr Beschreibung, Preis mit seinem Übernehmen-Knopf, die Verfügbarkeit mit ihrer Beschriftung, die eigene
    ''' Artikelnummer, unten Speichern und das Kopieren in die zentrale Datenbank; oben Produktgruppenfilter und Suche.
    ''' Die Knöpfe, die Liste und das Schließen rufen ihre Handler (die Teile der Klasse nennen kein Handles).
    ''' </summary>
    Private Sub InitializeSteuerelemente()
        Me.lvListeOverview = Me.lvwPositionen
        Me.labBeschreibung = Me.lblArtikel
        Me.tb_Preis = Me.txtPreis
        Me.btnDatensatzUebernehmen = Me.btnPreisUebernehmen
        Me.cbVerfuegbar = Me.cboMwSt
        Me.labVerfuegbar = Me.lblMwSt
        Me.tb_Artikelnummer = Me.txtBemerkung
        Me.btnSave = Me.btnHinzufuegen
        Me.buCopyDBTOCentralDB = Me.btnEntfernen
        Me.upProduktgruppenfilter = Me.ucProduktgruppenfilter
        Me.upSuche = Me.ucArtikelsuche
        Me.Panel1 = Me.pnlBottom
        AddHandler Me.lvListeOverview.SelectedIndexChanged, AddressOf Me.lvListeOverview_SelectedIndexChanged
        AddHandler Me.btnDatensatzUebernehmen.Click, AddressOf Me.btnDatensatzUebernehmen_Click
        AddHandler Me.btnSave.Click, AddressOf Me.btnSave_Click
        AddHandler Me.buCopyDBTOCentralDB.Click, AddressOf Me.buCopyDBTOCentralDB_Click
        AddHandler Me.FormClosing, AddressOf Me.FrmAngebotdaten_FormClosing
    End Sub

End Class
