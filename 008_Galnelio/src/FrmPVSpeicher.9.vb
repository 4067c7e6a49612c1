' Shows, for the storage unit being edited, which calculated inverters can be combined with it, or
' switches the form back to its storage data view. When the compatibility list becomes visible, it
' is rebuilt from two inverter lists, the user list and the MelvaTo list. Each list is walked
' twice: first the inverters whose KombinierbarePvSpeicher holds the unit's article number, added
' checked, then the rest, added unchecked. Every row gets a running number, the manufacturer and
' the designation, and MarkierungViewItemWechselrichter styles it. The edited unit is fetched
' lazily into m_aktuelzuEditierendesPVSpeicher, and the ItemCheck handler stays detached for the
' whole rebuild.
Imports Galnelio.Artikel

Partial Public Class FrmPVSpeicher
    Inherits FrmDatabase

#Region "Globale Private Variablen"
#End Region

#Region "Private Methode"

    ''' <summary>
    ''' Rebuilds the compatibility list when it becomes visible, otherwise restores the storage data
    ''' groups. A unit counts as combinable when the inverter's KombinierbarePvSpeicher contains the
    ''' edited unit's article number.
    ''' </summary>
    Private Sub lv_WRKompatiblitaet_VisibleChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)

        Dim selectedSpeicherID As String

        ' A unit is fetched only when the field holds none yet; otherwise the object already
        ' there, with its current KombinierbareWechselrichter, is used as is. Outside a new
        ' search, a freshly fetched unit starts with an empty list of combinable inverters.
        If m_aktuelzuEditierendesPVSpeicher Is Nothing Then
            m_aktuelzuEditierendesPVSpeicher = Me.getBenutzerPVspeicher()
            If Not btn_neueSuche.Checked Then
                m_aktuelzuEditierendesPVSpeicher.KombinierbareWechselrichter = _
                New List(Of String)
            End If
        End If

        ' Taken once; every Contains check below compares against this article number.
        selectedSpeicherID = m_aktuelzuEditierendesPVSpeicher.Artikelnummer

        ' Detached so the check-change handler does not react to the check states set while rows
        ' are built; it is attached again at the end.
        RemoveHandler lv_WRKompatiblitaet.ItemCheck, AddressOf lv_WRKompatiblitaet_ItemCheckd

        If lv_WRKompatiblitaet.Visible Then

            ' Clear on a ListView removes columns as well as items, so the three columns below are
            ' created anew on every rebuild instead of piling up.
            lv_WRKompatiblitaet.Clear()
            lv_WRKompatiblitaet.CheckBoxes = True
            lv_WRKompatiblitaet.Padding = New Padding(20, 5, 20, 0)
            lv_WRKompatiblitaet.MultiSelect = False
            lv_WRKompatiblitaet.Text = ""
            lv_WRKompatiblitaet.TabIndex = 16
            lv_WRKompatiblitaet.BorderStyle = BorderStyle.None
            lv_WRKompatiblitaet.FullRowSelect = True
            lv_WRKompatiblitaet.GridLines = True
            lv_WRKompatiblitaet.HeaderStyle = ColumnHeaderStyle.Clickable
            lv_WRKompatiblitaet.HideSelection = False
            lv_WRKompatiblitaet.View = View.Details
            lv_WRKompatiblitaet.Font = SystemFonts.DefaultFont
            lv_WRKompatiblitaet.Items.Clear()
            lv_WRKompatiblitaet.ShowItemToolTips = True

            Dim h As Integer
            ' Column widths are 2, 7 and 9 parts of a thirty-fifth of the panel width, so about
            ' half the panel is used. For example, width 700 gives h = 20 and columns of 40, 140
            ' and 180 pixels.
            h = CInt(pnlWechselrichterkombination.Width / 35)

            lv_WRKompatiblitaet.Columns.Add(New Galnelio.Controls.ColumnHeader("", 2 * h, HorizontalAlignment.Right))
            lv_WRKompatiblitaet.Columns.Add(New Galnelio.Controls.ColumnHeader("", 7 * h, HorizontalAlignment.Left))
            lv_WRKompatiblitaet.Columns.Add(New Galnelio.Controls.ColumnHeader("", 9 * h, HorizontalAlignment.Left))

            ' The storage data groups are hidden and grp_speicher is collapsed to 21 pixels so the
            ' compatibility list gets the space.
            grpBox_Daten.Visible = False
            grpBox_Spannungen.Visible = False
            grpbox_AcDaten.Visible = False
            grpbox_DCDaten.Visible = False

            grp_speicher.Text = ""
            grp_speicher.Height = 21

            lv_WRKompatiblitaet.Invalidate()

            'markieren aller kompatiblen Wr in der listView 
            Dim i As Integer = 1
            ' The running number i starts at 1 and rises only when a row is actually added. It
            ' carries on across all four passes, so rows are numbered without gaps in display
            ' order.
            lv_WRKompatiblitaet.LabelEdit = False
            Dim lvi_tmpWechselrichterCollection As _
                    List(Of ListViewItem) = New List(Of ListViewItem)
            Dim lvi_lv_Item As ListViewItem

            For Each benutzerWR As Galnelio.Artikel.Wechselrichter In _
                    m_WechselrichterListBenutzer

                ' Null or uncalculated inverters get no row; instead the list's AnzahlEintraege is
                ' lowered, here and again in the second pass over the same list.
                If benutzerWR IsNot Nothing AndAlso benutzerWR.IstWRGerechnet Then

                    ' The item is built before the compatibility test. If the test fails, it is
                    ' dropped and i does not advance.
                    lvi_lv_Item = New ListViewItem(CType(i, String))

                    If benutzerWR.KombinierbarePvSpeicher IsNot Nothing Then
                        ' Compatibility is an exact string match between the inverter's list
                        ' entries and the edited unit's article number.
                        If benutzerWR.KombinierbarePvSpeicher.Contains(selectedSpeicherID) Then

                            Dim lvsubItemCollection As ListViewItem.ListViewSubItemCollection
                            lvi_lv_Item.Checked = True
                            Me.MarkierungViewItemWechselrichter(lvi_lv_Item, benutzerWR)

                            lvsubItemCollection = lvi_lv_Item.SubItems

                            lvsubItemCollection.Add(benutzerWR.Hersteller.ToString)
                            lvsubItemCollection.Add(benutzerWR.Bezeichnung)

                            lvsubItemCollection = Nothing

                            i += 1
                            lvi_tmpWechselrichterCollection.Add(lvi_lv_Item)
                        End If
                    End If

                Else
                    lv_WRKompatiblitaet.AnzahlEintraege -= 1
                End If

            Next

            'anzeigen aller Nicht markierten Wechselrichter aus der DB
            For Each benutzerWR As Galnelio.Artikel.Wechselrichter In _
            m_WechselrichterListBenutzer

                If benutzerWR IsNot Nothing AndAlso benutzerWR.IstWRGerechnet Then

                    lvi_lv_Item = New ListViewItem(CType(i, String))

                    ' This is the exact complement of the first pass's test, so each calculated
                    ' user inverter lands in exactly one of the two passes.
                    If benutzerWR.KombinierbarePvSpeicher Is Nothing OrElse _
                            False = benutzerWR.KombinierbarePvSpeicher.Contains(selectedSpeicherID) Then

                        Dim lvsubItemCollection As ListViewItem.ListViewSubItemCollection
                        lvi_lv_Item.Checked = False
                        Me.MarkierungViewItemWechselrichter(lvi_lv_Item, benutzerWR)

                        lvsubItemCollection = lvi_lv_Item.SubItems

                        lvsubItemCollection.Add(benutzerWR.Hersteller.ToString)
                        lvsubItemCollection.Add(benutzerWR.Bezeichnung)

                        lvsubItemCollection = Nothing

                        i += 1
                        lvi_tmpWechselrichterCollection.Add(lvi_lv_Item)
                    End If

                Else
                    lv_WRKompatiblitaet.AnzahlEintraege -= 1
                End If
            Next

            ' User rows go in with a single AddRange after both passes, so checked ones come
            ' before unchecked ones. MelvaTo rows are added one at a time afterwards and follow
            ' them.
            lv_WRKompatiblitaet.Items.AddRange(lvi_tmpWechselrichterCollection.ToArray())

            ' MelvaTo-WR die kompatibel sind
            For Each melvatoWr As PVscout.Artikel.Wechselrichter In _
                    m_WechselrichterListMelvaTo

                If melvatoWr IsNot Nothing AndAlso melvatoWr.IstWRGerechnet Then

                    lvi_lv_Item = New ListViewItem(CType(i, String))

                    If melvatoWr.KombinierbarePvSpeicher IsNot Nothing Then
                        ' The same test as for user inverters, applied to the MelvaTo list.
                        If melvatoWr.KombinierbarePvSpeicher.Contains(selectedSpeicherID) Then

                            Dim lvsubItemCollection As ListViewItem.ListViewSubItemCollection
                            lvi_lv_Item.Checked = True
                            Me.MarkierungViewItemWechselrichter(lvi_lv_Item, melvatoWr)

                            lvsubItemCollection = lvi_lv_Item.SubItems

                            lvsubItemCollection.Add(melvatoWr.Hersteller.ToString)
                            lvsubItemCollection.Add(melvatoWr.Bezeichnung)

                            lvsubItemCollection = Nothing

                            i += 1
                            ' Added straight to Items, unlike the user rows, but still in pass
                            ' order: compatible MelvaTo inverters come before the incompatible
                            ' ones.
                            lv_WRKompatiblitaet.Items.Add(lvi_lv_Item)
                        End If
                    End If

                Else
                    lv_WRKompatiblitaet.AnzahlEintraege -= 1
                End If

            Next

            ' MelvaTo-WR die nicht kompatibel sind
            For Each melvatoWr As PVscout.Artikel.Wechselrichter In _
                                            m_WechselrichterListMelvaTo

                If melvatoWr IsNot Nothing AndAlso melvatoWr.IstWRGerechnet Then

                    lvi_lv_Item = New ListViewItem(CType(i, String))

                    ' This is the complement of the previous pass's test, so every calculated
                    ' MelvaTo inverter appears once.
                    If melvatoWr.KombinierbarePvSpeicher Is Nothing OrElse _
                            False = melvatoWr.KombinierbarePvSpeicher.Contains(selectedSpeicherID) Then

                        Dim lvsubItemCollection As ListViewItem.ListViewSubItemCollection
                        lvi_lv_Item.Checked = False
                        Me.MarkierungViewItemWechselrichter(lvi_lv_Item, melvatoWr)

                        lvsubItemCollection = lvi_lv_Item.SubItems

                        lvsubItemCollection.Add(melvatoWr.Hersteller.ToString)
                        lvsubItemCollection.Add(melvatoWr.Bezeichnung)

                        lvsubItemCollection = Nothing

                        i += 1
                        lv_WRKompatiblitaet.Items.Add(lvi_lv_Item)
                    End If

                Else
                    lv_WRKompatiblitaet.AnzahlEintraege -= 1
                End If
            Next

        Else
            ' When the list is hidden, the data groups return and grp_speicher gets its full
            ' height of 408 pixels back.
            grpBox_Daten.Visible = True
            grpBox_Spannungen.Visible = True
            grpbox_AcDaten.Visible = True
            grpbox_DCDaten.Visible = True

            grp_speicher.Text = ""
            grp_speicher.Height = 408
        End If

        lv_WRKompatiblitaet.Enabled = True
        lv_WRKompatiblitaet.Refresh()

        ' Reattached whichever branch ran. Because one subscription was removed at the start, the
        ' number of subscriptions stays the same after each call.
        AddHandler lv_WRKompatiblitaet.ItemCheck, AddressOf lv_WRKompatiblitaet_ItemCheckd

    End Sub

#End Region


End Class
