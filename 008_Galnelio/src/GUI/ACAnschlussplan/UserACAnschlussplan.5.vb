' Shows an AC connection plan's computed values. schreibeSpannungsabfallHauptleitung writes the
' main line's voltage drop, turns it red and raises a message when it exceeds the configured
' maximum. schreibeWerteUnterverteilungen rebuilds the sub-distribution list: it first calls
' createListeUnterverteilungenColumns, then sets the shared material and laying-method comboboxes
' from the first sub-distribution, and adds one row per sub-distribution with an embedded length
' textbox and cross-section combobox. The shared flag m_lookSchreibeWerte is set while rows are
' filled, and a call that arrives while it is set returns at once.
Option Strict Off
Option Explicit On

Namespace GUI.ACAnschlussplan
    Partial Public Class UserACAnschlussplan
        Inherits Galnelio.UserControl
        Implements Galnelio.Navigation.IControlUserMainFrame
        Implements Galnelio.Controls.IReloadable

        Public Sub schreibeSpannungsabfallHauptleitung(ByVal p_Anschlussplan As Galnelio.ACAnschlussPlan.ACAnschlussPlan)
            ' Either missing object leaves the textbox, its colour and the message exactly as they
            ' were.
            If p_Anschlussplan Is Nothing Then Exit Sub
            If p_Anschlussplan.Hauptleitung Is Nothing Then Exit Sub

            tbSpannungsabfallAC.Text = p_Anschlussplan.Hauptleitung.Spannungsabfall_Prozent.ToString("0.00")

            'Wenn Spannungsabfall > maximaler Wert, wird Meldung ausgegeben
            If p_Anschlussplan.Hauptleitung.Spannungsabfall_Prozent > g_SettingsApplication.Spannung_SpannungsabfallMax_V Then
                ' Only a value strictly greater than the setting counts as too high; an equal
                ' value takes the Else branch.
                tbSpannungsabfallAC.ForeColor = Color.Red
                Me.MsgAdd(msg_objSpannungsabfallZuHoch)
            Else
                ' Resetting colour and removing the message here lets a later call with a lower
                ' drop undo an earlier warning.
                tbSpannungsabfallAC.ForeColor = SystemColors.WindowText
                Me.MsgDelete(msg_objSpannungsabfallZuHoch)
            End If
        End Sub


        Public Sub schreibeWerteUnterverteilungen(ByVal p_Anschlussplan As Galnelio.ACAnschlussPlan.ACAnschlussPlan)
            ' Re-entry guard, so a call made while rows are still being filled does nothing.
            If m_lookSchreibeWerte = True Then Exit Sub

            ' BeginUpdate is matched by EndUpdate on both exits, the early return for a missing
            ' plan and the normal end.
            Me.listAnschlussplanUnterverteilungen.BeginUpdate()

            ' The columns method clears the list, so rows and columns are rebuilt from scratch on
            ' every call.
            createListeUnterverteilungenColumns()

            If p_Anschlussplan Is Nothing Then
                Me.listAnschlussplanUnterverteilungen.EndUpdate()
                Exit Sub
            End If

            ' With no sub-distribution array only the columns are shown, and the flag is never
            ' set.
            If p_Anschlussplan.m_arrACAnschlussplanUnterverteilungItem IsNot Nothing Then
                m_lookSchreibeWerte = True

                If p_Anschlussplan.m_arrACAnschlussplanUnterverteilungItem.Count > 0 Then
                    ' Only the first sub-distribution drives the two comboboxes that are shared by
                    ' all rows.
                    Dim uv As Galnelio.ACAnschlussPlan.ItemUnterverteilung = p_Anschlussplan.m_arrACAnschlussplanUnterverteilungItem(0)

                    'Kabelmaterial
                    Dim intcounter As Int32 = -1
                    Dim tempKabelmaterial As Galnelio.Typ.Kabelmaterial
                    ' Items are matched by their ToString text; with no match the selection stays
                    ' as it was, and with several matches the last one wins.
                    For Each tempKabelmaterial In Me.cbKabelmaterialUV.Items
                        intcounter += 1
                        If tempKabelmaterial.ToString() = uv.Kabelmaterial.ToString() Then
                            Me.cbKabelmaterialUV.SelectedIndex = intcounter
                        End If
                    Next

                    'Verlegeart
                    intcounter = -1
                    Dim tempKabelVerlegeart As Galnelio.Typ.KabelVerlegeart
                    For Each tempKabelVerlegeart In Me.cbKabelverlegeartUV.Items
                        intcounter += 1
                        If tempKabelVerlegeart.ToString() = uv.Kabelverlegeart.ToString() Then
                            Me.cbKabelverlegeartUV.SelectedIndex = intcounter
                        End If
                    Next
                End If

                With Me.listAnschlussplanUnterverteilungen

                    ' Each sub-distribution becomes one row: name, length, cross-section and
                    ' voltage drop, in the same order as the four columns.
                    For Each tempUnterverteilung As Galnelio.ACAnschlussPlan.ItemUnterverteilung In p_Anschlussplan.m_arrACAnschlussplanUnterverteilungItem

                        ' The ID is zero-based for display, so ID 0 shows as "Unterverteilung
                        ' 1".
                        Dim templistitem As New System.Windows.Forms.ListViewItem(Replace(Galnelio.Sprache.Sprache.getText("Unterverteilung %1"), "%1", (tempUnterverteilung.ID + 1).ToString()))

                        'Länge
                        templistitem.SubItems.Add(tempUnterverteilung.Kabellaenge.ToString("0.00"))

                        Dim tempTextbox As New Galnelio.Controls.TextBoxMaskedLanguage
                        tempTextbox.TextAlign = HorizontalAlignment.Right
                        tempTextbox.Maske = Galnelio.Globals.Enums.Maske.ZahlNachStellen2MitTausendertrennzeichen
                        ' The ID in the control name is what getControlFromName uses to find this
                        ' textbox again; the same pattern names the combobox.
                        tempTextbox.Name = "tbKabellaengeAbUV_" & tempUnterverteilung.ID.ToString()
                        AddHandler tempTextbox.TextChanged, AddressOf tbKabellaengeAbUV_TextChanged
                        tempTextbox.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D

                        ' .Items.Count is the index this row will have, because the item is only
                        ' added to the list at the end of the loop body.
                        .AddEmbeddedControl(tempTextbox, templistitem, templistitem.SubItems(1), 1, .Items.Count)

                        'Länge setzen
                        Dim tempEPDTextWithRef As Galnelio.Controls.ListView.EmbeddedControl = .getControlFromName(tempTextbox.Name)
                        ' Setting Text can raise TextChanged on the handler attached above, which
                        ' happens while m_lookSchreibeWerte is True.
                        DirectCast(tempEPDTextWithRef.Control, Galnelio.Controls.TextBoxMaskedLanguage).Text = tempUnterverteilung.Kabellaenge.ToString("0.00")

                        'Querschnitt
                        templistitem.SubItems.Add(tempUnterverteilung.Kabelquerschnitt.ToString("0.00"))

                        Dim tempCombobox As New Galnelio.Controls.ComboBox
                        tempCombobox.Name = "cbKabelquerschnittAbUV_" & tempUnterverteilung.ID.ToString()
                        tempCombobox.DropDownStyle = ComboBoxStyle.DropDownList

                        ' Combobox entries are the cross-section steps formatted as "0.00"
                        ' strings, so the selection below matches by text, e.g. 2.5 becomes
                        ' "2.50".
                        Dim tempStufenList() As Decimal = Galnelio.Elektrotechnik.Konstanten.KabelQuerschnittStufen

                        Dim tempStufe As Single

                        For Each tempStufe In tempStufenList
                            tempCombobox.Items.Add(tempStufe.ToString("0.00"))
                        Next

                        AddHandler tempCombobox.SelectedIndexChanged, AddressOf comboKabelquerschnittAbUV_SelectedIndexChanged

                        .AddEmbeddedControl(tempCombobox, templistitem, templistitem.SubItems(2), 2, .Items.Count)

                        'Kabelquerschnitt setzen
                        Dim tempEPDComboWithRef As Galnelio.Controls.ListView.EmbeddedControl = .getControlFromName(tempCombobox.Name)
                        Dim i As Integer
                        ' First choice is the cross-section already stored for this
                        ' sub-distribution.
                        For i = 0 To DirectCast(tempEPDComboWithRef.Control, Galnelio.Controls.ComboBox).Items.Count - 1
                            If DirectCast(.getControlFromName(tempCombobox.Name).Control, Galnelio.Controls.ComboBox).Items(i).ToString() = tempUnterverteilung.Kabelquerschnitt.ToString("0.00") Then
                                DirectCast(.getControlFromName(tempCombobox.Name).Control, Galnelio.Controls.ComboBox).SelectedIndex = i
                            End If
                        Next

                        'minimalen Querschnitt selektieren
                        If DirectCast(.getControlFromName(tempCombobox.Name).Control, Galnelio.Controls.ComboBox).SelectedIndex = -1 Then
                            ' If the stored value is not among the steps, the plan's minimal
                            ' cross-section for this ID (called with argument 6) is looked up
                            ' instead, again by its "0.00" text.
                            tempEPDComboWithRef = .getControlFromName(tempCombobox.Name)
                            For i = 0 To DirectCast(tempEPDComboWithRef.Control, Galnelio.Controls.ComboBox).Items.Count - 1
                                If DirectCast(.getControlFromName(tempCombobox.Name).Control, Galnelio.Controls.ComboBox).Items(i).ToString() = p_Anschlussplan.getMinimalerQueschnittAC_AbUV_qmm(tempUnterverteilung.ID, 6).ToString("0.00") Then
                                    DirectCast(.getControlFromName(tempCombobox.Name).Control, Galnelio.Controls.ComboBox).SelectedIndex = i
                                    Exit For
                                End If
                            Next
                        End If

                        ' Final fallback is the first step, so every row's combobox ends with a
                        ' selection.
                        If DirectCast(.getControlFromName(tempCombobox.Name).Control, Galnelio.Controls.ComboBox).SelectedIndex = -1 Then
                            DirectCast(.getControlFromName(tempCombobox.Name).Control, Galnelio.Controls.ComboBox).SelectedIndex = 0
                        End If

                        'Spannungsabfall
                        templistitem.SubItems.Add(tempUnterverteilung.Spannungsabfall_Prozent.ToString("0.00") & " %")

                        'Listview-Item hinzufügen
                        .Items.Add(templistitem)
                    Next
                End With
            End If

            Me.listAnschlussplanUnterverteilungen.EndUpdate()

            ' Cleared only after EndUpdate, so later calls and handlers are no longer blocked.
            m_lookSchreibeWerte = False
        End Sub

        Public Sub createListeUnterverteilungenColumns()
            listAnschlussplanUnterverteilungen.MultiSelect = False
            ' Clear removes both items and columns, so this must run before any rows are added.
            listAnschlussplanUnterverteilungen.Clear()

            ' The column layout depends on the project's sub-distribution count, not on the plan's
            ' array; Val reads a leading number, so "3" gives 3 and text without leading digits
            ' gives 0.
            If IsNothing(Me.gui_CurrentCalcProject.getAnzahlUnterverteilungen()) OrElse Val(Me.gui_CurrentCalcProject.getAnzahlUnterverteilungen()) = 0 Then
                'gewöhnliche Liste
                listAnschlussplanUnterverteilungen.Columns.Add(New Galnelio.Controls.ColumnHeader("", 680, HorizontalAlignment.Left))
            Else
                ' These four columns match the text and the three subitems added per row in
                ' schreibeWerteUnterverteilungen; the embedded controls sit in columns 1 and 2.
                listAnschlussplanUnterverteilungen.Columns.Add(New Galnelio.Controls.ColumnHeader("Unterverteilung", 100, HorizontalAlignment.Left))
                listAnschlussplanUnterverteilungen.Columns.Add(New Galnelio.Controls.ColumnHeader("Länge in Meter", 100, HorizontalAlignment.Center))
                listAnschlussplanUnterverteilungen.Columns.Add(New Galnelio.Controls.ColumnHeader("Kabelquerschnitt mm²", 100, HorizontalAlignment.Center))
                listAnschlussplanUnterverteilungen.Columns.Add(New Galnelio.Controls.ColumnHeader("Spannungsabfall in %", 100, HorizontalAlignment.Center))
            End If
        End Sub

    End Class
End Namespace
