' Builds the Calnovia clamp and wood-screw choices and reacts to selection changes in this part of
' the rack-system control. initKlemmen refills the clamp combo from the module's frame type, the
' chosen rack system and the hook variant, and tries to keep the earlier choice. The clamp and
' profile handlers load icons from embedded resources. They also fill the clamp height fields.
' Failures are logged, and the affected panels are hidden.
Imports Galnelio.Artikel
Imports Galnelio.Typ

Partial Public Class UserGestellsystemCalnovia
    Inherits Galnelio.UserControl
    Implements Galnelio.IUserGestellsystemTyp


    Private Sub initKlemmen(ByVal p_PVModul As Galnelio.Artikel.PVModul)
        ' The current choice is captured before Items.Clear, which would otherwise drop it.
        Dim old_selected As Calnovia.Typ.Klemmsystem = Nothing
        If comboModulKlemmen IsNot Nothing AndAlso comboModulKlemmen.Items.Count > 0 AndAlso
           comboModulKlemmen.SelectedItem IsNot Nothing Then
            old_selected = CType(comboModulKlemmen.SelectedItem, Calnovia.Typ.Klemmsystem)
        End If
        comboModulKlemmen.Items.Clear()
        ' With no module or an unknown frame, every clamp system is offered. The method returns
        ' before the restore steps, so the earlier choice is not reselected.
        If p_PVModul Is Nothing OrElse PVModulrahmen.UNBEKANNT = p_PVModul.Rahmentyp OrElse
           p_PVModul.Rahmentyp Is Nothing Then
            For Each klemme As Calnovia.Typ.Klemmsystem In Calnovia.Typ.Klemmsystem.getKlemmsysteme()
                comboModulKlemmen.Items.Add(klemme)
            Next
            Exit Sub
        End If
        ' Both casts need comboGestellsystemtyp and comboHakenVariante to hold a selection.
        ' SingleFix with a KlickTop hook gets its own list, whatever the frame type.
        If CType(comboGestellsystemtyp.SelectedItem, PVscout.Gestellsystem.Gestellsystemtyp).Equals(
               PVscout.Gestellsystem.GestellsystemManager.CALNOVIA_SINGLEFIX) AndAlso
           CType(comboHakenVariante.SelectedItem, Calnovia.Artikel.Haken).istKlickTop Then
            For Each klemme As Calnovia.Typ.Klemmsystem In Calnovia.Typ.Klemmsystem.getKlemmsystemeSingleFixH()
                comboModulKlemmen.Items.Add(klemme)
            Next
        Else
            ' A frame type that matches neither this check nor the frameless one below leaves the
            ' list empty, and the selection steps then do nothing.
            If PVModulrahmen.RAHMEN = p_PVModul.Rahmentyp Then
                For Each klemme As Calnovia.Typ.Klemmsystem In Calnovia.Typ.Klemmsystem.getKlemmsystemeRahmen()
                    comboModulKlemmen.Items.Add(klemme)
                Next
            End If
            If p_PVModul.Rahmentyp = PVModulrahmen.RAHMENLOS OrElse p_PVModul.Rahmentyp.ToString() = "" Then
                For Each klemme As Calnovia.Typ.Klemmsystem In Calnovia.Typ.Klemmsystem.getKlemmsystemeRahmenlos()
                    comboModulKlemmen.Items.Add(klemme)
                Next
            End If
        End If
        ' If the old clamp is not in the new list, assigning SelectedItem leaves the index at -1
        ' and the check below falls back to the first entry. For example, a frame clamp chosen
        ' before and a frameless module now ends with index 0.
        If comboModulKlemmen.Items.Count > 0 AndAlso old_selected IsNot Nothing Then
            comboModulKlemmen.SelectedItem = old_selected
        ElseIf comboModulKlemmen.Items.Count > 0 AndAlso old_selected Is Nothing Then
            comboModulKlemmen.SelectedIndex = 0
        End If
        If comboModulKlemmen.Items.Count > 0 AndAlso comboModulKlemmen.SelectedIndex = -1 Then
            comboModulKlemmen.SelectedIndex = 0
        End If
    End Sub

    Private Sub initHolzschrauben()
        comboHolzschrauben.Items.Clear()
        ' Only active wood screws from the database are listed, and null entries are skipped. No
        ' entry is selected here.
        Dim holzschrauben As List(Of Calnovia.Artikel.Schraube) = ModDatenbankCalnovia.getDatabaseSchraubenCalnovia()

        For Each holzschraube As Calnovia.Artikel.Schraube In holzschrauben
            If holzschraube IsNot Nothing AndAlso
               holzschraube.Schraubentyp = Calnovia.Artikel.Schraube.enumSchraubenTyp.HolzSchraube AndAlso
               holzschraube.Aktiv Then
                comboHolzschrauben.Items.Add(holzschraube)
            End If
        Next
    End Sub

    Private Sub comboModulKlemmen_SelectedIndexChanged(sender As Object, e As EventArgs) Handles comboModulKlemmen.SelectedIndexChanged
        ' Index -1 occurs while initKlemmen clears and refills the list.
        If comboModulKlemmen.SelectedIndex = -1 Then
            Exit Sub
        End If
        Try
            If TypeOf comboModulKlemmen.SelectedItem Is Calnovia.Typ.Klemmsystem Then
                Dim modulklemmentyp As Calnovia.Typ.Klemmsystem =
                        CType(comboModulKlemmen.SelectedItem, Calnovia.Typ.Klemmsystem)
                ' The icon resource is named by the clamp system. If it is missing, the Bitmap
                ' constructor throws and the catch hides the panel.
                pnlModulMittelklemmen.BackgroundImage =
                    New Bitmap(Me.GetType().Assembly.GetManifestResourceStream(modulklemmentyp.NameResourceStreamIcon))
                pnlModulMittelklemmen.Visible = True
                txtMittelklemmenHoehe.Enabled = True
                ' Middle and end clamp heights both start from the same clamp height of the chosen
                ' system.
                txtMittelklemmenHoehe.Text = CStr(modulklemmentyp.getKlemmhoehe)
                txtEndklemmenHoehe.Enabled = True
                txtEndklemmenHoehe.Text = CStr(modulklemmentyp.getKlemmhoehe)
            End If
        Catch ex As Exception
            ' Any failure is logged, and the panel and height fields are disabled, so no stale
            ' values are edited.
            Galnelio.Log.Log.Add(My.Resources.prs_titel_UserGestellsystemCalnovia_Fehler + " " + ex.Message + "." +
                               ex.StackTrace)
            pnlModulMittelklemmen.Visible = False
            txtMittelklemmenHoehe.Enabled = False
            txtEndklemmenHoehe.Enabled = False
            Exit Sub
        End Try
    End Sub

    Private Sub comboTraegerProfilArt_SelectedIndexChanged(sender As Object, e As EventArgs) Handles comboTraegerProfilArt.SelectedIndexChanged
        ' Without a parent, the icon is not loaded.
        If comboTraegerProfilArt.SelectedIndex = -1 OrElse Me.Parent Is Nothing Then Exit Sub
        Try
            If TypeOf Me.comboTraegerProfilArt.SelectedItem Is Calnovia.Typ.TraegerProfilArt Then
                Me.pnlBild_TraegerProfilArt.BackgroundImage =
                    New Bitmap(Me.GetType().Assembly.GetManifestResourceStream(
                        (CType(Me.comboTraegerProfilArt.
                            SelectedItem, Calnovia.Typ.TraegerProfilArt)).
                            NameResourceStreamIcon))
                pnlBild_TraegerProfilArt.Visible = True
            End If
        Catch ex As Exception
            Galnelio.Log.Log.Add(My.Resources.prs_titel_UserGestellsystemCalnovia_Fehler + " " + ex.Message + "." +
                               ex.StackTrace)
            pnlBild_TraegerProfilArt.Visible = False
            Exit Sub
        End Try
    End Sub

    Private Sub cbHolzschrauben_CheckedChanged(sender As Object, e As EventArgs) Handles cbHolzschrauben.CheckedChanged
        ' The checkbox only switches the screw combo on or off. The screw image panel stays hidden
        ' in both states.
        Select Case cbHolzschrauben.Checked
            Case True
                comboHolzschrauben.Enabled = True
                pnlBild_Holzschrauben.Visible = False
            Case False
                comboHolzschrauben.Enabled = False
                pnlBild_Holzschrauben.Visible = False
        End Select
    End Sub


    Private Sub labHolzschrauben_Click(sender As Object, e As EventArgs) Handles labHolzschrauben.Click
        ' Clicking the label can only check the box, which raises cbHolzschrauben_CheckedChanged.
        ' It never unchecks it.
        If cbHolzschrauben.Checked Then Exit Sub
        cbHolzschrauben.Checked = True
    End Sub

    ''' <summary>
    ''' Gibt die KlickTop-Auswahl frei oder sperrt sie (KlickTop gibt es nur bei SingleFix).
    ''' </summary>
    Private Sub setKlickTopEnabled(ByVal p_Enabled As Boolean)
        Me.cbKlickTop.Enabled = p_Enabled
    End Sub

    Private Sub cbKlickTop_CheckedChanged(sender As Object, e As EventArgs)
        ' KlickTop can be chosen only while CALNOVIA_SINGLEFIX is the selected system. The hook
        ' variant is then reset to its first entry.
        If Not CType(comboGestellsystemtyp.SelectedItem, PVscout.Gestellsystem.Gestellsystemtyp).Equals(
                PVscout.Gestellsystem.GestellsystemManager.CALNOVIA_SINGLEFIX) Then
            setKlickTopEnabled(False)
        Else
            setKlickTopEnabled(True)
        End If

        If comboHakenVariante.Items.Count > 0 Then comboHakenVariante.SelectedIndex = 0
    End Sub

    Private Sub comboHakenVariante_CheckedChanged(sender As Object, e As EventArgs)
        ' Same rule as cbKlickTop_CheckedChanged: enable KlickTop only for SingleFix, then select
        ' the first hook variant.
        If Not CType(comboGestellsystemtyp.SelectedItem, PVscout.Gestellsystem.Gestellsystemtyp).Equals(
                PVscout.Gestellsystem.GestellsystemManager.CALNOVIA_SINGLEFIX) Then
            setKlickTopEnabled(False)
        Else
            setKlickTopEnabled(True)
        End If

        If comboHakenVariante.Items.Count > 0 Then comboHakenVariante.SelectedIndex = 0

    End Sub
End Class
