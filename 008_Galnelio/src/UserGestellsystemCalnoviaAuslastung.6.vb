' Sets up and drives the load-related controls of a rack-system user control: it builds the
' columns of the two rail-load list views, registers tabs, fills the mounting-assignment combo,
' and reacts to clamp-system and profile-type selections. The selected rack-system type and the
' first item of lvHaken decide the column headers. The profile-type combo and the rail list views
' keep each other in step, so that one item stays checked. Focus checks make only user-driven
' changes start this syncing, which stops handlers that set each other's controls from looping.
Imports Calnovia.Typ
Imports PVscout.Gestellsystem
Imports Galnelio.Typ
Imports Galnelio.Sprache
Imports Galnelio.Controls.Navigation

Partial Public Class UserGestellsystemCalnoviaAuslastung
    Inherits Galnelio.UserControl

#Region "Componenten Init"
#Region "Auslastung Modulschiene"
    ''' <summary>
    ''' Rebuilds the columns of p_lv and picks a unit suffix only for the two-layer system type when
    ''' the main drawing has no static module fields. The suffix then depends on whether the first
    ''' lvHaken item is a hook and on which list view p_lv is, matched by Name. In every other case
    ''' l_einheit keeps its initial value.
    ''' </summary>
    Private Sub initLvSchieneColumns(ByVal p_lv As ListView)
        p_lv.Columns.Clear()
        Dim l_einheit As String = ""

        ' lvHaken must hold at least one item whose Tag is a Haken when this branch is reached, or
        ' Items(0) and the cast fail.
        If CType(Me.comboGestellsystem.SelectedItem, Gestellsystemtyp) = GestellsystemManager.CALNOVIA_ZWEILAGIG AndAlso _
           Not ModPVscout.g_dlgMain.navUserMainFrameUserContainer.userDachZeichnung1.StatikModulfelder.Count > 0 Then
            If CType(Me.lvHaken.Items(0).Tag, Calnovia.Artikel.Haken).istHaken() AndAlso p_lv.Name = lvAuslastungSchiene.Name Then
                l_einheit = Uebersetzung.GetText("")
            ElseIf CType(Me.lvHaken.Items(0).Tag, Calnovia.Artikel.Haken).istHaken() AndAlso p_lv.Name = lvAuslastungSchieneMt.Name Then
                l_einheit = Uebersetzung.GetText("")
            ElseIf Not CType(Me.lvHaken.Items(0).Tag, Calnovia.Artikel.Haken).istHaken() AndAlso p_lv.Name = lvAuslastungSchiene.Name Then
                l_einheit = Uebersetzung.GetText("")
            ElseIf Not CType(Me.lvHaken.Items(0).Tag, Calnovia.Artikel.Haken).istHaken() AndAlso p_lv.Name = lvAuslastungSchieneMt.Name Then
                l_einheit = Uebersetzung.GetText("")
            End If
        End If

        Dim ch As Galnelio.Controls.ColumnHeader = Nothing
        ' The first column is 185 wide and carries the suffix, and the second column is a fixed
        ' 75.
        If p_lv.Name = lvAuslastungSchieneMt.Name Then
            p_lv.Columns.Add(Uebersetzung.GetText("") & l_einheit, 185)
        Else
            p_lv.Columns.Add(Uebersetzung.GetText("") & l_einheit, 185)
        End If
        p_lv.Columns.Add(Uebersetzung.GetText(""), 75)
    End Sub
#End Region
#Region "Scienenregisterkarte"
    Private Sub initRegisterkarte()
        ' The tab background colour is only set when visual styles render. Otherwise the default
        ' colour stays.
        If Application.RenderWithVisualStyles Then
            Me.tabSchiene.BackColor = Color.FromArgb(241, 242, 236)
        End If
        Me.tabSchiene.AddRegisterkarte("", "")
        Me.tabSchiene.AddRegisterkarte("", "")
        ' Both tabs are added before the load page is selected and shown, so the control opens on
        ' it.
        Me.tabSchiene.SelectTab(Me.tabPageAuslastung.Name)
        Me.tabSchiene.ShowTab(Me.tabPageAuslastung.Name)
    End Sub
#End Region
#End Region
#Region "Init Combos ..."
#Region "Gestellbelegung"
    ''' <summary>
    ''' aktuellerGestellsystemtyp must be set before this call, because its GestellBelegungen fill
    ''' the combo afresh after the clear.
    ''' </summary>
    Private Sub initGestellbelegung()
        Me.comboGestellbelegung.Clear()
        For Each gb As GestellBelegung In Me.aktuellerGestellsystemtyp.GestellBelegungen
            Me.comboGestellbelegung.Items.Add(gb)
        Next
    End Sub
