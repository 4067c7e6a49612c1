' Handles edits made through the controls embedded in two list views (the inverter results list
' and the sub-distribution list) and through the cable material and laying-type combo boxes. Each
' handler does nothing while m_lookSchreibeWerte is set. Otherwise it copies the edited value into
' the list item under the embedded control, finds that item's row by matching its top coordinate,
' and reads the row id from the numeric suffix of the control's name. It then raises an event so a
' listener can update the plan, and refreshes the displayed voltage drop. setSpannungsabfallLVUV
' gets the current plan back from a listener through the GetAnschlussPlan event.
Namespace GUI.ACAnschlussplan
Partial Public Class UserACAnschlussplan
    Inherits Galnelio.UserControl
    Implements Galnelio.Navigation.IControlUserMainFrame, Galnelio.Controls.IReloadable

    'Set Unterverteilungsanschluss PV-WR
    Public Sub comboUnterverteilung_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Setting m_LockCbChange for the whole handler stops this handler from running again while
        ' it is still running.
        If Me.m_LockCbChange Then
            Return
        End If
        ' While m_lookSchreibeWerte is set, a selection change reaches no listener.
        If Me.m_lookSchreibeWerte Then
            Return
        End If
        Me.m_LockCbChange = True
        Try
        Dim unterverteilungID As Integer = -1
        Dim listViewSubItem As System.Windows.Forms.ListViewItem.ListViewSubItem = Nothing
        ' The embedded control is looked up by the sender's name, and its ItemToWriteText is the
        ' list cell that shows the selected text.
        Dim emCtrl As Galnelio.Controls.ListView.EmbeddedControl = Me.ListViewAcAnschlussResults.GetEmbeddedControl(DirectCast(sender, Galnelio.Controls.ComboBox).Name)
        emCtrl.ItemToWriteText.Text = DirectCast(sender, Galnelio.Controls.ComboBox).SelectedItem.ToString() & ""
        ' The id is the numeric suffix of the name, e.g. "comboUnterverteilungAbWR3" gives 3. A
        ' suffix that is not numeric makes CInt throw.
        unterverteilungID = CInt(DirectCast(sender, Galnelio.Controls.ComboBox).Name.Replace("comboUnterverteilungAbWR", ""))
        ' If no row's top matches, listViewSubItem stays Nothing and is passed on as such. If
        ' several rows match, the last one wins.
        For index As Integer = 0 To Me.ListViewAcAnschlussResults.Items.Count - 1
            Dim sichtbar As Rectangle = Me.ListViewAcAnschlussResults.Items(index).Bounds
            If sichtbar.Top = emCtrl.ItemToWriteText.Bounds.Top Then
                ' Column 10 of the inverter list holds the inverter's sub-distribution.
                listViewSubItem = Me.ListViewAcAnschlussResults.Items(index).SubItems(10)
            End If
        Next
        Dim selectedIndex As Integer = DirectCast(sender, Galnelio.Controls.ComboBox).SelectedIndex
        ' The listener gets the inverter id, the chosen index and the row's column-10 cell.
        RaiseEvent SetWRaufUV(sender, unterverteilungID, selectedIndex, listViewSubItem)
        Me.setSpannungsabfallFuerAlleFelder_UV(sender)
        Finally
            ' Finally releases the lock even when a listener or the recalculation throws.
            Me.m_LockCbChange = False
        End Try
    End Sub

    'Kabelmaterial Set WR->UV
    Private Sub comboKabelmaterialAbWr_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles comboKabelmaterialAbWr.SelectedIndexChanged
        If Me.m_lookSchreibeWerte Then
            Return
        End If
        ' DirectCast throws if the selected item is not a Kabelmaterial. A missing selection
        ' passes as Nothing.
        RaiseEvent KabelmaterialWR_Changed(sender, DirectCast(Me.comboKabelmaterialAbWr.SelectedItem, Galnelio.Typ.Kabelmaterial))
        Me.setSpannungsabfallFuerAlleFelder_WR(sender)
    End Sub

    'Kabelverlegeart Set WR->UV
    Private Sub comboVerlegeartAbWr_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles comboVerlegeartAbWr.SelectedIndexChanged
        If Me.m_lookSchreibeWerte Then
            Return
        End If
        RaiseEvent VerlegeartWR_Changed(sender, DirectCast(Me.comboVerlegeartAbWr.SelectedItem, Galnelio.Typ.KabelVerlegeart))
    End Sub

    Private Sub tbUnterverteilungen_LostFocus(sender As System.Object, e As System.EventArgs) Handles tbUnterverteilungen.LostFocus
        If Me.m_lookSchreibeWerte Then
            Return
        End If
        ' An empty box is treated as 0 so that CDbl and CInt below do not throw on "".
        If Me.tbUnterverteilungen.Text = "" Then
            Me.tbUnterverteilungen.Text = CStr(0)
        End If
        ' A count above the limit that the page sets (nudAnzahlUnterverteilungen.Maximum) is ignored and no event is raised.
        If CDbl(Me.tbUnterverteilungen.Text) > Me.nudAnzahlUnterverteilungen.Maximum Then
            Return
        End If
        ' Material and laying type are passed only when both combos have items; otherwise both go
        ' as Nothing. The schreibeWerte delegate lets the listener write its results back through
        ' schreibeWerteAufGui.
        If Me.comboVerlegeartAbUV.Items.Count > 0 AndAlso Me.comboKabelmaterialAbUV.Items.Count > 0 Then
            ' CInt rounds to even, so "2.5" becomes 2 and "3.5" becomes 4.
            RaiseEvent SetMaxAnzahlUV(sender, CInt(Me.tbUnterverteilungen.Text), DirectCast(Me.comboKabelmaterialAbUV.SelectedItem, Galnelio.Typ.Kabelmaterial), DirectCast(Me.comboVerlegeartAbUV.SelectedItem, Galnelio.Typ.KabelVerlegeart), New schreibeWerte(AddressOf schreibeWerteAufGui))
        Else
            RaiseEvent SetMaxAnzahlUV(sender, CInt(Me.tbUnterverteilungen.Text), Nothing, Nothing, New schreibeWerte(AddressOf schreibeWerteAufGui))
        End If
    End Sub

