' Drives part of a rack-utilisation control by loading frame assignments, showing the chosen
' clamp's icon and name, and keeping a rail-profile combo and two rail list views on the same rail
' type. Picking a profile in the combo marks matching items in both lists and then evaluates rail
' lengths. Checking or selecting a list item writes its Tag into the combo, refreshes the design
' (Mt for the standard list, Gt for the large-frame list) and clears every other item in that
' list. lvsDerSchienenSteuern uses the selected frame system type to decide which lists are filled
' and shown.
Namespace elmenia.GUI
Partial Class UserGestellsystemAuslastung
    Inherits Galnelio.UserControl
    Implements Galnelio.IUserGestellsystemTyp

    ''' <summary>
    ''' Adds each assignment from mMarGestell.AlleBelegungen to komponenteGestellbelegung in
    ''' enumeration order; nothing is cleared here first.
    ''' </summary>
    Private Sub initGestellbelegung()
        For Each belegung In mMarGestell.AlleBelegungen
            Me.komponenteGestellbelegung.Add(belegung)
        Next
    End Sub

    Private Sub comboModulKlemmen_SelectedIndexChanged(sender As System.Object, e As System.EventArgs)
        ' An index of -1 means no item is chosen, and the picture and clamp fields keep their
        ' previous state.
        If Me.comboModulKlemmen.SelectedIndex = -1 Then Exit Sub

        Try
            ' Items of any other type are ignored, leaving the picture, label and text unchanged.
            If TypeOf Me.comboModulKlemmen.SelectedItem Is elmenia.Typ.Klemmsystem Then

                Dim klemme = DirectCast(Me.comboModulKlemmen.SelectedItem, elmenia.Typ.Klemmsystem)
                If klemme.NameResourceStreamIcon <> "" Then
                    ' NameResourceStreamIcon is used as the name of a resource embedded in this assembly. If no such
                    ' resource exists, creating the bitmap fails and the catch below hides the
                    ' picture.
                    Me.picKlemmenansicht.Image = New System.Drawing.Bitmap(Me.GetType().Assembly.GetManifestResourceStream(klemme.NameResourceStreamIcon))
                    Me.picKlemmenansicht.Visible = True
                Else
                    Me.picKlemmenansicht.Visible = False
                End If

                ' Both fields are re-enabled because an earlier failure in the catch block
                ' disables them.
                Me.lblKlemme.Enabled = True
                Me.lblKlemme.Text = klemme.ToString()
                Me.txtKlemme.Enabled = True
                Me.txtKlemme.Text = klemme.ToString()
            End If
        Catch ex As Exception
            ' Any failure here, including a missing icon resource, resets the shared message box,
            ' reports the general error text with the full exception, then hides the picture and
            ' disables the clamp fields.
            My.Forms.FormMeldungsBox.clear()
            My.Forms.FormMeldungsBox.add(My.Resources.StringEinAllgemeinerFehlerUnterP & ex.ToString)
            My.Forms.FormMeldungsBox.zeigeMeldungsBox()
            Me.picKlemmenansicht.Visible = False
            Me.lblKlemme.Enabled = False
            Me.txtKlemme.Enabled = False
        End Try
    End Sub

    Private Sub comboTraegerProfilArt_SelectedIndexChanged(sender As System.Object, e As System.EventArgs)

        ' While the combo is disabled, changing its selection does not touch either rail list.
        If Me.comboTraegerProfilArt.Enabled = True Then
            ' DirectCast requires SelectedItem to be a Schienentyp or Nothing; with Nothing,
            ' Object.Equals matches only items whose Tag is also Nothing.
            Dim schienentyp As elmenia.Typ.Schienentyp = DirectCast(Me.comboTraegerProfilArt.SelectedItem, elmenia.Typ.Schienentyp)

            ' Auflistung der Schienen: gewählte Schiene wählen
            For Each elem As System.Windows.Forms.ListViewItem In Me.lvAuslastungSchiene.Items
                ' Matching items are selected and checked, but unmatched items are not cleared
                ' here.
                If elem IsNot Nothing AndAlso Object.Equals(elem.Tag, schienentyp) Then
                    elem.Selected = True
                    elem.Checked = True
                End If
            Next
            ' Auflistung der Schienen der Großgestelle: gewählte Schiene wählen
            For Each elem As System.Windows.Forms.ListViewItem In Me.lvAuslastungSchienenGt.Items
                If elem IsNot Nothing AndAlso Object.Equals(elem.Tag, schienentyp) Then
                    elem.Selected = True
                    elem.Checked = True
                End If
            Next

            ' Rail lengths are evaluated only after both lists show the new rail type.
            Me.lvAuswertungSchienenLaenge()
        End If

    End Sub

    Private Sub lvAuslastungSchiene_ItemChecked(sender As System.Object, e As System.Windows.Forms.ItemCheckedEventArgs)

        If Me.lvAuslastungSchiene.Enabled = False Then Exit Sub
        ' Unchecking is ignored, so only a newly checked item updates the combo and triggers the
        ' refresh.
        If e.Item.Checked = False Then Exit Sub

        e.Item.Selected = True
        Me.comboTraegerProfilArt.SelectedItem = e.Item.Tag
        Me.auslegungAktualisierenMt()

        ' After the refresh, every other non-null item is unchecked and deselected. For example,
        ' checking the third of four items clears the other three, leaving e.Item as the only
        ' checked and selected item.
        For Each selItem As System.Windows.Forms.ListViewItem In Me.lvAuslastungSchiene.Items
            If e.Item IsNot selItem Then
                If selItem IsNot Nothing Then
                    selItem.Checked = False
                    selItem.Selected = False
                End If
            End If
        Next
    End Sub

    Private Sub lvAuslastungSchieneMt_ItemSelectionChanged(sender As System.Object, e As System.Windows.Forms.ListViewItemSelectionChangedEventArgs)
        If Me.lvAuslastungSchiene.Enabled = False Then Exit Sub
        If e.Item.Selected = False Then Exit Sub

        ' Selecting an item also checks it, so this handler and the ItemChecked handler end in the
        ' same state: one item both checked and selected, with its Tag in the combo.
        e.Item.Checked = True
        Me.comboTraegerProfilArt.SelectedItem = e.Item.Tag
        Me.auslegungAktualisierenMt()

        For Each selItem As System.Windows.Forms.ListViewItem In Me.lvAuslastungSchiene.Items
            If e.Item IsNot selItem Then
                If selItem IsNot Nothing Then
                    selItem.Checked = False
                    selItem.Selected = False
                End If
            End If
        Next
    End Sub

    Private Sub lvAuslastungSchienenGt_ItemChecked(sender As System.Object, e As System.Windows.Forms.ItemCheckedEventArgs)
        ' This applies the same single-choice rule as the standard list to the large-frame list,
        ' followed by auslegungAktualisierenGt instead of the Mt refresh.
        If Me.lvAuslastungSchienenGt.Enabled = False Then Return
        If e.Item.Checked = False Then Return

        e.Item.Selected = True
        Me.comboTraegerProfilArt.SelectedItem = e.Item.Tag
        Me.auslegungAktualisierenGt()

        For Each selItem As System.Windows.Forms.ListViewItem In Me.lvAuslastungSchienenGt.Items
            If e.Item IsNot selItem Then
                If selItem IsNot Nothing Then
                    selItem.Checked = False
                    selItem.Selected = False
                End If
            End If
        Next
    End Sub

    Private Sub lvAuslastungSchienenGt_ItemSelectionChanged(sender As System.Object, e As System.Windows.Forms.ListViewItemSelectionChangedEventArgs)
        If Me.lvAuslastungSchienenGt.Enabled = False Then Return
        If e.Item.Selected = False Then Return

        e.Item.Checked = True
        Me.comboTraegerProfilArt.SelectedItem = e.Item.Tag
        Me.auslegungAktualisierenGt()

        For Each selItem As System.Windows.Forms.ListViewItem In Me.lvAuslastungSchienenGt.Items
            If e.Item IsNot selItem Then
                If selItem IsNot Nothing Then
                    selItem.Checked = False
                    selItem.Selected = False
                End If
            End If
        Next
    End Sub

    Private Sub lvsDerSchienenSteuern()
        ' The selected frame system type is cast and compared with ELMENIA_ZWEILAGIG to choose the
        ' branch.
        If DirectCast(Me.comboGestellsystemtyp.SelectedItem, PVscout.Gestellsystem.Gestellsystemtyp).Equals(PVscout.Gestellsystem.GestellsystemManager.ELMENIA_ZWEILAGIG) Then
            ' The large-frame rail list is filled and shown only for ELMENIA_ZWEILAGIG. Otherwise
            ' it is hidden and not refilled.
            Me.lvAuslastungSchienenGt.Visible = True
            Me.lblAuslastungSchienenGt.Visible = True
            ' lvAuslastungSchiene is refilled in both branches; only the large-frame list depends
            ' on the type.
            Me.lvsDerSchienen(Me.lvAuslastungSchiene)
            Me.lvsDerSchienen(Me.lvAuslastungSchienenGt)
        Else
            Me.lvsDerSchienen(Me.lvAuslastungSchiene)
            Me.lvAuslastungSchienenGt.Visible = False
            Me.lblAuslastungSchienenGt.Visible = False
        End If

    End Sub
End Class
End Namespace
