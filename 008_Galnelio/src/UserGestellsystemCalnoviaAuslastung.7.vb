' Keeps the rail-utilization lists, pictures and combo boxes of the control in step with each
' other. Checking or selecting a row in the Gt list makes that row the only one checked and
' selected, copies its Tag into a combo box and then calls AuslastungAktualisieren.
' lvsDerSchienenSteuern uses the selected system type to decide whether the Gt list and its
' picture take part. The BildSetzen helpers load images from embedded resources named by a
' TraegerProfilArt's string. The two hook-variant combos copy each other's index, detaching the
' partner's handler during the copy so the mirroring does not loop back.
Partial Public Class UserGestellsystemCalnoviaAuslastung
  Inherits Galnelio.UserControl
  Implements Galnelio.IUserGestellsystemTyp

#Region "Propertys"

#End Region

#Region "Methoden"

#End Region

#Region "Events"

  Private Sub lvAuslastungSchienenGt_ItemChecked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ItemCheckedEventArgs)
    ' Events are ignored while the list is hidden, which covers every system type other than
    ' CALNOVIA_ZWEILAGIG.
    If Me.listviewAuslastungSchieneGt.Visible Then
      ' Only a row that has just been checked does anything here. Unchecks, including those made
      ' by the loop below, fall through.
      If e.Item.Checked Then
        e.Item.Selected = True
        ' The combo is set before AuslastungAktualisieren runs, so the recomputation sees the new
        ' value.
        Me.comboGestellsystemtyp.SelectedItem = e.Item.Tag
        Me.AuslastungAktualisieren()

        ' Enforces a single active row. For example, in a three-row list, checking row 2 unchecks
        ' and deselects rows 1 and 3. Those unchecks raise ItemChecked again, but they stop at the
        ' Checked test above.
        For Each listviewItem As System.Windows.Forms.ListViewItem In Me.listviewAuslastungSchieneGt.Items
          If listviewItem IsNot e.Item AndAlso listviewItem IsNot Nothing Then
            listviewItem.Checked = False
            listviewItem.Selected = False
          End If
        Next
      End If
    End If
  End Sub

  Private Sub lvAuslastungSchienenGt_ItemSelectionChanged(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ListViewItemSelectionChangedEventArgs)
    If Me.listviewAuslastungSchieneGt.Visible Then
      ' Mirrors the ItemChecked handler: only a row that has just been selected acts, and the
      ' deselections made by the loop below fall through.
      If e.Item.Selected Then
        e.Item.Checked = True
        Me.comboAuslastungSchienenMt.SelectedItem = e.Item.Tag
        Me.AuslastungAktualisieren()

        For Each listviewItem As System.Windows.Forms.ListViewItem In Me.listviewAuslastungSchieneGt.Items
          If listviewItem IsNot e.Item AndAlso listviewItem IsNot Nothing Then
            listviewItem.Checked = False
            listviewItem.Selected = False
          End If
        Next
      End If
    End If
  End Sub

  ''' <summary>
  ''' The Mt list is always refilled. The Gt list and its picture are shown and filled only for
  ''' CALNOVIA_ZWEILAGIG.
  ''' </summary>
  Private Sub lvsDerSchienenSteuern()
    If DirectCast(Me.comboGestellsystemtyp.SelectedItem, PVscout.Gestellsystem.Gestellsystemtyp) = PVscout.Gestellsystem.GestellsystemManager.CALNOVIA_ZWEILAGIG Then
      Me.listviewAuslastungSchieneGt.Visible = True
      Me.picAuslastungSchieneGt.Visible = True
      ' For the two-layer type, both lists are refilled, the Mt list first.
      Me.lvAuslastungFuellen(Me.listviewAuslastungSchieneMt)
      Me.lvAuslastungFuellen(Me.listviewAuslastungSchieneGt)
    Else
      Me.lvAuslastungFuellen(Me.listviewAuslastungSchieneMt)
      Me.listviewAuslastungSchieneGt.Visible = False
      Me.picAuslastungSchieneGt.Visible = False
    End If
  End Sub

  Private Sub lvAuslastungSchieneMtBildSetzen()
    Try
      ' Only the Tag of row 0 picks the image, and an empty list hides the picture. If that Tag is
      ' not a TraegerProfilArt, nothing is changed.
      If Me.listviewAuslastungSchieneMt.Items.Count <> 0 Then
        If TypeOf Me.listviewAuslastungSchieneMt.Items.Item(0).Tag Is Calnovia.Typ.TraegerProfilArt Then
          If CStr((CType(Me.listviewAuslastungSchieneMt.Items.Item(0).Tag, Calnovia.Typ.TraegerProfilArt).ToString)) <> String.Empty Then
            ' The resource name is the profile's string form. If no resource has that name,
            ' GetManifestResourceStream returns Nothing, the Bitmap constructor throws, and the
            ' Catch hides the picture.
            Me.picAuslastungSchieneMt.Image = New Bitmap(Me.GetType.Assembly.GetManifestResourceStream(CType(Me.listviewAuslastungSchieneMt.Items.Item(0).Tag, Calnovia.Typ.TraegerProfilArt).ToString))
            ' The second picture gets its own Bitmap from the same resource. Its visibility is not
            ' touched here.
            Me.picAuslastungSchieneMt2.Image = New Bitmap(Me.GetType.Assembly.GetManifestResourceStream(CType(Me.listviewAuslastungSchieneMt.Items.Item(0).Tag, Calnovia.Typ.TraegerProfilArt).ToString))
            Me.picAuslastungSchieneMt.Visible = True
          Else
            Me.picAuslastungSchieneMt.Visible = False
          End If
        End If
      Else
        Me.picAuslastungSchieneMt.Visible = False
      End If
    Catch ex As Exception
      ' Any failure is shown to the user with its message and stack trace, and the Mt picture is
      ' hidden.
      MessageBox.Show("" & ex.Message & "" & ex.StackTrace)
      Me.picAuslastungSchieneMt.Visible = False
    End Try
  End Sub

  Private Sub comboAuslastungSchieneMtBildSetzen()
    Try
      If TypeOf Me.comboAuslastungSchienenMt.SelectedItem Is Calnovia.Typ.TraegerProfilArt Then
        If CStr((CType(Me.comboAuslastungSchienenMt.SelectedItem, Calnovia.Typ.TraegerProfilArt).ToString)) <> String.Empty Then
          ' Each old image is disposed only after its replacement is assigned, so a picture box
          ' never shows a disposed image.
          Dim altesBild As System.Drawing.Image = Me.picAuslastungSchieneMt.Image
          Me.picAuslastungSchieneMt.Image = New Bitmap(Me.GetType.Assembly.GetManifestResourceStream(DirectCast(Me.comboAuslastungSchienenMt.SelectedItem, Calnovia.Typ.TraegerProfilArt).ToString))
          If altesBild IsNot Nothing Then altesBild.Dispose()
          altesBild = Me.picAuslastungSchieneGt.Image
          ' The Gt picture also receives the image for the profile chosen in the Mt combo.
          Me.picAuslastungSchieneGt.Image = New Bitmap(Me.GetType.Assembly.GetManifestResourceStream(DirectCast(Me.comboAuslastungSchienenMt.SelectedItem, Calnovia.Typ.TraegerProfilArt).ToString))
          If altesBild IsNot Nothing Then altesBild.Dispose()
          altesBild = Me.picAuslastungSchieneMt2.Image
          Me.picAuslastungSchieneMt2.Image = New Bitmap(Me.GetType.Assembly.GetManifestResourceStream(DirectCast(Me.comboAuslastungSchienenMt.SelectedItem, Calnovia.Typ.TraegerProfilArt).ToString))
          If altesBild IsNot Nothing Then altesBild.Dispose()
          Me.picAuslastungSchieneMt.Visible = True
        Else
          Me.picAuslastungSchieneMt.Visible = False
        End If
      End If
    Catch ex As Exception
      MessageBox.Show("" & ex.Message & "" & ex.StackTrace)
      Me.picAuslastungSchieneMt.Visible = False
    End Try
  End Sub

  Private Sub lvAuslastungSchieneGtBildSetzen()
    Try
      ' There is no count check here. An empty Gt list makes Items.Item(0) throw, and the Catch
      ' turns that into a message and a hidden picture.
      If TypeOf Me.listviewAuslastungSchieneGt.Items.Item(0).Tag Is Calnovia.Typ.TraegerProfilArt Then
        If CStr((CType(Me.listviewAuslastungSchieneGt.Items.Item(0).Tag, Calnovia.Typ.TraegerProfilArt).ToString)) <> String.Empty Then
          Me.picAuslastungSchieneGt.Image = New Bitmap(Me.GetType.Assembly.GetManifestResourceStream(CType(Me.listviewAuslastungSchieneGt.Items.Item(0).Tag, Calnovia.Typ.TraegerProfilArt).ToString))
          ' The picture's visibility follows the list's visibility, which lvsDerSchienenSteuern
          ' sets.
          If Me.listviewAuslastungSchieneGt.Visible Then
            Me.picAuslastungSchieneGt.Visible = True
          Else
            Me.picAuslastungSchieneGt.Visible = False
          End If
        Else
          Me.picAuslastungSchieneGt.Visible = False
        End If
      End If
    Catch ex As Exception
      MessageBox.Show("" & ex.Message & "" & ex.StackTrace)
      Me.picAuslastungSchieneGt.Visible = False
    End Try
  End Sub

  Private Sub cbHolzschrauben_CheckedChanged(sender As System.Object, e As System.EventArgs)
    If Me.cbHolzschrauben.Checked Then
      Me.comboHolzschrauben.Enabled = True
      ' The hint label is hidden in both branches; only the combo's Enabled state follows the
      ' checkbox.
      Me.labHolzschraubenHinweis.Visible = False
    Else
      Me.comboHolzschrauben.Enabled = False
      Me.labHolzschraubenHinweis.Visible = False
    End If
  End Sub

  Private Sub labHolzschrauben_Click(sender As System.Object, e As System.EventArgs)
    ' Clicking the label can only check the box, never uncheck it. Setting Checked raises
    ' CheckedChanged, which enables the combo.
    If Me.cbHolzschrauben.Checked = False Then
      Me.cbHolzschrauben.Checked = True
    End If
  End Sub

  Private Sub comboHakenVariante_SelectedIndexChanged(sender As System.Object, e As EventArgs)
    ' Detaching the partner's handler stops it from writing the index back and starting an endless
    ' ping-pong between the two combos.
    RemoveHandler Me.comboHakenVarianteSchnellwahl.SelectedIndexChanged, AddressOf comboHakenVarianteSchnellwahl_SelectedIndexChanged
    Me.comboHakenVarianteSchnellwahl.SelectedIndex = Me.comboHakenVariante.SelectedIndex
    AddHandler Me.comboHakenVarianteSchnellwahl.SelectedIndexChanged, AddressOf comboHakenVarianteSchnellwahl_SelectedIndexChanged

    ' Haken_Schnittstelle gets True only for CALNOVIA_SINGLEFIX.
    If DirectCast(Me.comboGestellsystemtyp.SelectedItem, PVscout.Gestellsystem.Gestellsystemtyp) = PVscout.Gestellsystem.GestellsystemManager.CALNOVIA_SINGLEFIX Then
      Me.SingleFixAnsichtSetzen(True)
    Else
      Me.SingleFixAnsichtSetzen(False)
    End If
  End Sub

  Private Sub comboHakenVarianteSchnellwahl_SelectedIndexChanged(ByVal p_sender As Object, ByVal p_e As EventArgs)
    RemoveHandler Me.comboHakenVariante.SelectedIndexChanged, AddressOf comboHakenVariante_SelectedIndexChanged
    ' The index is copied one to one, so both combos are expected to hold the same items in the
    ' same order.
    Me.comboHakenVariante.SelectedIndex = Me.comboHakenVarianteSchnellwahl.SelectedIndex
    AddHandler Me.comboHakenVariante.SelectedIndexChanged, AddressOf comboHakenVariante_SelectedIndexChanged

    ' This repeats the partner handler's view refresh, because the partner's handler stayed
    ' detached during the copy and did not run.
    If DirectCast(Me.comboGestellsystemtyp.SelectedItem, PVscout.Gestellsystem.Gestellsystemtyp) = PVscout.Gestellsystem.GestellsystemManager.CALNOVIA_SINGLEFIX Then
      Me.SingleFixAnsichtSetzen(True)
    Else
      Me.SingleFixAnsichtSetzen(False)
    End If
  End Sub

#End Region

End Class
