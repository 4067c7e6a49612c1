' Fills a checkable inverter list view, deletes saved filters and applies preselected article
' numbers to the check marks. schreibeWechselrichterListeAufGui passes the inverter array to
' schreibeListView. That method sorts the array, builds one row per active inverter, stores the
' rows in m_ListeWR and then calls zeigeWechselrichterListe. checkeCheckboxenListView works only
' on m_ListeWR, so it acts on the rows from the last schreibeListView call, and it ends by calling
' writeAnzahlWRsFuerAuslegung. loescheFilter keeps cmb_Filter, m_GespeicherteFilter and the filter
' controls in step, then calls speichereFilter.
Imports Galnelio.Controls
Imports Galnelio.PVGenerator
Imports Galnelio.Navigation
Imports PVscout.Artikel
Imports Galnelio.[Interface]
Imports Galnelio.Typ
Imports Galnelio.Helper
Imports Galnelio.Verschattung
Imports Calnovia.Montagesysteme
Imports Galnelio.Berechnung
Imports Galnelio.Artikel
Imports Galnelio.Lastberechnung

Namespace GUI.Auslegung
    Partial Public Class UserFilterWechselrichter
        Inherits Galnelio.UserControl
        Implements Galnelio.Navigation.IControlUserMainFrame, Galnelio.Controls.IReloadable

#Region "Felder"
#End Region

#Region "methoden"