#Region "Kabellängen Änderung von Nutzer"

    Private Sub tbKabellaengeAbUV_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim emCtrl As Galnelio.Controls.ListView.EmbeddedControl
        Dim listViewSubItem As System.Windows.Forms.ListViewItem.ListViewSubItem
        Dim unterverteilungID As Integer
        Dim untenTemp As Decimal
        Dim sichtbar As Rectangle
        If (Not Me.m_lookSchreibeWerte) Then
            ' The length box is found under the sub-distribution list, not the inverter list.
            emCtrl = Me.ListViewUnterverteilungen.GetEmbeddedControl(DirectCast(sender, Galnelio.Controls.TextBoxMaskedLanguage).Name)
            emCtrl.ItemToWriteText.Text = DirectCast(sender, Galnelio.Controls.TextBoxMaskedLanguage).Text & ""
            listViewSubItem = Nothing
            For index As Integer = 0 To Me.ListViewUnterverteilungen.Items.Count - 1
                sichtbar = Me.ListViewUnterverteilungen.Items(index).Bounds
                If (sichtbar.Top = emCtrl.ItemToWriteText.Bounds.Top) Then
                    ' Sub-item 1 of the row under the text box is the cell handed to listeners.
                    listViewSubItem = Me.ListViewUnterverteilungen.Items(index).SubItems(1)
                End If
            Next index
            ' For example, "tbKabellaengeAbUV_4" gives sub-distribution id 4.
            unterverteilungID = CInt(DirectCast(sender, Galnelio.Controls.TextBoxMaskedLanguage).Name.Replace("tbKabellaengeAbUV_", ""))
            untenTemp = New Decimal()
            ' Unparsable text such as "" or "abc" counts as a length of 0. Parsing uses the
            ' current culture, so under German settings "12,5" means 12.5.
            If (Not Decimal.TryParse(DirectCast(sender, Galnelio.Controls.TextBoxMaskedLanguage).Text, untenTemp)) Then
                untenTemp = New Decimal()
            End If
            ' Unlike the inverter handlers, this one passes the control itself as sender.
            RaiseEvent Kabellaenge_AbUV_Changed(Me, unterverteilungID, untenTemp, listViewSubItem)
            ' The voltage drop is refreshed only after listeners have handled the new length.
            Me.setSpannungsabfallLVUV(sender, emCtrl, unterverteilungID, listViewSubItem)
        End If
    End Sub
