' Event handlers for a user control that edits an AC connection plan. Each handler forwards a
' cable or fuse setting the user changed to the host as an event, together with the new value.
' Some cable handlers then raise GetAnschlussPlan to get the current plan back, and three of them
' redraw it with schreibeWerteAufGui. The two WR fuse handlers serve combo boxes embedded in rows
' of Listview_Ordnungsstufen. They work out the row from the combo's name suffix and find the
' matching list-view cell by comparing vertical bounds.
Imports Galnelio.Typ
Imports Galnelio.ACAnschlussPlan
Imports Galnelio.Controls

Namespace GUI.ACAnschlussplan
Partial Public Class UserACAnschlussplan
    Inherits Galnelio.UserControl
    Implements Galnelio.Navigation.IControlUserMainFrame, Galnelio.Controls.IReloadable

    Private Sub comboKabelmaterialAbHV_SelectedIndexChanged(sender As Object, e As System.EventArgs) Handles comboKabelmaterialAbHV.SelectedIndexChanged
        ' Skips the handler while m_lookSchreibeWerte is set, so values the control writes into
        ' its own fields are not sent back as user edits.
        If m_lookSchreibeWerte Then Exit Sub
        RaiseEvent KabelmaterialHV_Changed(sender, DirectCast(comboKabelmaterialAbHV.SelectedEnumValue, Kabelmaterial))
        Dim anschlussplan As Galnelio.ACAnschlussPlan.ACAnschlussPlan = Nothing
        ' The variable starts as Nothing, so a handler of GetAnschlussPlan must fill it. If none
        ' does, schreibeWerteAufGui receives Nothing.
        RaiseEvent GetAnschlussPlan(sender, anschlussplan, Nothing)
        ' Redraws the whole plan so values that depend on the new material are shown.
        schreibeWerteAufGui(anschlussplan)
    End Sub

    Private Sub comboVerlegeartAbHV_SelectedIndexChanged(sender As Object, e As System.EventArgs) Handles comboVerlegeartAbHV.SelectedIndexChanged
        If m_lookSchreibeWerte Then Exit Sub
        RaiseEvent VerlegeartHV_Changed(sender, DirectCast(comboVerlegeartAbHV.SelectedEnumValue, KabelVerlegeart))
    End Sub

    Private Sub comboKabelQuerschnittAbHV_SelectedIndexChanged(sender As Object, e As System.EventArgs) Handles comboKabelQuerschnittAbHV.SelectedIndexChanged
        If m_lookSchreibeWerte Then Exit Sub
        RaiseEvent Kabelquerschnitt_AbHV_Changed(sender, CType(comboKabelQuerschnittAbHV.SelectedEnumValue, KabelQuerschnitt))
        Dim anschlussplan As Galnelio.ACAnschlussPlan.ACAnschlussPlan = Nothing
        RaiseEvent GetAnschlussPlan(sender, anschlussplan, Nothing)
        schreibeWerteAufGui(anschlussplan)
    End Sub

    Private Sub tbKabellaengeAbHV_LostFocus(sender As Object, e As System.EventArgs) Handles tbKabellaengeAbHV.LostFocus
        If m_lookSchreibeWerte Then Exit Sub
        ' Double.Parse uses the current culture and throws on empty or non-numeric text. Under a
        ' German culture, "12,5" becomes 12.5.
        RaiseEvent Kabellaenge_AbHV_Changed(sender, Double.Parse(tbKabellaengeAbHV.Text))
        Dim anschlussplan As Galnelio.ACAnschlussPlan.ACAnschlussPlan = Nothing
        RaiseEvent GetAnschlussPlan(sender, anschlussplan, Nothing)
        schreibeWerteAufGui(anschlussplan)
    End Sub

    Private Sub comboKabelmaterialAbZaehler_SelectedIndexChanged(sender As Object, e As System.EventArgs) Handles comboKabelmaterialAbZaehler.SelectedIndexChanged
        If m_lookSchreibeWerte Then Exit Sub
        RaiseEvent KabelmaterialZaehler_Changed(sender, DirectCast(comboKabelmaterialAbZaehler.SelectedEnumValue, Kabelmaterial))
        Dim anschlussplan As Galnelio.ACAnschlussPlan.ACAnschlussPlan = Nothing
        ' Fetches the plan but, unlike the HV handlers, does not redraw the GUI.
        RaiseEvent GetAnschlussPlan(sender, anschlussplan, Nothing)
    End Sub

    Private Sub comboVerlegeartAbZaehler_SelectedIndexChanged(sender As Object, e As System.EventArgs) Handles comboVerlegeartAbZaehler.SelectedIndexChanged
        If m_lookSchreibeWerte Then Exit Sub
        RaiseEvent VerlegeartZaehler_Changed(sender, DirectCast(comboVerlegeartAbZaehler.SelectedEnumValue, KabelVerlegeart))
    End Sub

    Private Sub comboKabelQuerschnittAbZaehler_SelectedIndexChanged(sender As Object, e As System.EventArgs) Handles comboKabelQuerschnittAbZaehler.SelectedIndexChanged
        If m_lookSchreibeWerte Then Exit Sub
        RaiseEvent Kabelquerschnitt_AbZaehler_Changed(sender, CType(comboKabelQuerschnittAbZaehler.SelectedEnumValue, KabelQuerschnitt))
        Dim anschlussplan As Galnelio.ACAnschlussPlan.ACAnschlussPlan = Nothing
        RaiseEvent GetAnschlussPlan(sender, anschlussplan, Nothing)
    End Sub

    Private Sub tbKabellaengeAbZaehler_LostFocus(sender As Object, e As System.EventArgs) Handles tbKabellaengeAbZaehler.LostFocus
        If m_lookSchreibeWerte Then Exit Sub
        RaiseEvent Kabellaenge_AbZaehler_Changed(sender, Double.Parse(tbKabellaengeAbZaehler.Text))
        Dim anschlussplan As Galnelio.ACAnschlussPlan.ACAnschlussPlan = Nothing
        RaiseEvent GetAnschlussPlan(sender, anschlussplan, Nothing)
    End Sub

    ''' <summary>
    ''' Has no Handles clause, so it runs only for combos attached to it with AddHandler.
    ''' </summary>
    Private Sub comboSicherungStufenAbWR_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If m_lookSchreibeWerte Then Exit Sub
        ' The embedded-control entry is looked up by the sending combo's name, so each combo name
        ' must be unique in the list view.
        Dim listview As Galnelio.Controls.ListView.EmbeddedControl = Listview_Ordnungsstufen.GetEmbeddedControl(DirectCast(sender, Galnelio.Controls.ComboBox).Name)
        ' Copies the chosen enum value as text into the cell under the combo. Appending "" turns a
        ' Nothing result into an empty string.
        listview.ItemToWriteText.Text = DirectCast(sender, Galnelio.Controls.ComboBox).SelectedEnumValue.ToString() & ""

        Dim listviewsender As System.Windows.Forms.ListViewItem.ListViewSubItem = Nothing
        Dim working_row As Integer
        ' Finds the row whose top edge matches the edited cell and takes sub-item 8. If several
        ' rows match, the last one wins. If none matches, listviewsender stays Nothing.
        For working_row = 0 To (Listview_Ordnungsstufen.Items.Count - 1)
            If Listview_Ordnungsstufen.Items.Item(working_row).Bounds.Top = listview.ItemToWriteText.Bounds.Top Then
                listviewsender = DirectCast(Listview_Ordnungsstufen.Items.Item(working_row).SubItems(8), System.Windows.Forms.ListViewItem.ListViewSubItem)
            End If
        Next
        ' The row number is the name with its prefix removed. For example,
        ' "comboSicherungStufeAbWR3" gives 3. CInt throws if what remains is not numeric.
        Dim zeile As Integer = CInt(Replace(DirectCast(sender, Galnelio.Controls.ComboBox).Name, "comboSicherungStufeAbWR", ""))

        RaiseEvent SicherungStufe_AbWR_Changed(Me, zeile, CType(DirectCast(sender, Galnelio.Controls.ComboBox).SelectedEnumValue, Ordnungsstufe), listviewsender)

    End Sub

    Private Sub comboSicherungArtWR_SelectedIndexChanged(sender As Object, e As System.EventArgs)
        If m_lookSchreibeWerte Then Exit Sub
        Dim listview As Galnelio.Controls.ListView.EmbeddedControl = Listview_Ordnungsstufen.GetEmbeddedControl(DirectCast(sender, Galnelio.Controls.ComboBoxLanguageSelfTranslatedClass).Name)
        listview.ItemToWriteText.Text = DirectCast(sender, Galnelio.Controls.ComboBoxLanguageSelfTranslatedClass).SelectedEnumValue.ToString() & ""

        Dim listviewsender As System.Windows.Forms.ListViewItem.ListViewSubItem = Nothing
        Dim working_row As Integer
        For working_row = 0 To (Listview_Ordnungsstufen.Items.Count - 1)
            If Listview_Ordnungsstufen.Items.Item(working_row).Bounds.Top = listview.ItemToWriteText.Bounds.Top Then
                ' Uses sub-item 9, the column for the fuse type, instead of 8.
                listviewsender = DirectCast(Listview_Ordnungsstufen.Items.Item(working_row).SubItems(9), System.Windows.Forms.ListViewItem.ListViewSubItem)
            End If
        Next
        ' Same suffix rule with the prefix "comboSicherungArtAbWR". For example,
        ' "comboSicherungArtAbWR0" gives row 0.
        Dim zeile As Integer = CInt(Replace(DirectCast(sender, Galnelio.Controls.ComboBoxLanguageSelfTranslatedClass).Name, "comboSicherungArtAbWR", ""))

        ' The default used when no fuse type matches the selected text.
        Dim working_string As Sicherungstyp = Sicherungstyp.SCHMELZSICHERUNG

        ' Compares by ToString because the translated combo's value is matched against the
        ' Sicherungstyp names, and the first equal name is taken.
        For Each wert As Sicherungstyp In Galnelio.Typ.bieteAlleSicherungstypen()
            If wert.ToString() = DirectCast(sender, Galnelio.Controls.ComboBoxLanguageSelfTranslatedClass).SelectedEnumValue.ToString() Then
                working_string = wert
                Exit For
            End If
        Next

        RaiseEvent SicherungArt_AbWR_Changed(Me, zeile, working_string, listviewsender)
    End Sub

    Private Sub comboSicherungStufenHV_SelectedIndexChanged(sender As Object, e As System.EventArgs) Handles comboSicherungStufenHV.SelectedIndexChanged
        If m_lookSchreibeWerte Then Exit Sub
        ' Only raises the event. No plan is fetched and nothing is redrawn after this change.
        RaiseEvent SicherungStufe_AbHV_Changed(sender, CType(comboSicherungStufenHV.SelectedEnumValue, Ordnungsstufe))
    End Sub

End Class
End Namespace