#Region "Optimierertyp festlegen"

        ''' <summary>
        ''' Rebuilds the optimizer choices from scratch: the three optimizer types, then NEIN, which
        ''' is preselected. Clearing first keeps repeated calls from adding duplicate entries.
        ''' Doppelkonverterextension is reset to False each time.
        ''' </summary>
        Private Sub initDCOptimizer()
            Me.bpi_Optimierer.Items.Clear()
            Me.bpi_Optimierer.Items.Add(Galnelio.Typ.SolarEdgeDCOptimizertyp.OP)
            Me.bpi_Optimierer.Items.Add(Galnelio.Typ.SolarEdgeDCOptimizertyp.OPA)
            Me.bpi_Optimierer.Items.Add(Galnelio.Typ.SolarEdgeDCOptimizertyp.P)
            Me.bpi_Optimierer.Items.Add(Galnelio.Typ.Entscheidung.NEIN)
            Me.bpi_Optimierer.SelectedItem = Galnelio.Typ.Entscheidung.NEIN

            Me.Doppelkonverterextension = False
        End Sub

#End Region


        ''' <summary>
        ''' Füllt die Auswahllisten für die Filterung
        ''' </summary>
        Private Sub schreibeWechselrichterListeAufGui(ByVal p_arrWechselrichter() As PVscout.Artikel.Wechselrichter)
            'Werte in die Werteauswahllisten schreiben
            schreibeListView(p_arrWechselrichter)
        End Sub

        ''' <summary>
        ''' Removes the selected saved filter only when the combo is enabled, an entry is selected
        ''' and the user answers Yes. The control states below are recomputed in every case, even
        ''' when nothing was deleted.
        ''' </summary>
        Private Sub loescheFilter()
            Dim strFilter As String

            If Me.cmb_Filter.Enabled Then
                If Me.cmb_Filter.SelectedIndex <> -1 Then
                    ' The filter name is read before RemoveAt so that the same name can still be
                    ' passed to m_GespeicherteFilter.loescheFilter after the combo entry is gone.
                    strFilter = Me.cmb_Filter.SelectedItem.ToString()
                    If ModMsgBox.MsgBox(Galnelio.Sprache.language.getText(r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(138132)) & strFilter, MsgBoxStyle.YesNo, Galnelio.Sprache.language.getText(r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(138206)), 0UI, 0US, 0) = MsgBoxResult.Yes Then
                        Me.cmb_Filter.Items.RemoveAt(Me.cmb_Filter.SelectedIndex)
                        If Me.cmb_Filter.Items.Count > 0 Then
                            Me.cmb_Filter.SelectedIndex = 0
                        End If
                        m_GespeicherteFilter.loescheFilter(strFilter)
                    End If
                End If
            End If

            ' If at least one filter remains, the combo follows the checkbox. If none remain, the
            ' checkbox is unchecked and all three controls are disabled, so the empty combo cannot
            ' be used.
            If Me.cmb_Filter.Items.Count > 0 Then
                Me.cmb_Filter.Enabled = Me.chkBox_Filter.Checked
                Me.btn_InvertListView.Enabled = True
                Me.chkBox_Filter.Enabled = True
            Else
                Me.cmb_Filter.Enabled = False
                Me.btn_InvertListView.Enabled = False
                Me.chkBox_Filter.Checked = False
                Me.chkBox_Filter.Enabled = False
            End If

            ' Saving runs on every path, including when the user answered No or nothing was
            ' selected.
            Me.speichereFilter()
        End Sub


        ''' <summary>
        ''' Füllt das Auswahllistview
        ''' </summary>
        ''' <param name="p_arrWechselrichter">Liste aller möglichen Wechselrichter</param>
        Private Sub schreibeListView(ByVal p_arrWechselrichter() As PVscout.Artikel.Wechselrichter)
            Dim spalte As Integer
            Dim liste1 As List(Of ListViewItem)
            Dim itm As ListViewItem
            Dim wechselrichter As PVscout.Artikel.Wechselrichter
            Dim Wechselrichterliste As Galnelio.Controls.ListView
            Dim sub_Items As System.Windows.Forms.ListViewItem.ListViewSubItemCollection

            Me.Cursor = Cursors.WaitCursor

            ' A Nothing or empty array adds the msg_objKeinWechselrichter status. A Nothing array
            ' is then replaced by an empty one, so the sort and GetLength calls below still work.
            If p_arrWechselrichter IsNot Nothing AndAlso p_arrWechselrichter.GetLength(0) > 0 Then
                Me.StatusEntfernen(Me.msg_objKeinWechselrichter)
            Else
                Me.StatusHinzufuegen(Me.msg_objKeinWechselrichter)
                If p_arrWechselrichter Is Nothing Then p_arrWechselrichter = New PVscout.Artikel.Wechselrichter() {}
            End If

            Me.Loeschen()
            Me.ListView1.BeginUpdate()
            spalte = 1

            ' Sorting happens before numbering, so the running number in the first column follows
            ' manufacturer and type order: the first sorted row gets "1", the next "2".
            Array.Sort(p_arrWechselrichter, New Comparison(Of PVscout.Artikel.Wechselrichter)(AddressOf Galnelio.Artikel.Wechselrichter.CompareHerstellerUndTyp))

            Me.ListView1.CheckBoxes = True
            ' AnzahlEintraege starts at the array length and drops by one for each skipped entry.
            ' For example, 5 inverters with one inactive and one Nothing end at 3, which matches
            ' the rows in liste1.
            Me.ListView1.AnzahlEintraege = p_arrWechselrichter.GetLength(0)

            liste1 = New List(Of ListViewItem)

            'Listview füllen
            For Each wechselrichter In p_arrWechselrichter
                ' Only non-Nothing, active inverters get a row. Each row starts checked and
                ' carries its inverter in Tag, which checkeCheckboxenListView reads later.
                If wechselrichter IsNot Nothing AndAlso wechselrichter.isAktiv() Then
                    itm = New ListViewItem(CStr(spalte))
                    itm.Tag = wechselrichter
                    itm.Checked = True
                    sub_Items = itm.SubItems

                    ' The order of the subitems defines the column order: manufacturer, type,
                    ' output kind, feed-in type, MPP range, trackers, string inputs, transformer,
                    ' phases, AC rating, reactive power, discontinued.
                    sub_Items.Add(CStr(wechselrichter.Hersteller))

                    ' An empty or Nothing type still adds an empty subitem, so the later columns
                    ' do not shift left.
                    If Not String.IsNullOrEmpty(wechselrichter.Typ) Then
                        Try
                            sub_Items.Add(wechselrichter.Typ)
                        Catch ex As Exception
                            ModMsgBox.MsgBox(ex.Message, MsgBoxStyle.Information, "", 0UI, 0US, 0)
                        End Try
                    Else
                        sub_Items.Add(String.Empty)
                    End If

                    sub_Items.Add(CStr(Galnelio.Sprache.language.getEnumText(wechselrichter.Ausgangsart.ToString())))
                    sub_Items.Add(CStr(Galnelio.Sprache.language.getEnumText(wechselrichter.Netzeinspeisetyp.ToString())))
                    ' The MPP range shows the minimum and maximum voltage with the same format,
                    ' joined by a separator text.
                    sub_Items.Add(wechselrichter.UMppMin.ToString(r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(35918)) & r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(362) & wechselrichter.UMppMax.ToString(r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(35918)))

                    ' A tracker count of zero or less is shown as 1.
                    If wechselrichter.AnzahlMPPTracker <= 0 Then
                        sub_Items.Add(CStr(1))
                    Else
                        sub_Items.Add(CStr(wechselrichter.AnzahlMPPTracker))
                    End If

                    sub_Items.Add(CStr(wechselrichter.AnzahlStringeingaenge))

                    ' The same pair of texts serves the transformer, reactive-power and
                    ' discontinued columns, chosen by the respective Boolean.
                    If wechselrichter.MitTrafo Then
                        sub_Items.Add(Galnelio.Sprache.language.getText(r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(51600)))
                    Else
                        sub_Items.Add(Galnelio.Sprache.language.getText(r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(51608)))
                    End If

                    ' Exactly 3 phases selects the first text; every other value, including 1 or
                    ' 0, selects the second.
                    If wechselrichter.AnzahlPhasen = 3 Then
                        sub_Items.Add(Galnelio.Sprache.language.getText(r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(183386)))
                    Else
                        sub_Items.Add(Galnelio.Sprache.language.getText(r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(183404)))
                    End If

                    sub_Items.Add(CStr(wechselrichter.NennleistungAC))

                    If wechselrichter.Blindleistungsfaehig Then
                        sub_Items.Add(Galnelio.Sprache.language.getText(r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(51600)))
                    Else
                        sub_Items.Add(Galnelio.Sprache.language.getText(r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(51608)))
                    End If

                    If wechselrichter.IstAuslaufmodell Then
                        sub_Items.Add(Galnelio.Sprache.language.getText(r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(51600)))
                    Else
                        sub_Items.Add(Galnelio.Sprache.language.getText(r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(51608)))
                    End If

                    sub_Items = Nothing
                    ' The counter only advances for rows that were added, so skipped entries leave
                    ' no gaps in the numbering.
                    spalte += 1
                    liste1.Add(itm)
                Else
                    Wechselrichterliste = DirectCast(Me.ListView1, Galnelio.Controls.ListView)
                    Wechselrichterliste.AnzahlEintraege = Wechselrichterliste.AnzahlEintraege - 1
                End If
            Next

            ' The rows are not added to ListView1 here; they replace m_ListeWR, and
            ' zeigeWechselrichterListe displays them.
            Me.m_ListeWR = liste1

            Me.zeigeWechselrichterListe()
            Me.ListView1.Visible = True

            Me.Cursor = Cursors.Default
        End Sub

        ''' <summary>
        ''' Verarbeitet alle Checkboxen in der Listview nach Angaben aus einer Liste
        ''' </summary>
        ''' <param name="p_CheckedArtikelnummerListe">Liste mit vorselektierten Artikelnummern</param>
        Public Sub checkeCheckboxenListView(ByVal p_CheckedArtikelnummerListe As List(Of String))
            Dim itemR As ListViewItem
            Dim wrLOCAL As PVscout.Artikel.Wechselrichter


            ' A Nothing or empty list checks every row whose Tag holds an inverter. Otherwise a
            ' row is checked only if its article number is in the list. Rows without an inverter
            ' Tag are unchecked in both cases.
            If p_CheckedArtikelnummerListe Is Nothing OrElse p_CheckedArtikelnummerListe.Count <= 0 Then
                For Each itemR In Me.m_ListeWR
                    wrLOCAL = TryCast(itemR.Tag, PVscout.Artikel.Wechselrichter)
                    If wrLOCAL Is Nothing Then
                        itemR.Checked = False
                    Else
                        itemR.Checked = True
                    End If
                Next
            Else
                For Each itemR In Me.m_ListeWR

                    wrLOCAL = TryCast(itemR.Tag, PVscout.Artikel.Wechselrichter)
                    If wrLOCAL Is Nothing Then
                        itemR.Checked = False
                    Else
                        ' IndexOf uses exact string equality. For example, with the list
                        ' {"A1","B2"}, only rows whose inverter Artikelnummer is A1 or B2 stay
                        ' checked.
                        itemR.Checked = (p_CheckedArtikelnummerListe.IndexOf(DirectCast(wrLOCAL, Galnelio.Artikel.Artikel).Artikelnummer) <> -1)
                    End If

                Next
            End If
            ' The count is refreshed after the check marks change, so it reflects the new
            ' selection.
            Me.writeAnzahlWRsFuerAuslegung()
        End Sub


#End Region

    End Class
End Namespace
