' Shows the project's roofs as a vertical list and lets the user add, delete, copy, edit, view and
' refresh roofs while this page of the main navigation is active. setAktiv builds the list from
' ModPVscout.getDaecher: one UserDachAuswahlelement per roof, then a thin separator label, with
' the reused panDachAnlegen entry panel always placed last. Each element's events route back to
' the handlers here, which change the project through ModPVscout and then keep the list order
' intact. When the project already has a Kombination, each add, delete or copy first asks the user
' for confirmation. setDeaktiv tears the list down again, keeping only panDachAnlegen for the next
' activation.
Partial Public Class UserDachAuswahl
    Inherits Galnelio.UserControl
    Implements Galnelio.Navigation.IControlUserMainFrame, Galnelio.Controls.IReloadable
#Region "public methods"

    ''' <summary>
    ''' Each call builds the list from scratch, so it depends on setDeaktiv having emptied the panel
    ''' first; otherwise the roofs would appear twice.
    ''' </summary>
    Public Sub setAktiv() Implements Galnelio.Navigation.IControlUserMainFrame.setAktiv
        Me.Visible = True
        ' hinzugefuegte Daecher einzeichnen
        For Each dach As Galnelio.Dachzeichnung.Data.Dachzeichnung In ModPVscout.getDaecher
            addDachAuswahlelement(dach)
        Next
        Me.flpDachauswahl.Controls.Add(Me.panDachAnlegen)
    End Sub
    Public Sub setDeaktiv() Implements Galnelio.Navigation.IControlUserMainFrame.setDeaktiv
        Me.Visible = False
        ' Walks backwards so the remaining indices stay valid if disposing a control also takes it
        ' out of the collection; panDachAnlegen is spared because setAktiv adds it back.
        For i As Integer = Me.flpDachauswahl.Controls.Count - 1 To 0 Step -1
            Dim ctl As System.Windows.Forms.Control = Me.flpDachauswahl.Controls(i)
            If ctl IsNot Me.panDachAnlegen Then ctl.Dispose()
        Next
        ' Also detaches panDachAnlegen, which is kept but not disposed.
        Me.flpDachauswahl.Controls.Clear()
    End Sub
    Public Function allowToNavigate() As Boolean Implements Galnelio.Navigation.IControlUserMainFrame.allowToNavigate
        ' Leaving this page is allowed only when the project has at least one roof; with zero
        ' roofs the user gets a message and navigation is refused.
        If ModPVscout.g_projekt.Daecherliste.Count > 0 Then
            Return True
        End If
        ModMsgBox.MsgBox(CStr(Galnelio.Sprache.Sprache.getText("muessen_daecher_auswaehlen")), MsgBoxStyle.Information, "", 0UI, 0US, 0)
        Return False
    End Function
    Public Function getDescription() As Galnelio.Controls.StatusMonitor.Message Implements Galnelio.Navigation.IControlUserMainFrame.getDescription
        Return Galnelio.Controls.StatusMonitor.Message.DESCDACHWAHL
    End Function
    Public Function showMenuItemMehrereDaecher() As Boolean Implements Galnelio.Navigation.IControlUserMainFrame.showMenuItemMehrereDaecher
        Return False
    End Function
    Public Sub SaveMe() Implements Galnelio.Controls.IReloadable.SaveMe
    End Sub
    Public Sub ReloadMe() Implements Galnelio.Controls.IReloadable.ReloadMe
        ' Reloading only clears the name input; the roof list is rebuilt by setAktiv.
        Me.tbDachname.Text = String.Empty
    End Sub
    Public Sub ResetMe() Implements Galnelio.Controls.IReloadable.ResetMe
    End Sub

