' Keeps a roof-hook dropdown and a list view of hook rows in step, so that picking a hook in
' either one leaves exactly the matching row checked and selected, and refreshes the hook details.
' Each user handler exits unless its own control has focus, so the changes one handler makes to
' the other control do not echo back. Every path ends in ZusaetzlicheAufgabeBfmChanged. It reads
' the current roof drawing and updates the module display, the hint label, the adjustment checkbox
' and two article pictures through setBildVonArtikel. Switching tabs brings the matching panel to
' the front and refreshes the display.
#Region "Imports"


Imports Calnovia.Montagesysteme

Imports Galnelio.Typ
Imports elmenia.Artikel
Imports PVscout.Dachzeichnung

#End Region

Namespace elmenia.GUI

    Partial Public Class UserGestellsystemAuslastung : Inherits Galnelio.UserControl : Implements Galnelio.IUserGestellsystemTyp

        ''' <summary>
        ''' Checks and selects every row whose Tag hook has the same article number as the combo's
        ''' hook, and clears all other rows. Each row Tag must be a Haken, and the combo must hold
        ''' one, or the cast or the artNr access fails.
        ''' </summary>
        Private Sub comboDachhaken_SelectedIndexChanged(p_sender As Object, p_e As EventArgs)

            Dim _haken As Haken

            ' Changes made by code while another control has focus are ignored here.
            If Not Me.comboDachhaken.Focused Then Exit Sub

            _haken = CType(Me.comboDachhaken.currentValue, Haken)

            For Each _lvItem As System.Windows.Forms.ListViewItem In Me.lvAuslastungBFM.Items
                If _lvItem Is Nothing Then
                    Continue For
                ElseIf CType(_lvItem.Tag, Haken).artNr <> _haken.artNr Then
                    _lvItem.Checked = False
                    _lvItem.Selected = False
                Else
                    _lvItem.Selected = True
                    _lvItem.Checked = True
                End If
            Next

            Me.ZusaetzlicheAufgabeBfmChanged(_haken)

        End Sub

        ''' <summary>
        ''' Only a newly checked item acts, so unchecking leaves the other rows alone and can leave
        ''' no row checked. Other rows are unchecked afterwards, so the list behaves as a single
        ''' choice.
        ''' </summary>
        Private Sub lvAuslastungBFM_ItemChecked(sender As Object, e As System.Windows.Forms.ItemCheckedEventArgs)
            If Not Me.lvAuslastungBFM.Focused Then Exit Sub
            If Not e.Item.Checked Then Exit Sub

            e.Item.Selected = True
            Me.comboDachhaken.currentValue = e.Item.Tag
            Me.ZusaetzlicheAufgabeBfmChanged(CType(e.Item.Tag, Haken))

            For Each _lvItem As ListViewItem In Me.lvAuslastungBFM.Items
                If _lvItem Is e.Item Then
                    Continue For
                ElseIf _lvItem IsNot Nothing Then
                    _lvItem.Checked = False
                    _lvItem.Selected = False
                End If
            Next
        End Sub

        ''' <summary>
        ''' Mirrors the checked handler for selection: the selected row is also checked, and every
        ''' other row is cleared.
        ''' </summary>
        Private Sub lvAuslastungBFM_ItemSelectionChanged(sender As Object, e As ListViewItemSelectionChangedEventArgs)

            If Not Me.lvAuslastungBFM.Focused Then Exit Sub
            If Not e.IsSelected Then Exit Sub

            e.Item.Checked = True
            Me.comboDachhaken.currentValue = e.Item.Tag
            Me.ZusaetzlicheAufgabeBfmChanged(CType(e.Item.Tag, Haken))

            For Each _lvItem As ListViewItem In Me.lvAuslastungBFM.Items
                If e.Item Is _lvItem Then
                    Continue For
                ElseIf _lvItem IsNot Nothing Then
                    _lvItem.Checked = False
                    _lvItem.Selected = False
                End If
            Next

        End Sub

        ''' <summary>
        ''' p_gewaehltesBfm must not be Nothing, because its artNr is read for the pictures.
        ''' </summary>
        Private Sub ZusaetzlicheAufgabeBfmChanged(ByVal p_gewaehltesBfm As Haken)
            ' Anzeige aufbereiten je nach gewaehltem Untergestell
            Dim _dachkonst As DatenDachzeichnung
            Dim _haken As Haken

            ' The current roof drawing of the project (ModPVscout.getAktuellesDach).
            _dachkonst = DirectCast(ModPVscout.getAktuellesDach(), DatenDachzeichnung)

            Me.ModulUndHakenAnzeigen(DirectCast(_dachkonst.Modul, Galnelio.Artikel.PVModul), p_gewaehltesBfm)
            Me.ModulAnzeige.Visible = True
            Me.lblVorhandenesBfm.Visible = True

            If _dachkonst.DachKonstruktionenAusrichtungVertikal AndAlso Me.istBefestiungAufDachEindeckung(p_gewaehltesBfm) Then
                Me.lblHinweisBfm.Text = ""
            ElseIf _dachkonst.Dachkonstruktion = Dachkonstruktion.PFETTENDACH Then
                Me.lblHinweisBfm.Text = ""
            Else
                Me.lblHinweisBfm.Text = ""
            End If

            ' Uses the combo's current value rather than the parameter. If the combo is disabled
            ' or holds no Haken, the checkbox keeps its current state. An adjustable hook only
            ' enables the checkbox and leaves its checked state as it is.
            If Me.comboDachhaken.Enabled AndAlso Me.comboDachhaken.currentValue IsNot Nothing AndAlso TypeOf Me.comboDachhaken.currentValue Is Haken Then
                _haken = CType(Me.comboDachhaken.currentValue, Haken)
                If _haken.istJustierbar Then
                    Me.chkJustierung.Enabled = True
                Else
                    Me.chkJustierung.Checked = False
                    Me.chkJustierung.Enabled = False
                End If
            End If

            ' The same article image is loaded separately into the overview box and the detail
            ' box, each as its own Bitmap.
            Me.setBildVonArtikel(ModPfadangaben.getPfadArtikelbilderElmenia(), p_gewaehltesBfm.artNr, Me.plBildBFM)
            Me.setBildVonArtikel(ModPfadangaben.getPfadArtikelbilderElmenia(), p_gewaehltesBfm.artNr, Me.plBildBFMDetail)

        End Sub

        ''' <summary>
        ''' True for every rafter roof (SPARRENDACH). Because istBefestiungAufDachEindeckung returns
        ''' False, the first condition never holds, so other roof types return False.
        ''' </summary>
        Public Function DachKonstruktionenAusrichtungVertikal(ByVal p_gewaehltesBfm As Haken) As Boolean
            Dim _dach As DatenDachzeichnung

            _dach = DirectCast(ModPVscout.getAktuellesDach(), DatenDachzeichnung)

            If _dach.DachKonstruktionenAusrichtungVertikal AndAlso Me.istBefestiungAufDachEindeckung(p_gewaehltesBfm) Then
                Return True
            End If

            If _dach.Dachkonstruktion = Dachkonstruktion.SPARRENDACH Then
                Return True
            End If
            Return False
        End Function

        ''' <summary>
        ''' Returns False for any hook.
        ''' </summary>
        Public Function istBefestiungAufDachEindeckung(ByVal p_gewaehltesBfm As Haken) As Boolean
            Return False
        End Function


        ''' <summary>
        ''' The path is the folder string directly followed by the article number, so the folder
        ''' must end with a separator. A missing file or empty article number gives a hidden 1×1
        ''' placeholder.
        ''' </summary>
        Private Sub setBildVonArtikel(p_Pfad As String, p_artNr As String, ByRef r_pb As Galnelio.Controls.PictureBox)
            Dim _modulpfad As String
            Dim altesBild As System.Drawing.Image = r_pb.Image
            If Not IsNothing(p_artNr) AndAlso p_artNr <> "" Then
                _modulpfad = p_Pfad & p_artNr & ""

                If IO.File.Exists(_modulpfad) Then
                    r_pb.Image = New Bitmap(_modulpfad)
                    r_pb.Visible = True
                Else
                    ' Es wird kein weiteres Bild angezeigt
                    r_pb.Image = New Bitmap(1, 1)
                    r_pb.Visible = False
                End If

            Else
                r_pb.Image = New Bitmap(1, 1)
                r_pb.Visible = False
            End If
            ' The old image is disposed only after it has been replaced, and only if it is a
            ' different object, which frees the GDI resource and the file lock a Bitmap loaded
            ' from a path holds.
            If altesBild IsNot Nothing AndAlso altesBild IsNot r_pb.Image Then altesBild.Dispose()

        End Sub

        ''' <summary>
        ''' The angle is accepted but not used.
        ''' </summary>
        Public Sub initAnstellwinkel(p_Winkel As Integer) Implements Galnelio.IUserGestellsystemTyp.initAnstellwinkel

        End Sub

        ''' <summary>
        ''' Matches tabs by trimmed caption against the panel Text. Any unknown tab falls back to
        ''' the occupancy plan. The display is refreshed on every change.
        ''' </summary>
        Private Sub userRegisterkarten_SelectedIndexChangedRegister(ByVal p_sender As Object, ByVal p_selectedIndex As String) Handles userRegisterkarten.SelectedIndexChangedRegister
            If Trim(p_selectedIndex) = Trim(Me.CTRL_BelegungsplanMitSparrenAnzeige.Text) Then
                Me.CTRL_BelegungsplanMitSparrenAnzeige.BringToFront()
                HandlerSteuern(False)
            ElseIf Trim(p_selectedIndex) = Trim(Me.CTRL_Auslastung.Text) Then
                Me.CTRL_Auslastung.BringToFront()
                Me.BelegungsplanSteuern(False)
                HandlerSteuern(True)
            Else
                Me.CTRL_BelegungsplanMitSparrenAnzeige.BringToFront()
                HandlerSteuern(False)
            End If

            Me.AnzeigeAktualisieren()

        End Sub

        ''' <summary>
        ''' The flag tells whether the utilization panel is shown; the body does nothing with it.
        ''' </summary>
        Private Sub HandlerSteuern(p_AuslastungWirdAngezeigt As Boolean)

        End Sub


    End Class

End Namespace
