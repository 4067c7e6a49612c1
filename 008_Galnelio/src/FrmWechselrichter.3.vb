' Sets up this form's controls and handles a few of its events. initListViewOverview makes the
' overview list a single-select, sortable details grid with six columns. fillcomboboxen fills the
' choice lists, several of them from m_arrQuerschnitte. Two initialisers build tab strips: a fixed
' three for efficiency curves, and up to three for MPP trackers, rebuilt whenever the tracker
' count box loses focus with a numeric value. The country-release dialog edits the release of the
' object being edited, or the form-level m_Freigabe when there is none, and on OK stores the
' result back.
Partial Public Class FrmWechselrichter
    Inherits FrmDatabase

#Region "Fields"

#End Region

#Region "Methods"

    Private Sub initListViewOverview()

        With Me.ListView1
            .FullRowSelect = True
            .Margin = New System.Windows.Forms.Padding(20, 5, 20, 0)
            .MultiSelect = False
            .Name = r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(73172)
            .Sorting = SortOrder.Ascending
            .SortCol = 0
            .GridLines = True
            .HeaderStyle = ColumnHeaderStyle.Clickable
            .LabelEdit = False
            .View = System.Windows.Forms.View.Details
            .Font = Galnelio.basisFont
            .Columns.Clear()

            ' Column widths are whole multiples of one thirty-fifth of the list width, and CInt
            ' rounds that unit. For a width of 700 the unit is 20, giving columns of 40, 140, 180,
            ' 100, 100 and 100, which is 660 pixels, or 33 of the 35 units.
            Dim basewidth As Integer = CInt(.Width / 35)

            .Columns.Add(New Galnelio.Controls.ColumnHeader(r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(76898), 2 * basewidth, HorizontalAlignment.Right))
            .Columns.Add(New Galnelio.Controls.ColumnHeader(r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(73232), 7 * basewidth, HorizontalAlignment.Left))
            .Columns.Add(New Galnelio.Controls.ColumnHeader(r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(67574), 9 * basewidth, HorizontalAlignment.Left))
            .Columns.Add(New Galnelio.Controls.ColumnHeader(r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(93118), 5 * basewidth, HorizontalAlignment.Right))
            .Columns.Add(New Galnelio.Controls.ColumnHeader(r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(93168), 5 * basewidth, HorizontalAlignment.Right))
            .Columns.Add(New Galnelio.Controls.ColumnHeader(r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(93218), 5 * basewidth, HorizontalAlignment.Right))
        End With

    End Sub

    Private Sub fillcomboboxen()

        'Technologie()
        With cbTechnologie
            .Items.Clear()
            ' Items must be added before SelectedIndex is set to 0, or setting it throws. The same
            ' order holds for each box below.
            .Items.Add(Galnelio.Typ.WechselrichterTechnologie.TRAFO)
            .Items.Add(Galnelio.Typ.WechselrichterTechnologie.TRAFOLOS)
            .SelectedIndex = 0
        End With

        'drehbar()
        With cbDrehbar
            .Items.Clear()
            .Items.Add(Galnelio.Typ.Entscheidung.JA)
            .Items.Add(Galnelio.Typ.Entscheidung.NEIN)
            .SelectedIndex = 0
        End With

        'Notstrom-Automatik()
        With cbNotstromAutomatik
            .Items.Clear()
            .Items.Add(Galnelio.Typ.Entscheidung.JA)
            .Items.Add(Galnelio.Typ.Entscheidung.NEIN)
            .SelectedIndex = 0
        End With

        'Phasen()
        With cbPhasen
            .Items.Clear()
            ' The phase box offers only 1, 2 and 3, with 1 preselected.
            .Items.Add(1)
            .Items.Add(2)
            .Items.Add(3)
            .SelectedIndex = 0
        End With

        'Querschnitte()
        cbNumber_Strings.Items.Clear()
        cbAnzahlBelegung.Items.Clear()
        cbMPPTracker.Items.Clear()
        cbMPPTracker.Items.Clear()
        combo_minEingangsquerschnitt.Items.Clear()
        combo_maxEingangsquerschnitt.Items.Clear()

        Dim tracker As Decimal
        ' Every value of m_arrQuerschnitte goes, in array order, into each of the six boxes, so
        ' their indexes line up with the array.
        For Each tracker In Me.m_arrQuerschnitte
            cbNumber_Strings.Items.Add(tracker)
            cbAnzahlBelegung.Items.Add(tracker)
            cbMPPTracker.Items.Add(tracker)
            cbLaender.Items.Add(tracker)
            ' die DC-Eingangsquerschnitte der Maske (ohne Vorwahl), die getBenutzerWechslerichter liest
            combo_minEingangsquerschnitt.Items.Add(tracker)
            combo_maxEingangsquerschnitt.Items.Add(tracker)
        Next

        ' GetUpperBound(0) - 1 selects the second-to-last value. For five values the upper bound
        ' is 4, so index 3 is chosen. With a single value the index becomes -1 and no item is
        ' selected. An empty array gives -2, which throws.
        cbNumber_Strings.SelectedIndex = Me.m_arrQuerschnitte.GetUpperBound(0) - 1
        cbAnzahlBelegung.SelectedIndex = 0
        cbMPPTracker.SelectedIndex = Me.m_arrQuerschnitte.GetUpperBound(0) - 1
        cbLaender.SelectedIndex = 0

    End Sub

    Private Sub initRegWirkungsgradKurven()

        ' The light background is set only when visual styles are rendered. Otherwise the control
        ' keeps its default colour.
        If Application.RenderWithVisualStyles Then
            Me.regWirkungsgradKurven.BackColor = Color.FromArgb(241, 242, 236)
        End If

        ' Each tab's caption is the translated label, a separator and the number 1, 2 or 3. The
        ' second argument is the tab's key.
        Me.regWirkungsgradKurven.AddRegisterkarte(Galnelio.Sprache.Uebersetzung.Text(r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(93266)) & r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(1120) & 1, r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(92350))
        Me.regWirkungsgradKurven.AddRegisterkarte(Galnelio.Sprache.Uebersetzung.Text(r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(93266)) & r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(1120) & 2, r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(91878))
        Me.regWirkungsgradKurven.AddRegisterkarte(Galnelio.Sprache.Uebersetzung.Text(r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(93266)) & r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(1120) & 3, r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(92114))

    End Sub

    Private Sub initMPPTrackerRegisterkarten(ByVal p_AnzahlMPPTracker As Integer)

        If Application.RenderWithVisualStyles Then
            Me.regMPPTracker.BackColor = Color.FromArgb(241, 242, 236)
        End If

        ' Existing tabs are removed first, so each call rebuilds the strip for the new count
        ' instead of appending to it.
        Me.regMPPTracker.Clear()

        For i As Integer = 0 To p_AnzahlMPPTracker - 1
            ' No more than three tabs are ever created. A count of 5 still yields tabs captioned 1
            ' to 3, with keys ending in 0 to 2.
            If i < 3 Then
                Me.regMPPTracker.AddRegisterkarte(Galnelio.Sprache.Uebersetzung.Text(r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(93322)) & r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(1120) & i + 1, r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(93346) & i)
            End If
        Next

        ' A fixed key is selected only when at least one tab was added. A count of zero or less
        ' leaves the strip empty.
        If p_AnzahlMPPTracker > 0 Then
            Me.regMPPTracker.SelectRegisterkarte(r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(92442))
        End If

    End Sub

    Private Sub FrmWechselrichter_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        ' Dimensions are stored on every close, whether it comes from buClose or any other path.
        ModPVscout.StoreDimensions()
    End Sub

    Private Sub tb_AnzahlMppTracker_LostFocus(ByVal p_sender As Object, ByVal e As System.EventArgs)

        ' Non-numeric text leaves the existing tabs unchanged. Numeric text such as "2.5" passes
        ' the check and is rounded by CInt.
        If IsNumeric(Me.tb_AnzahlMppTracker.Text) Then
            Me.initMPPTrackerRegisterkarten(CInt(Me.tb_AnzahlMppTracker.Text))
        End If

    End Sub

    ''' <summary>
    ''' Landerfreigabe bearbeiten
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub buLaenderfreigabe_Click(ByVal sender As Object, ByVal e As System.EventArgs)

        Dim fm As FrmLaenderFreigabe
        Dim LF As Galnelio.Artikel.Laenderfreigabe.Laenderfreigabe

        Dim LaenderFreigabesliste As List(Of Galnelio.Artikel.Laenderfreigabe.Land)

        LF = Nothing

        ' The dialog starts from the release of the object being edited when there is one.
        ' Otherwise it starts from the form-level release.
        If Me.m_aktuelzuEditierendesWR Is Nothing Then
            LF = Me.m_Freigabe
        Else
            LF = CType(Me.m_aktuelzuEditierendesWR.Laenderfreigabe, Galnelio.Artikel.Laenderfreigabe.Laenderfreigabe)
        End If

        ' The country list is rebuilt on every click from g_StandortListe. Each entry's key joins
        ' the continent ID, a separator and the country ID.
        LaenderFreigabesliste = New List(Of Galnelio.Artikel.Laenderfreigabe.Land)

        For Each Kontinent As Galnelio.Controls.ComboBoxItemListe In g_StandortListe.ToArray()

            Dim bestellbareL As Galnelio.Controls.ComboBoxItemListe() = g_StandortListe.GetLaender(CInt(Kontinent.ID))

            For Each Land As Galnelio.Controls.ComboBoxItemListe In bestellbareL

                LaenderFreigabesliste.Add(New Galnelio.Artikel.Laenderfreigabe.Land(Kontinent.ID & r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(4296) & Land.ID, Land.Name))

            Next

        Next

        ' The dialog is owned by whichever form is active at the time of the click.
        fm = New FrmLaenderFreigabe(System.Windows.Forms.Form.ActiveForm, DirectCast(Galnelio.Sprache.Uebersetzung.Titel(r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(83738)), String), LaenderFreigabesliste, LF)

        ' Any result other than OK returns here and leaves both m_Freigabe and the edited object
        ' untouched.
        If (fm.ShowDialog()) <> System.Windows.Forms.DialogResult.OK Then

            Exit Sub
        End If

        'Freigabe()

        Me.m_Freigabe = CType(fm.Freigabe, Galnelio.Artikel.Laenderfreigabe.Laenderfreigabe)

        ' After OK the dialog's release is kept in m_Freigabe and is also assigned to the edited
        ' object when there is one.
        If Me.m_aktuelzuEditierendesWR IsNot Nothing Then
            Me.m_aktuelzuEditierendesWR.Laenderfreigabe = fm.Freigabe
        End If

    End Sub

    Private Sub buClose_Click(ByVal sender As Object, ByVal e As System.EventArgs)

        ' Close raises FormClosing, so the stored dimensions are also saved by this button.
        Me.Close()

    End Sub

#End Region

End Class