#End Region
#Region "Klemmsystem Modulklammern"
    Private Sub comboModulKlemmen_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)

        ' An index of -1 means the selection was cleared. The previous icon and values are then
        ' left as they are.
        If Me.comboModulKlemmen.SelectedIndex = -1 Then Exit Sub

        Try
            ' A selected item that is not a Klemmsystem changes nothing.
            If TypeOf Me.comboModulKlemmen.SelectedItem Is Klemmsystem Then
                Dim l_klemmsystem As Klemmsystem = CType(Me.comboModulKlemmen.SelectedItem, Klemmsystem)
                If l_klemmsystem.NameResourceStreamIcon <> "" Then
                    ' NameResourceStreamIcon names a manifest resource in this assembly. An unknown name gives no
                    ' stream, the Bitmap constructor throws, and the Catch below handles it.
                    Me.pictureBox_ModulKlemmen.Image = New Bitmap(Me.GetType().Assembly.GetManifestResourceStream(l_klemmsystem.NameResourceStreamIcon))
                    Me.pictureBox_ModulKlemmen.Visible = True
                Else
                    Me.pictureBox_ModulKlemmen.Visible = False
                End If
                Me.txtSpannungsLaengeModulKlemmen.Enabled = True
                ' The Spannmittel text goes into both the text box and the label, and both are
                ' enabled.
                Me.txtSpannungsLaengeModulKlemmen.Text = l_klemmsystem.Spannmittel.ToString()
                Me.lbl_modul_klemmen_spannmittel_hersteller.Enabled = True
                Me.lbl_modul_klemmen_spannmittel_hersteller.Text = l_klemmsystem.Spannmittel.ToString()
            End If
        Catch ex As Exception
            Galnelio.Log.Log.Add("" & ex.Message & "" & ex.StackTrace)
            Me.pictureBox_ModulKlemmen.Visible = False
            Me.txtSpannungsLaengeModulKlemmen.Enabled = False
            Me.lbl_modul_klemmen_spannmittel_hersteller.Enabled = False
        End Try

    End Sub
#End Region
#Region "Nicht verwendet ??"

    Private Sub comboTraegerProfilArt_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim l_traegerprofilart As Calnovia.Typ.TraegerProfilArt

        ' Only a change made by the user syncs the list views. When another handler sets the combo
        ' in code, this block is skipped.
        If comboTraegerProfilArt.Focused Then
            l_traegerprofilart = CType(comboTraegerProfilArt.SelectedItem, Calnovia.Typ.TraegerProfilArt)

            For Each h_lvi As ListViewItem In lvAuslastungSchiene.Items
                If Not h_lvi Is Nothing Then
                    ' Items are matched by TextKey. The matching item is checked and selected, and
                    ' every other item is cleared, in both lists.
                    If CType(h_lvi.Tag, Calnovia.Typ.TraegerProfilArt).TextKey = l_traegerprofilart.TextKey Then
                        h_lvi.Selected = True
                        h_lvi.Checked = True
                    Else
                        h_lvi.Checked = False
                        h_lvi.Selected = False
                    End If
                End If
            Next
            For Each m_lvi As ListViewItem In lvAuslastungSchieneMt.Items
                If Not m_lvi Is Nothing Then
                    If CType(m_lvi.Tag, Calnovia.Typ.TraegerProfilArt).TextKey = l_traegerprofilart.TextKey Then
                        m_lvi.Selected = True
                        m_lvi.Checked = True
                    Else
                        m_lvi.Checked = False
                        m_lvi.Selected = False
                    End If
                End If
            Next

            InitKomponenteTraegerProfil()
        End If

        ' The traverse image is redrawn for the FIXZ type whether or not the combo has focus,
        ' using the module tilt, the trapezoid setting and the rack position. ParentForm must be a
        ' FrmGestellsystem, or the casts fail.
        If CType(Me.comboGestellsystem.SelectedItem, Gestellsystemtyp) = GestellsystemManager.CALNOVIA_FIXZ Then
            Dim h_traegerart As Calnovia.Typ.TraegerProfilArt = CType(comboTraegerProfilArt.SelectedItem, Calnovia.Typ.TraegerProfilArt)
            InsertTraegerartImage(Me.lblImageTraegerart, _
                                  CDbl(CType(ParentForm, FrmGestellsystem).PVModul.Schraeneigung), _
                                  My.Settings.ModulTrapez, _
                                  CDbl(CType(ParentForm, FrmGestellsystem).userDachZeichnung1.GestellLage), _
                                  h_traegerart)
        End If
    End Sub
#End Region
#End Region
#Region "Auslastung der Traegerprofile"
    Private Sub lvAuslastungSchiene_ItemChecked(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemCheckedEventArgs)

        ' Unchecking the other items below raises this event again with Checked False, which this
        ' condition ignores, so one item stays checked.
        If lvAuslastungSchiene.Focused AndAlso e.Item.Checked Then
            e.Item.Selected = True
            Me.comboGestellsystem.SelectedItem = e.Item.Tag
            Me.InitHAuslastungSchiene()
            For Each par As ListViewItem In lvAuslastungSchiene.Items
                If Not e.Item Is par AndAlso Not par Is Nothing Then
                    par.Checked = False
                    par.Selected = False
                End If
            Next
        End If

    End Sub
    Private Sub lvAuslastungSchieneMt_ItemSelectionChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.ListViewItemSelectionChangedEventArgs)

        ' Selecting an item checks it and pushes its Tag into the combo. That raises the combo's
        ' handler, whose focus check skips the list syncing there.
        If lvAuslastungSchiene.Focused AndAlso e.Item.Selected Then
            e.Item.Checked = True
            Me.comboTraegerProfilArt.SelectedItem = e.Item.Tag
            Me.InitHAuslastungSchiene()
            For Each par As ListViewItem In lvAuslastungSchiene.Items
                If Not e.Item Is par AndAlso Not par Is Nothing Then
                    par.Checked = False
                    par.Selected = False
                End If
            Next
        End If

    End Sub


#End Region
End Class
