' Handles a selection change in a cable cross-section combo box embedded in ListViewAnzahlAbWR. It
' copies the choice into the linked cell, finds the list row at that cell's height, raises
' Kabelquerschnitt_AbWR_Changed and then calls setSpannungsabfallLVWR.
Namespace GUI.ACAnschlussplan
Partial Public Class UserACAnschlussplan
    Inherits Galnelio.UserControl
    Implements Galnelio.Navigation.IControlUserMainFrame, Galnelio.Controls.IReloadable

    Private Sub comboKabelquerschnittAbWR_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim embedded As Galnelio.Controls.ListView.EmbeddedControl
        Dim queerschnittSub As ListViewItem.ListViewSubItem
        Dim i As Integer
        Dim index As Integer

        ' While m_lookSchreibeWerte is set, nothing is written or raised.
        If Me.m_lookSchreibeWerte Then
            Return
        End If
        embedded = Me.ListViewAnzahlAbWR.EmbeddedControls(CType(sender, Galnelio.Controls.ComboBox))
        embedded.ItemToWriteText.Text = CType(sender, Galnelio.Controls.ComboBox).SelectedItem.ToString() & ""
        queerschnittSub = Nothing
        ' Rows are matched by their top edge. If several match, the last wins; if none match,
        ' queerschnittSub stays Nothing and is passed on like that.
        For i = 0 To Me.ListViewAnzahlAbWR.Items.Count - 1
            Dim buffer As System.Drawing.Rectangle
            buffer = Me.ListViewAnzahlAbWR.Items.Item(i).Bounds
            If embedded.ItemToWriteText.Bounds.Top <> buffer.Top Then
                Continue For
            End If
            queerschnittSub = CType(Me.ListViewAnzahlAbWR.Items.Item(i).SubItems.Item(6), System.Windows.Forms.ListViewItem.ListViewSubItem)
        Next i
        ' The index is the numeric suffix of the combo's name, so comboKabelquerschnittAbWR3 gives
        ' 3. A name without such a suffix makes CInt throw.
        index = CInt(CType(sender, Galnelio.Controls.ComboBox).Name.Replace("comboKabelquerschnittAbWR", ""))
        RaiseEvent Kabelquerschnitt_AbWR_Changed(Me, index, CStr(CType(sender, Galnelio.Controls.ComboBox).SelectedItem), queerschnittSub)
        Me.setSpannungsabfallLVWR(sender, embedded, index, queerschnittSub)
    End Sub

End Class
End Namespace
