' Validates the entry form for a PV storage record by turning empty required fields red and filled
' ones white, and controls when the operating-data tab is enabled and how the compatibility list
' is shown. checkName and checkPflichteingaben test every field instead of stopping at the first
' failure, so all missing inputs are highlighted at once. checkValues chains two other checks. The
' two checkbox handlers share one rule: the tab is disabled only when neither box is checked. The
' compatibility list view is owner-drawn, with items painted as checkboxes and headers drawn by
' the system.
Imports Galnelio

Partial Public Class FrmPVSpeicher
      Inherits FrmDatabase


      ''' <summary>
      ''' Returns True when a name is given and at least one of manufacturer or type is filled. Each
      ''' failed field turns red, and on failure a status message is set from a localized resource.
      ''' </summary>
      Private Function checkName() As Boolean
            Dim bOk As Boolean = True
            If String.IsNullOrEmpty(tb_Name.Text) Then
                  tb_Name.BackColor = Drawing.Color.Red
                  bOk = False
            Else
                  tb_Name.BackColor = Drawing.Color.White
            End If
            ' Manufacturer and type are alternatives. For example, an empty manufacturer with a
            ' filled type passes, and both boxes are reset to white.
            If String.IsNullOrEmpty(tb_Hersteller.Text) AndAlso String.IsNullOrEmpty(tb_Typ.Text) Then
                  tb_Hersteller.BackColor = Drawing.Color.Red
                  tb_Typ.BackColor = Drawing.Color.Red
                  bOk = False
            Else
                  tb_Typ.BackColor = Drawing.Color.White
                  tb_Hersteller.BackColor = Drawing.Color.White
            End If
            If bOk Then
                  tb_Name.BackColor = Drawing.Color.White
                  tb_Hersteller.BackColor = Drawing.Color.White
                  tb_Typ.BackColor = Drawing.Color.White
            Else
                  ' The status message is set only on failure, after the field colors have been
                  ' updated.
                  Call setStatus(m_toString(My.Resources.Strings.LanguageKeyMissingPositionName))
            End If
            Return bOk
      End Function

      ''' <summary>
      ''' Returns True only when both checks pass. valueCheckSystem runs only after
      ''' valueCheckBasicMethod succeeds; otherwise the function falls through to the Boolean
      ''' default, False.
      ''' </summary>
      Private Function checkValues() As Boolean
            If valueCheckBasicMethod Then
                  If valueCheckSystem Then
                        Return True
                  End If
            End If

      End Function



      ''' <summary>
      ''' Each required field is checked on its own, so every empty one turns red in a single pass.
      ''' Only emptiness is tested, not whether the text parses as a number.
      ''' </summary>
      Private Function checkPflichteingaben() As Boolean
            Dim bOk As Boolean = True
            ' The compatibility text box is required only while it is enabled. A disabled box is
            ' reset to white even when it is empty.
            If tb_WRKompatiblitaet.Enabled AndAlso String.IsNullOrEmpty(tb_WRKompatiblitaet.Text) Then
                  tb_WRKompatiblitaet.BackColor = Drawing.Color.Red
                  bOk = False
            Else
                  tb_WRKompatiblitaet.BackColor = Drawing.Color.White
            End If
            If String.IsNullOrEmpty(WRWirkungsgrad.Text) Then
                  WRWirkungsgrad.BackColor = Drawing.Color.Red
                  bOk = False
            Else
                  WRWirkungsgrad.BackColor = Drawing.Color.White
            End If
            If String.IsNullOrEmpty(WRCount.Text) Then
                  WRCount.BackColor = Drawing.Color.Red
                  bOk = False
            Else
                  WRCount.BackColor = Drawing.Color.White
            End If
            If String.IsNullOrEmpty(cb_PSAction.Text) Then
                  cb_PSAction.BackColor = Drawing.Color.Red
                  bOk = False
            Else
                  cb_PSAction.BackColor = Drawing.Color.White
            End If
            If String.IsNullOrEmpty(cb_PSCount.Text) Then
                  cb_PSCount.BackColor = Drawing.Color.Red
                  bOk = False
            Else
                  cb_PSCount.BackColor = Drawing.Color.White
            End If
            If String.IsNullOrEmpty(tb_BetriebsspannungsStart.Text) Then
                  tb_BetriebsspannungsStart.BackColor = Drawing.Color.Red
                  bOk = False
            Else
                  tb_BetriebsspannungsStart.BackColor = Drawing.Color.White
            End If
            If String.IsNullOrEmpty(tb_BetriebsspannungsEnde.Text) Then
                  tb_BetriebsspannungsEnde.BackColor = Drawing.Color.Red
                  bOk = False
            Else
                  tb_BetriebsspannungsEnde.BackColor = Drawing.Color.White
            End If
            If String.IsNullOrEmpty(tb_Kapazitaet.Text) Then
                  tb_Kapazitaet.BackColor = Drawing.Color.Red
                  bOk = False
            Else
                  tb_Kapazitaet.BackColor = Drawing.Color.White
            End If
            If String.IsNullOrEmpty(TextBoxDescValueUnit_Ladeleistung.Text) Then
                  TextBoxDescValueUnit_Ladeleistung.BackColor = Drawing.Color.Red
                  bOk = False
            Else
                  TextBoxDescValueUnit_Ladeleistung.BackColor = Drawing.Color.White
            End If
            If String.IsNullOrEmpty(TextBoxDescValueUnit_Entladeleistung.Text) Then
                  TextBoxDescValueUnit_Entladeleistung.BackColor = Drawing.Color.Red
                  bOk = False
            Else
                  TextBoxDescValueUnit_Entladeleistung.BackColor = Drawing.Color.White
            End If
            Return bOk
      End Function

      ''' <summary>
      ''' Checking the box enables the tab. Unchecking it disables the tab only if the compatibility
      ''' box is also unchecked; otherwise the tab keeps its current state.
      ''' </summary>
      Private Sub cb_PVSWRSet_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
            If cb_PVSWRSet.Checked Then
                  tabBetriebsdaten.Enabled = True
            Else
                  If cb_WRKompatiblitaet.Checked Then
                  Else
                        tabBetriebsdaten.Enabled = False
                  End If
            End If
      End Sub

      ''' <summary>
      ''' Checking the box enables the tab only when compatibility text is present; with empty text
      ''' nothing changes. Unchecking it disables the tab unless the set box is still checked.
      ''' </summary>
      Private Sub cb_WRKompatiblitaet_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
            If cb_WRKompatiblitaet.Checked Then
                  If String.IsNullOrEmpty(tb_WRKompatiblitaet.Text) Then
                  Else
                        tabBetriebsdaten.Enabled = True
                  End If
            Else
                  If cb_PVSWRSet.Checked Then
                  Else
                        tabBetriebsdaten.Enabled = False
                  End If
            End If
      End Sub


      ''' <summary>
      ''' Toggles the list's visibility and sorts it again each time it is shown, using the list
      ''' view's current sort settings.
      ''' </summary>
      Private Sub bu_WRKompatilitaet_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
            With lv_WRKompatiblitaet
                  If .Visible Then
                        .Visible = False
                  Else
                        .Visible = True
                        Call lv_WRKompatiblitaet.Sort()
                  End If

            End With
      End Sub

      ''' <summary>
      ''' Each item is painted only as a checkbox, in the checked or normal state. The box runs from
      ''' the item's left edge to where the item-only portion begins and takes that portion's
      ''' height. For example, entire left 0 and top 20 with item-only left 18 and height 17 gives
      ''' an 18×17 box at (0, 20).
      ''' </summary>
      Private Sub lv_WRKompatiblitaet_DrawItem(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DrawListViewItemEventArgs)
            Dim rItem As Drawing.Rectangle
            Dim rChkBox As Drawing.Rectangle
            rItem = lv_WRKompatiblitaet.GetItemRect(e.ItemIndex, ItemBoundsPortion.Entire)
            rChkBox = lv_WRKompatiblitaet.GetItemRect(e.ItemIndex, ItemBoundsPortion.ItemOnly)
            If e.Item.Checked Then
                  ControlPaint.DrawCheckBox(e.Graphics, rItem.Left, rItem.Top, rChkBox.Left, rChkBox.Height, ButtonState.Checked)
            Else
                  ControlPaint.DrawCheckBox(e.Graphics, rItem.Left, rItem.Top, rChkBox.Left, rChkBox.Height, ButtonState.Normal)
            End If
      End Sub

      Private Sub lv_WRKompatiblitaet_DrawColumnHeader(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DrawListViewColumnHeaderEventArgs)
            ' Column headers are painted by the system rather than custom-drawn.
            e.DrawDefault = True
      End Sub


End Class