#End Region
#Region "private methods"

    ''' <summary>
    ''' Zeigt ein Element DachAuswahlelement in der FlowLayoutPanelListe an.
    ''' </summary>
    ''' <param name="p_dach">das neue Daten-Dach</param>
    Private Sub addDachAuswahlelement(ByVal p_dach As Galnelio.Dachzeichnung.Data.Dachzeichnung)
        Dim dalement As UserDachAuswahlelement = New UserDachAuswahlelement(p_dach)
        ' Every handler receives the element itself, so it can read the element's roof and find
        ' the element's position in the list.
        AddHandler dalement.DeleteRoof, AddressOf DeleteRoof
        AddHandler dalement.EditRoof, AddressOf EditRoof
        AddHandler dalement.CopyRoof, AddressOf copyRoof
        AddHandler dalement.ShowRoof, AddressOf ShowRoof
        AddHandler dalement.AktualiseRoof, AddressOf AktualiseRoof
        Me.flpDachauswahl.Controls.Add(dalement)

        ' The separator must be added directly after its element, because DeleteRoof finds it at
        ' the element's index plus one.
        Dim label3 As System.Windows.Forms.Label

        label3 = New System.Windows.Forms.Label
        label3.BorderStyle = System.Windows.Forms.BorderStyle.None
        label3.BackColor = Style.Color.Allgemein.getInhaltBorderColor
        label3.Height = 1
        label3.Anchor = System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right
        label3.Margin = New System.Windows.Forms.Padding(0, 0, 0, 15)
        Me.flpDachauswahl.Controls.Add(label3)

    End Sub
    Private Sub setAuslegungsparameter()
        ' Multiple roofs turn on DachuebergreifendVerschalten: two roofs give True, one or zero
        ' give False.
        If ModPVscout.g_projekt.Daecherliste.Count > 1 Then
            ModPVscout.g_projekt.DachuebergreifendVerschalten = True
        Else
            ModPVscout.g_projekt.DachuebergreifendVerschalten = False
        End If
    End Sub
    Private Sub btnDachAnlegen_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnDachAnlegen.Click
        ' An empty name marks the input in the error colour and creates nothing.
        If String.IsNullOrEmpty(Me.tbDachname.TextKeyValue) Then
            Me.tbDachname.txtValue.setMyBaseBackColor(Style.Color.Allgemein.getDefaultErrorForeColor)
            Exit Sub
        End If
        If ModPVscout.g_projekt.Kombination IsNot Nothing Then
            ' Any answer other than Yes cancels the action before the project is changed.
            If MessageBox.Show(ModPVscout.g_dlgMain, Galnelio.Sprache.Sprache.getText("sicher_neues_dach_generieren"), Galnelio.Sprache.Sprache.getText("neues_dach_generieren"), MessageBoxButtons.YesNo, MessageBoxIcon.Question) <> Windows.Forms.DialogResult.Yes Then Exit Sub
        End If
        Me.flpDachauswahl.SuspendLayout()
        ' The entry panel is removed first so the new element and its separator land after the
        ' existing roofs, and it is added back at the end.
        Me.flpDachauswahl.Controls.Remove(Me.panDachAnlegen)
        Dim flp1 As Galnelio.Dachzeichnung.Data.Dachzeichnung

        Try
            ' Ein neues Dach anlegen
            flp1 = ModPVscout.neuesDachErstellen(Me.tbDachname.TextKeyValue)
            addDachAuswahlelement(flp1)
            Me.tbDachname.TextKeyValue = String.Empty
        Catch ex As Exception
            ' On failure the error text is shown, but the code still resets the power factor and
            ' restores panDachAnlegen below.
            ModMsgBox.MsgBox(ex.Message, MsgBoxStyle.Information, "", 0UI, 0US, 0)
        End Try

        ModPVscout.resetLeistungsfaktorCosPhi()
        Me.flpDachauswahl.Controls.Add(Me.panDachAnlegen)
        Me.flpDachauswahl.ResumeLayout()
        Me.btnDachAnlegen.Focus()
    End Sub
    Private Sub tbDachname_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles tbDachname.KeyDown
        ' Enter in the name box runs the same path as clicking the add button.
        If e.KeyCode = Keys.Enter Then
            btnDachAnlegen_Click(sender, e)
        End If
    End Sub
    Public Sub DeleteRoof(ByVal sender As UserDachAuswahlelement)
        If ModPVscout.g_projekt.Kombination IsNot Nothing Then
            If MessageBox.Show(ModPVscout.g_dlgMain, Galnelio.Sprache.Sprache.getText("sicher_neues_dach_generieren"), Galnelio.Sprache.Sprache.getText("neues_dach_generieren"), MessageBoxButtons.YesNo, MessageBoxIcon.Question) <> Windows.Forms.DialogResult.Yes Then Exit Sub
        End If
        ModPVscout.loescheDach(sender.roof)

        ' For example, an element at index 4 has its separator at index 5; the separator goes
        ' first, so removing the element afterwards does not shift it.
        Dim indexNeu As Integer = Me.flpDachauswahl.Controls.IndexOf(sender)
        Dim separator As System.Windows.Forms.Control = Me.flpDachauswahl.Controls(indexNeu + 1)
        Me.flpDachauswahl.Controls.RemoveAt(indexNeu + 1)
        Me.flpDachauswahl.Controls.Remove(sender)
        separator.Dispose()
        sender.Dispose()
        ModPVscout.resetLeistungsfaktorCosPhi()
        ' Refreshes the status bar's generator information after the roof set has changed.
        CType(ModPVscout.g_dlgMain, FrmMain).setzeStatusLeiste_PVGeneratorinfos(-1, -1, False)
    End Sub
    Public Sub EditRoof(ByVal sender As UserDachAuswahlelement)
        ' The selected roof ID must be set before switching sub-areas, since the target view works
        ' on that selection.
        ModPVscout.setzeSelektiertesDachID(sender.roof.ID)

        Dim frm As FrmMain = Me.ParentForm
        frm.navUserSubNavContainer.SetUnterbereichActive("uutBearbeiten")
    End Sub
    Public Sub copyRoof(ByVal sender As UserDachAuswahlelement)
        ' dachzeichnung neu anlegen
        If ModPVscout.g_projekt.Kombination IsNot Nothing Then
            If MessageBox.Show(ModPVscout.g_dlgMain, Galnelio.Sprache.Sprache.getText("sicher_neues_dach_generieren"), Galnelio.Sprache.Sprache.getText("neues_dach_generieren"), MessageBoxButtons.YesNo, MessageBoxIcon.Question) <> Windows.Forms.DialogResult.Yes Then Exit Sub
        End If

        Dim flp1 As Galnelio.Dachzeichnung.Data.Dachzeichnung

        Try
            ' Layout is suspended inside the Try, but it is always resumed below, even when
            ' copying fails.
            Me.flpDachauswahl.SuspendLayout()
            Me.flpDachauswahl.Controls.Remove(Me.panDachAnlegen)
            ' Ein neues Dach anlegen
            flp1 = ModPVscout.kopiereDach(CType(sender, UserDachAuswahlelement).roof)
            addDachAuswahlelement(flp1)

            CType(ModPVscout.g_dlgMain, FrmMain).setzeStatusLeiste_PVGeneratorinfos(-1, -1, False)
        Catch ex As Exception
            ModMsgBox.MsgBox(ex.Message, MsgBoxStyle.Information, "", 0UI, 0US, 0)
        End Try

        ModPVscout.resetLeistungsfaktorCosPhi()
        Me.flpDachauswahl.Controls.Add(Me.panDachAnlegen)
        Me.flpDachauswahl.ResumeLayout()
        Me.btnDachAnlegen.Focus()
    End Sub
    Public Sub ShowRoof(ByVal sender As UserDachAuswahlelement)
        ModPVscout.setzeSelektiertesDachID(sender.roof.ID)

        Dim frm As FrmMain = Me.ParentForm
        ' Roofs flagged WarInUserDachzeichnung open in the "uutHinzufuegen" sub-area; all others
        ' open in "uutBearbeiten".
        If CType(sender.roof, PVscout.Dachzeichnung.DatenDachzeichnung).WarInUserDachzeichnung Then
            frm.navUserSubNavContainer.SetUnterbereichActive("uutHinzufuegen")
        Else
            frm.navUserSubNavContainer.SetUnterbereichActive("uutBearbeiten")
        End If
    End Sub
    Public Sub AktualiseRoof(ByVal sender As UserDachAuswahlelement)
        ' Passes the element's roof to ModPVscout.aktualisiereDach; the list itself is left
        ' unchanged.
        ModPVscout.aktualisiereDach(CType(sender, UserDachAuswahlelement).roof)
    End Sub
#End Region
 
End Class
