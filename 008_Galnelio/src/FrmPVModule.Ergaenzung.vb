Partial Public Class FrmPVModule

    ''' <summary>Schaltet den Kopieren-Knopf (buCopy) ein oder aus.</summary>
    Private WriteOnly Property enableBuCopy As Boolean
        Set(ByVal value As Boolean)
            buCopy.Enabled = value
        End Set
    End Property

    ''' <summary>
    ''' Die eingegebenen Temperaturkoeffizienten (Strom: Isc, Impp; Spannung: Uoc, Umpp) als Zahl;
    ''' ein leeres oder nicht lesbares Feld gilt als 0.
    ''' </summary>
    Private ReadOnly Property TKIsc As Decimal
        Get
            Return leseZahl(Me.TextBox_TKIsc)
        End Get
    End Property

    Private ReadOnly Property TKImpp As Decimal
        Get
            Return leseZahl(Me.TextBox_TKImpp)
        End Get
    End Property

    Private ReadOnly Property TKUoc As Decimal
        Get
            Return leseZahl(Me.textBox_TK_UOC_stc)
        End Get
    End Property

    Private ReadOnly Property TKUmpp As Decimal
        Get
            Return leseZahl(Me.textBox_TK_Umpp)
        End Get
    End Property

    ''' <summary>Wahr, solange die Maske gefüllt wird: dann rechnen calcPMPP und calcZellen nichts nach.</summary>
    Private isInitialized As Boolean

    Private ReadOnly errProvider As New ErrorProvider()

    ''' <summary>Der Hersteller des Moduls, wie die Maske ihn zeigt (getBenutzerPVModul).</summary>
    Private Function getHersteller() As String
        Return Me.tb_Hersteller.Text.Trim()
    End Function

    ''' <summary>Vor dem Speichern (buSave_Click): alte Status-Meldungen der Bearbeitung werden gelöscht.</summary>
    Private Sub InfoModus()
        Me.resetStatus()
    End Sub

    ''' <summary>Nach der Meldung "Modul schon vorhanden" darf der Benutzer wieder eingeben (testeObPVModuleSchonVorhandenIst).</summary>
    Private Sub releaseLockOnUserInterface()
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub refreshUserInterface()
        Me.Refresh()
    End Sub

    ''' <summary>
    ''' Zeigt die Warnung zur Zellenzahl (labWarningZellen), wenn die eingegebene Zellenzahl (es_Gr) um mehr als
    ''' m_AbweichungZellen von der aus der Spannung berechneten (te_Gr / m_Zellspannung, calcZellen) abweicht.
    ''' </summary>
    Private Sub abw_es2calcZellen()
        If Me.m_Zellspannung = 0 Then Exit Sub
        Me.labWarningZellen.Visible = Math.Abs(Me.es_Gr.getValueAsDecimal - Me.te_Gr.getValueAsDecimal / Me.m_Zellspannung) > Me.m_AbweichungZellen
    End Sub

    ''' <summary>Das PV-Modul der Maske: gelesen wie getBenutzerPVModul; gesetzt wird es gezeigt, Nothing leert die Felder (buReset_Click).</summary>
    Private Property PVModul As Galnelio.Artikel.PVModul
        Get
            Return Me.getBenutzerPVModul()
        End Get
        Set(ByVal value As Galnelio.Artikel.PVModul)
            If value IsNot Nothing Then
                Me.ZeigePVModul(value)
            Else
                For Each l_Feld As Galnelio.Controls.TextBoxDescValueUnitLanguage In {Me.tb_Artikelnummer, Me.tb_Hersteller, Me.tb_Beschreibung_DE, Me.tb_Beschreibung_EN, Me.tb_Pmpp, Me.tb_Impp, Me.tb_Isc, Me.tb_Umpp, Me.tb_Uoc, Me.tb_TKImpp, Me.tb_TKIsc, Me.tb_TKUmpp, Me.tb_TKUoc, Me.tb_Laenge, Me.tb_Breite, Me.tb_Gewicht, Me.tb_Dicke, Me.tb_EtaSTC, Me.tb_UmaxSystem, Me.tb_Preis}
                    l_Feld.Text = String.Empty
                Next
            End If
        End Set
    End Property

    Private Shared Function leseZahl(ByVal p_Feld As System.Windows.Forms.TextBox) As Decimal
        Dim wert As Decimal
        If Decimal.TryParse(p_Feld.Text, System.Globalization.NumberStyles.Number, System.Globalization.CultureInfo.CurrentCulture, wert) Then Return wert
        Return 0D
    End Function

    ''' <summary>Zeigt den Dialog modal über dem Fenster, das ihn anfordert (Menü der Datenbankeigenschaften im Hauptfenster).</summary>
    Public Sub DialogAnzeigen(ByVal sender As Object, ByVal e As System.EventArgs)
        Me.ShowDialog(TryCast(sender, System.Windows.Forms.IWin32Window))
    End Sub

    ''' <summary>Die eigenen PV-Module, die der Dialog bearbeitet hat.</summary>
    Public ReadOnly Property PVModulListe As List(Of Galnelio.Artikel.PVModul)
        Get
            Return Me.m_PVModuleListBenutzer
        End Get
    End Property

    ''' <summary>
    ''' Zeigt ein eigenes PV-Modul in den Eingabefeldern und Auswahlen, die getBenutzerPVModul wieder ausliest (aus dem Aufrufer
    ''' buEdit_Click geschrieben); die Temperaturkoeffizienten stehen als absolute Werte (A/K, V/K) darin.
    ''' </summary>
    Private Sub ZeigePVModul(ByVal p_PVModul As Galnelio.Artikel.PVModul)
        Me.TextBoxArtikelnummer.Text = p_PVModul.Artikelnummer
        Me.tb_Hersteller.Text = p_PVModul.Hersteller
        Me.ComboBoxZellenmaterial.SelectedItem = p_PVModul.Zellenmaterial
        Me.ComboBoxZellen.SelectedItem = p_PVModul.Technologie
        Me.ComboBox_Rahmentyp.SelectedItem = p_PVModul.Rahmentyp
        If p_PVModul.Bezeichnung IsNot Nothing Then
            Me.TextBoxBezeichnungDeutsch.Text = p_PVModul.Bezeichnung.Text_DE
            Me.TextBoxBezeichnungEnglisch.Text = p_PVModul.Bezeichnung.Text_EN
        End If
        Me.TextBoxImpp.Text = CStr(p_PVModul.Impp_A)
        Me.TextBoxIsc.Text = CStr(p_PVModul.Isc_A)
        Me.TextBoxPNenn.Text = CStr(p_PVModul.Pmpp)
        Me.TextBoxVmpp.Text = CStr(p_PVModul.Umpp_V)
        Me.TextBoxVoc.Text = CStr(p_PVModul.Uoc_V)
        Me.TextBoxTkImpp.Text = CStr(p_PVModul.TK_Impp_AproK)
        Me.TextBoxTkIsc.Text = CStr(p_PVModul.TK_Isc_AproK)
        Me.TextBoxTkVmpp.Text = CStr(p_PVModul.TK_Umpp_VproK)
        Me.TextBoxTkVoc.Text = CStr(p_PVModul.TK_Uoc_VproK)
        Me.TextBoxLaenge.Text = CStr(p_PVModul.Laenge)
        Me.TextBoxBreite.Text = CStr(p_PVModul.Breite)
        Me.TextBoxGewicht.Text = CStr(p_PVModul.Gewicht)
        Me.TextBoxHoehe.Text = CStr(p_PVModul.Dicke_mm)
        Me.TextBoxWirkungsgrad.Text = CStr(p_PVModul.Wirkungsgrad * 100)
        Me.TextBoxMaxSystemspannung.Text = CStr(p_PVModul.UmaxSystem_V)
    End Sub

    ''' <summary>
    ''' Die mitgelieferten PV-Module in die Modultabelle (Nr., Hersteller, Bezeichnung), wie buEdit_Click sie liest; die
    ''' Tabelle wird dabei neu begonnen (aus dem Aufrufer fillListViews geschrieben).
    ''' </summary>
    Private Sub fillListViewMelvaTo()
        If Me.dgvPVModule.ColumnCount < 3 Then Me.dgvPVModule.ColumnCount = 3
        Me.dgvPVModule.Rows.Clear()
        If Me.m_PVModuleListMelvaTo Is Nothing Then Exit Sub
        For Each pvModul As Galnelio.Artikel.PVModul In Me.m_PVModuleListMelvaTo
            Me.dgvPVModule.Rows.Add(CStr(Me.dgvPVModule.Rows.Count + 1), pvModul.Hersteller, pvModul.GetModulBezeichnung())
        Next
    End Sub

    ''' <summary>
    ''' Die mitgelieferten PV-Module in die Kopierliste (Nr., Benutzer, Hersteller), wie buEditNichtEigeneModul_Click sie liest.
    ''' </summary>
    Private Sub fillListViewCopy(ByVal p_PVModuleListe As List(Of Galnelio.Artikel.PVModul))
        Me.lvListeCopy.Items.Clear()
        If p_PVModuleListe Is Nothing Then Exit Sub
        For Each pvModul As Galnelio.Artikel.PVModul In p_PVModuleListe
            Dim lvItem As New ListViewItem(CStr(Me.lvListeCopy.Items.Count + 1))
            lvItem.SubItems.Add(pvModul.BenutzerName)
            lvItem.SubItems.Add(pvModul.Hersteller)
            Me.lvListeCopy.Items.Add(lvItem)
        Next
    End Sub

    ''' <summary>
    ''' Die eigenen PV-Module in die Übersicht (Nr., Bezeichnung, Hersteller; das Modul im Tag), die Import-/Exportliste
    ''' (Nr., Benutzer, Hersteller) und die Modultabelle (Nr., Hersteller, Bezeichnung), wie Löschen, Export und buEdit_Click sie lesen.
    ''' </summary>
    Private Sub fillListViewBenutzer()
        Me.lvListeOverview.Items.Clear()
        Me.lvListeImportExport.Items.Clear()
        If Me.m_PVModuleListBenutzer Is Nothing Then Exit Sub
        If Me.dgvPVModule.ColumnCount < 3 Then Me.dgvPVModule.ColumnCount = 3
        For Each pvModul As Galnelio.Artikel.PVModul In Me.m_PVModuleListBenutzer
            Dim lvItem As New ListViewItem(CStr(Me.lvListeOverview.Items.Count + 1))
            lvItem.SubItems.Add(pvModul.GetModulBezeichnung())
            lvItem.SubItems.Add(pvModul.Hersteller)
            lvItem.Tag = pvModul
            Me.lvListeOverview.Items.Add(lvItem)
            Me.lvListeImportExport.Items.Add(New ListViewItem(New String() {lvItem.Text, pvModul.BenutzerName, pvModul.Hersteller}))
            Me.dgvPVModule.Rows.Add(CStr(Me.dgvPVModule.Rows.Count + 1), pvModul.Hersteller, pvModul.GetModulBezeichnung())
        Next
    End Sub

    ''' <summary>
    ''' Die Listen der Übersicht, des Imports/Exports und der Kopie zeigen ihre Zeilen in Spalten, so wie die
    ''' fill*-Routinen sie füllen (wie die Listen des Speicher-Dialogs, FrmPVSpeicher.initListView*).
    ''' </summary>
    Private Sub initListViews()
        For Each l_Liste As KeyValuePair(Of Galnelio.Controls.ListView, String) In New Dictionary(Of Galnelio.Controls.ListView, String) From {
                {Me.lvListeOverview, "Bezeichnung"}, {Me.lvListeImportExport, "Benutzer"}, {Me.lvListeCopy, "Benutzer"}}
            Dim l_Breite As Integer = l_Liste.Key.Width \ 18
            l_Liste.Key.View = View.Details
            l_Liste.Key.FullRowSelect = True
            l_Liste.Key.Columns.Add(New Galnelio.Controls.ColumnHeader(Me.m_toString("Nr"), 2 * l_Breite, HorizontalAlignment.Right))
            l_Liste.Key.Columns.Add(New Galnelio.Controls.ColumnHeader(Me.m_toString(l_Liste.Value), 9 * l_Breite, HorizontalAlignment.Left))
            l_Liste.Key.Columns.Add(New Galnelio.Controls.ColumnHeader(Me.m_toString("Hersteller"), 6 * l_Breite, HorizontalAlignment.Left))
        Next
    End Sub

    ''' <summary>
    ''' Die in der Übersicht gewählte Zeile ist die gewählte Zeile der Modultabelle, die buEdit_Click liest (gleicher
    ''' Hersteller und gleiche Bezeichnung).
    ''' </summary>
    Private Sub waehleModulInModultabelle(ByVal sender As Object, ByVal e As System.EventArgs)
        Me.dgvPVModule.ClearSelection()
        If Me.lvListeOverview.SelectedItems.Count = 0 Then Exit Sub
        Dim l_Modul As Galnelio.Artikel.PVModul = DirectCast(Me.lvListeOverview.SelectedItems(0).Tag, Galnelio.Artikel.PVModul)
        For Each l_Zeile As DataGridViewRow In Me.dgvPVModule.Rows
            If Object.Equals(l_Zeile.Cells(1).Value, l_Modul.Hersteller) AndAlso Object.Equals(l_Zeile.Cells(2).Value, l_Modul.GetModulBezeichnung()) Then
                l_Zeile.Selected = True
                Exit Sub
            End If
        Next
    End Sub

    ''' <summary>Der angemeldete Benutzer des Rechners (wie FrmPVSpeicher.getAktuellerBenutzer): ihm gehören die eigenen Module.</summary>
    Private Function getBenutzerName() As String
        Return System.Environment.UserName
    End Function

    ''' <summary>Ein Modul eines anderen Benutzers (buImport_Click): sein BenutzerName ist nicht der angemeldete.</summary>
    Private Function istFremdesModul(ByVal p_PVModul As Galnelio.Artikel.PVModul) As Boolean
        Return Not String.Equals(p_PVModul.BenutzerName, getBenutzerName())
    End Function

    ''' <summary>Ein eigenes Modul des Dialogs p_Dialog trägt schon den Namen von p_PVModul (buImport_Click benennt es dann um).</summary>
    Private Shared Function objectExists(ByVal p_Dialog As FrmPVModule, ByVal p_PVModul As Galnelio.Artikel.PVModul) As Boolean
        For Each vorhanden As Galnelio.Artikel.PVModul In p_Dialog.m_PVModuleListBenutzer
            If vorhanden IsNot p_PVModul AndAlso String.Equals(vorhanden.Name, p_PVModul.Name) Then Return True
        Next
        Return False
    End Function

    ''' <summary>
    ''' Die Maske bearbeitet ein vorhandenes eigenes Modul (True) oder nicht (False: buEditNichtEigeneModul_Click zeigt
    ''' die Kopie eines mitgelieferten als neues); gehalten wie FrmWechselrichter.setzeBearbeitungsmodus.
    ''' </summary>
    Private m_EditModus As Boolean

    Private Sub setEditModus(ByVal p_EditModus As Boolean)
        m_EditModus = p_EditModus
    End Sub

    ''' <summary>
    ''' Nach dem Import (buImport_Click) zeigen die Listen des Moduldialogs die Zeilen der gewachsenen Liste der eigenen Module.
    ''' </summary>
    Private NotInheritable Class CAD
        Public Shared Sub setListenHeightModule(ByVal p_Dialog As FrmPVModule)
            p_Dialog.fillListViews()
        End Sub
    End Class

    ''' <summary>Die ID des Moduls ist schon vergeben: ein anderes eigenes oder mitgeliefertes Modul trägt sie (buCopy_Click: die Kopie bekommt dann eine neue).</summary>
    Private Function existiertPVModul(ByVal p_PVModul As Galnelio.Artikel.PVModul) As Boolean
        For Each liste As List(Of Galnelio.Artikel.PVModul) In New List(Of Galnelio.Artikel.PVModul)() {Me.m_PVModuleListBenutzer, Me.m_PVModuleListMelvaTo}
            If liste Is Nothing Then Continue For
            For Each vorhanden As Galnelio.Artikel.PVModul In liste
                If vorhanden IsNot p_PVModul AndAlso vorhanden.ID = p_PVModul.ID Then Return True
            Next
        Next
        Return False
    End Function

    ''' <summary>
    ''' Kennzeichen, unter dem berechneAnzahlZellen die zu erwartende Zellenzahl aus der Leerlaufspannung schätzt;
    ''' nichts setzt es, so bleibt es False und berechneAnzahlZellen gibt -1 (wie sein Kommentar sagt).
    ''' </summary>
    Public Property IsSES As Boolean

    ''' <summary>Die Klemmung an der kurzen Seite (TriState des Moduls) als Zustand eines Kästchens; ein anderer Wert gilt als unbestimmt.</summary>
    Friend Function getCheckState(ByVal p_kurzeSeiteKlemmen As TriState) As CheckState
        Select Case p_kurzeSeiteKlemmen
            Case TriState.False
                Return CheckState.Unchecked
            Case TriState.True
                Return CheckState.Checked
        End Select
        Return CheckState.Indeterminate
    End Function

    ''' <summary>Die Temperaturkoeffizienten der Maske absolut (A/K, V/K), wie getTKMPPStromInAproK_VonGUI und getBenutzerPVModul sie umrechnen.</summary>
    Friend Function getTKKurzschlussStromInAproK_VonGUI() As Decimal
        Return absoluterTK(Me.TextBoxTkIsc, Me.TextBoxIsc)
    End Function

    Friend Function getTKMPPSpannungInVproK_VonGUI() As Decimal
        Return absoluterTK(Me.TextBoxTkVmpp, Me.TextBoxVmpp)
    End Function

    Friend Function getTKLeerlaufSpannungInVproK_VonGUI() As Decimal
        Return absoluterTK(Me.TextBoxTkVoc, Me.TextBoxVoc)
    End Function

    ''' <summary>Ein Koeffizient in %/K (Einheit TK_UNIT) auf seinen Bezugswert umgerechnet, sonst wie eingegeben.</summary>
    Private Shared Function absoluterTK(ByVal p_Koeffizient As Galnelio.Controls.TextBoxDescValueUnitLanguage, ByVal p_Bezugswert As Galnelio.Controls.TextBoxDescValueUnitLanguage) As Decimal
        If p_Koeffizient.Unit = "TK_UNIT" Then
            Return p_Koeffizient.getValueAsDecimal(0) / 100 * p_Bezugswert.getValueAsDecimal(0)
        End If
        Return p_Koeffizient.getValueAsDecimal(0)
    End Function

    ''' <summary>Die eigenen Module in der Übersicht (Nr., Bezeichnung, Hersteller; das Modul im Tag), wie fillListViewBenutzer sie zeigt.</summary>
    Friend Sub fillListViewOverview()
        Me.lvListeOverview.Items.Clear()
        If Me.m_PVModuleListBenutzer Is Nothing Then Exit Sub
        For Each pvModul As Galnelio.Artikel.PVModul In Me.m_PVModuleListBenutzer
            Dim lvItem As New ListViewItem(CStr(Me.lvListeOverview.Items.Count + 1))
            lvItem.SubItems.Add(pvModul.GetModulBezeichnung())
            lvItem.SubItems.Add(pvModul.Hersteller)
            lvItem.Tag = pvModul
            Me.lvListeOverview.Items.Add(lvItem)
        Next
    End Sub

    ''' <summary>Die eigenen Module in der Import-/Exportliste (Nr., Benutzer, Hersteller), wie fillListViewBenutzer sie zeigt.</summary>
    Friend Sub fillListViewImportExport()
        Me.lvListeImportExport.Items.Clear()
        If Me.m_PVModuleListBenutzer Is Nothing Then Exit Sub
        For Each pvModul As Galnelio.Artikel.PVModul In Me.m_PVModuleListBenutzer
            Me.lvListeImportExport.Items.Add(New ListViewItem(New String() {CStr(Me.lvListeImportExport.Items.Count + 1), pvModul.BenutzerName, pvModul.Hersteller}))
        Next
    End Sub

    ''' <summary>
    ''' Die eingegebene Zellenzahl in Reihe (es_Gr, wie abw_es2calcZellen sie liest), die checkZellenInReihe mit der aus Uoc
    ''' berechneten vergleicht; ein leeres Feld gibt -1 (checkZellenInReihe schlägt dann fehl, ohne ein Feld zu markieren).
    ''' </summary>
    Private Function getAnzahlZellenInReihe() As Integer
        If String.IsNullOrEmpty(Me.es_Gr.Text) Then Return -1
        Return CInt(Me.es_Gr.getValueAsDecimal(0))
    End Function

    ''' <summary>
    ''' Die Prüfungen, die checkValues der Reihe nach ruft (bis zur ersten, die fehlschlägt): die Prüf-Funktionen der Klasse
    ''' in der Folge ihrer Teile .8, .9 und .10; checkUmppOnly und checkUocOnly nicht, da checkUmpp und checkUoc dieselben
    ''' Felder ebenso auf leer und 0 prüfen.
    ''' </summary>
    Private Function checkValue1() As Boolean
        Return checkName()
    End Function

    Private Function checkValue2() As Boolean
        Return checkImppOnly()
    End Function

    Private Function checkValue3() As Boolean
        Return checkTKStrom()
    End Function

    Private Function checkValue4() As Boolean
        Return checkTKSpannung()
    End Function

    Private Function checkValue5() As Boolean
        Return checkVerhaeltnissUocZuUmpp()
    End Function

    Private Function checkValue6() As Boolean
        Return checkVerhaeltnissIscZuImpp()
    End Function

    Private Function checkValue7() As Boolean
        Return checkImpp()
    End Function

    Private Function checkValue8() As Boolean
        Return checkIsc()
    End Function

    Private Function checkValue9() As Boolean
        Return checkUmpp()
    End Function

    Private Function checkValue10() As Boolean
        Return checkUoc()
    End Function

    Private Function checkValue11() As Boolean
        Return checkPmpp()
    End Function

    Private Function checkValue12() As Boolean
        Return checkZellenInReihe()
    End Function

    Private Function checkValue13() As Boolean
        Return checkEtaStc()
    End Function

End Class


''' <summary>
''' Eingabefeld eines Modulkennwerts mit seiner Einheit, wie es die Umrechnungen der Temperaturkoeffizienten
''' (FrmPVModule.4) lesen und setzen (aus den Aufrufern geschrieben): ParsedValue ist der Zahlenwert des Textes.
''' </summary>
Public Class KennwertFeld
    Inherits Galnelio.Controls.TextBox

    Public Property Einheit As String

    Public Property ParsedValue As Double
        Get
            Dim wert As Double
            Double.TryParse(Me.Text, wert)
            Return wert
        End Get
        Set(ByVal value As Double)
            Me.Text = CStr(value)
        End Set
    End Property

End Class