#End Region

    ''' <summary>
    ''' Writes the sub-distribution's voltage drop into column 3 of the row under p_emCtrl. The plan
    ''' comes back from a GetAnschlussPlan listener; if none supplies one, nothing is written.
    ''' </summary>
    Public Sub setSpannungsabfallLVUV(ByVal sender As Object, ByVal p_emCtrl As Galnelio.Controls.ListView.EmbeddedControl, ByVal p_UnterverteilungID As Integer, ByVal p_ListViewSubItem As System.Windows.Forms.ListViewItem.ListViewSubItem)
        Dim spannungsabfallUV As Decimal
        Dim listViewSubItem As System.Windows.Forms.ListViewItem.ListViewSubItem
        Dim sichtbar As Rectangle
        Dim anschlussPlan As Galnelio.ACAnschlussPlan.ACAnschlussPlan = Nothing
        RaiseEvent GetAnschlussPlan(sender, anschlussPlan, p_ListViewSubItem)
        If (anschlussPlan Is Nothing) Then
            Return
        End If
        listViewSubItem = Nothing
        For index As Integer = 0 To Me.ListViewUnterverteilungen.Items.Count - 1
            sichtbar = Me.ListViewUnterverteilungen.Items(index).Bounds
            If (sichtbar.Top = p_emCtrl.ItemToWriteText.Bounds.Top) Then
                listViewSubItem = Me.ListViewUnterverteilungen.Items(index).SubItems(3)
            End If
        Next index
        ' The plan's item array is indexed directly by the id taken from the control name, so that
        ' id must be a valid index.
        spannungsabfallUV = anschlussPlan.m_arrACAnschlussplanUnterverteilungItem(p_UnterverteilungID).SpannungsfallUV
        ' Values above 100 are shown as 100, e.g. 123.4 is displayed as 100.
        If (spannungsabfallUV > New Decimal(100)) Then
            spannungsabfallUV = New Decimal(100)
        End If
        listViewSubItem.Text = spannungsabfallUV.ToString("") & ""
    End Sub

    Private Sub comboKabelquerschnittAbUV_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim emCtrl As Galnelio.Controls.ListView.EmbeddedControl
        Dim listViewSubItem As System.Windows.Forms.ListViewItem.ListViewSubItem
        Dim unterverteilungID As Integer
        Dim sichtbar As Rectangle
        If (Not Me.m_lookSchreibeWerte) Then
            emCtrl = Me.ListViewUnterverteilungen.GetEmbeddedControl(DirectCast(sender, Galnelio.Controls.ComboBox).Name)
            ' The cross-section list item text is updated before the event, just as for the length
            ' box.
            emCtrl.ItemToWriteText.Text = DirectCast(sender, Galnelio.Controls.ComboBox).SelectedItem.ToString() & ""
            listViewSubItem = Nothing
            For index As Integer = 0 To Me.ListViewUnterverteilungen.Items.Count - 1
                sichtbar = Me.ListViewUnterverteilungen.Items(index).Bounds
                If (sichtbar.Top = emCtrl.ItemToWriteText.Bounds.Top) Then
                    ' Column 2 of the matching row is the cell passed with the cross-section
                    ' event.
                    listViewSubItem = Me.ListViewUnterverteilungen.Items(index).SubItems(2)
                End If
            Next index
            unterverteilungID = CInt(DirectCast(sender, Galnelio.Controls.ComboBox).Name.Replace("cbKabelquerschnittAbUV_", ""))
            ' CDec converts the selected item itself, so each entry in this combo must be
            ' convertible to Decimal.
            RaiseEvent Kabelquerschnitt_AbUV_Changed(Me, unterverteilungID, CDec(DirectCast(sender, Galnelio.Controls.ComboBox).SelectedItem), listViewSubItem)
            Me.setSpannungsabfallLVUV(sender, emCtrl, unterverteilungID, listViewSubItem)
        End If
    End Sub

    ''' <summary>
    ''' A material change for the sub-distribution cables refreshes the voltage drop of every
    ''' sub-distribution field.
    ''' </summary>
    Private Sub comboKabelmaterialAbUV_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles comboKabelmaterialAbUV.SelectedIndexChanged
        If (Not Me.m_lookSchreibeWerte) Then
            RaiseEvent KabelmaterialUV_Changed(sender, DirectCast(Me.comboKabelmaterialAbUV.SelectedItem, Galnelio.Typ.Kabelmaterial))
            Me.setSpannungsabfallFuerAlleFelder_UV(sender)
        End If
    End Sub

    ''' <summary>
    ''' A laying-type change only raises VerlegeartUV_Changed and triggers no recalculation here.
    ''' </summary>
    Private Sub comboVerlegeartAbUV_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles comboVerlegeartAbUV.SelectedIndexChanged
        If (Not Me.m_lookSchreibeWerte) Then
            RaiseEvent VerlegeartUV_Changed(sender, DirectCast(Me.comboVerlegeartAbUV.SelectedItem, Galnelio.Typ.KabelVerlegeart))
        End If
    End Sub

End Class
End Namespace
