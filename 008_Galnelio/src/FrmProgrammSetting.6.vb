' Partial form class that handles the behaviour of the program-settings dialog. Checkboxes switch
' related input fields on and off, and labels toggle their checkboxes. Buttons pick or remove user
' textures for pitched and flat roofs. Colour panels open a colour dialog, and path boxes show
' their text as a tooltip. TexturSuchen, setToolTip and the path handlers all share the form's
' m_ToolTip. The texture handlers store the loaded bitmap in the form fields m_bmpTexSchraegdach
' and m_bmpTexFlachdach through a ByRef parameter.
Partial Public Class FrmProgrammSetting
    Inherits FrmBase

    'Felder

    ''' <summary>
    ''' Benutzereinstellungen für Modultemperatur in Auslegung verwenden
    ''' </summary>
    Private Sub cbBenutzeUserModulTemperatur_CheckedChanged(sender As Object, e As EventArgs)
        ' The three temperature boxes follow the checkbox state on every change, so they are
        ' editable only while the user values are in use.
        tbTemperaturVonUmpp_Grad.Enabled = cbBenutzeUserModulTemperatur.Checked
        tbTemperaturVonUoc_Grad.Enabled = cbBenutzeUserModulTemperatur.Checked
        tbTemperaturBis_Grad.Enabled = cbBenutzeUserModulTemperatur.Checked
    End Sub

    ''' <summary>
    ''' Benutzereinstellungen für Schiefbelastung in Auslegung verwenden
    ''' 
    ''' <para>
    ''' Ist "User Modul Schiefbelastung" aktiviert, dann ist "Maximale Schiefbelastung" deaktiviert und abgewählt.
    ''' </para>
    ''' </summary>
    Private Sub cbBenutzeUserMaxSchieflast_CheckedChanged(sender As Object, e As EventArgs)
        ' The user value box and the maximum-phase checkbox are exclusive: checking one enables
        ' the box and disables the checkbox.
        tbMaxSchieflast.Enabled = cbBenutzeUserMaxSchieflast.Checked
        cbMaxPhasenSchieflastBeachten.Enabled = Not cbBenutzeUserMaxSchieflast.Checked

        If cbBenutzeUserMaxSchieflast.Checked Then
            ' Clearing the checkbox keeps a disabled option from staying active.
            cbMaxPhasenSchieflastBeachten.Checked = False
        End If
    End Sub

    ''' <summary>
    ''' Suchen nach Texturen.
    ''' </summary>
    Private Function TexturSuchen(ByRef p_pic As Galnelio.Controls.PictureBox, ByRef p_bmp As Bitmap) As Boolean

        Dim texturDialog As OpenFileDialog

        ' The result stays False on cancel or when the image cannot be loaded. It becomes True
        ' only after the preview has been drawn.
        TexturSuchen = False

        texturDialog = New OpenFileDialog
        texturDialog.InitialDirectory = Environment.GetFolderPath(Environment.SpecialFolder.MyComputer)
        texturDialog.Filter = "Bitmap files (*.bmp)|*.bmp"
        texturDialog.FilterIndex = 0
        texturDialog.RestoreDirectory = True
        texturDialog.CheckFileExists = True
        texturDialog.Multiselect = False
        texturDialog.Title = "Textur auswählen"

        If texturDialog.ShowDialog() = Windows.Forms.DialogResult.OK Then
            Dim tt As ToolTip
            ' m_ToolTip is created on first use and shared with setToolTip. The file path is set
            ' as the tooltip before the image is loaded.
            If m_ToolTip Is Nothing Then
                m_ToolTip = New System.Windows.Forms.ToolTip()
            End If
            tt = m_ToolTip
            tt.SetToolTip(p_pic, texturDialog.FileName)
            Try
                Dim bm As Bitmap
                ' Any exception from loading or drawing is caught below, and the function then
                ' returns False.
                bm = New Bitmap(texturDialog.FileName)

                Dim ScaleX As Single = p_pic.Width / bm.Width

                ' p_bmp is ByRef, so the caller's field receives this full-size copy. The copy
                ' stays valid after bm is disposed below.
                p_bmp = New Bitmap(bm)

                ' The scale is the smaller of the width and height ratios, so the whole image
                ' fits. Example: a 200x100 box and a 400x100 bitmap give ScaleX = 0.5, because the
                ' height ratio of 1.0 is not smaller. The image is drawn at 200x50.
                If p_pic.Height / bm.Height < ScaleX Then
                    'Begrenzung in der Höhe
                    ScaleX = p_pic.Height / bm.Height
                End If

                Dim bm2 As Bitmap
                bm2 = New Bitmap(p_pic.Width, p_pic.Height)

                Using g As Graphics = Graphics.FromImage(bm2)

                g.Clear(p_pic.BackColor)
                ' Continuing the example, the offsets (200-200)/2 = 0 and (100-50)/2 = 25 centre
                ' the scaled image. The background colour fills the margins.
                g.DrawImage(bm, (p_pic.Width - bm.Width * ScaleX) / 2, (p_pic.Height - bm.Height * ScaleX) / 2, bm.Width * ScaleX, bm.Height * ScaleX)
                End Using
                bm.Dispose()

                ' Only the scaled preview is shown. The full-size copy remains in p_bmp.
                p_pic.Image = bm2
                p_pic.Visible = True
                p_pic.BringToFront()

                TexturSuchen = True
            Catch ex As Exception
            End Try
        End If

        texturDialog.Dispose()

    End Function

    ''' <summary>
    ''' Entfernt die benutzerdefinierte Textur und zeigt das Standardbild.
    ''' </summary>
    Private Sub TexturLoeschen(ByRef p_pic As Galnelio.Controls.PictureBox, ByRef p_picStandard As Galnelio.Controls.PictureBox)
        ' Only the display is reset. The bitmap field that the caller passed to TexturSuchen is
        ' left unchanged.
        p_pic.Visible = False
        p_pic.Image = Nothing
        p_picStandard.BringToFront()
    End Sub

    Private Sub buBenTexSchraegDurchsuchen_Click(sender As System.Object, e As System.EventArgs)
        Dim izVerwenden As Boolean

        izVerwenden = TexturSuchen(picTexturBenutzerSchraegdach, m_bmpTexSchraegdach)

        ' A successful pick also marks the texture as in use, so the user does not have to tick
        ' the box by hand.
        If izVerwenden Then
            If Not chkTexturVerwendenSchraegdach.Checked Then
                chkTexturVerwendenSchraegdach.Checked = True
            End If
        End If
    End Sub

    Private Sub buBenTexSchraegDelete_Click(sender As System.Object, e As System.EventArgs)
        TexturLoeschen(picTexturBenutzerSchraegdach, picSchraegdach)
        ' The standard picture box gets its built-in resource image back after the user texture is
        ' hidden.
        picSchraegdach.Image = My.Resources.TexturSchraegdach
    End Sub

    Private Sub buBenTexFlachdachDurchsuchen_Click(sender As System.Object, e As System.EventArgs)
        Dim izVerwenden As Boolean

        izVerwenden = TexturSuchen(picTexturBenutzerFlachdach, m_bmpTexFlachdach)

        If izVerwenden Then
            If Not chkTexturVerwendenFlachdach.Checked Then
                chkTexturVerwendenFlachdach.Checked = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' Does the same as the pitched-roof delete handler, but uses the flat-roof controls and
    ''' resource.
    ''' </summary>
    Private Sub buBenTexflachdachDelete_Click(sender As System.Object, e As System.EventArgs)
        TexturLoeschen(picTexturBenutzerFlachdach, picFlachdach)
        picFlachdach.Image = My.Resources.TexturFlachdach
    End Sub

    ''' <summary>
    ''' Farbauswahl für das angeklickte Steuerelement.
    ''' </summary>
    Private Sub changeColor(ByVal p_sender As Control)
        Dim colordialog As ColorDialog
        colordialog = New ColorDialog()
        colordialog.SolidColorOnly = True
        colordialog.AnyColor = True
        ' The dialog starts from the panel's current colour. Only OK writes a new colour back,
        ' which raises BackColorChanged and updates the tooltip through setToolTip.
        colordialog.Color = p_sender.BackColor
        colordialog.FullOpen = True
        colordialog.ShowHelp = False

        If colordialog.ShowDialog() = DialogResult.OK Then
            p_sender.BackColor = colordialog.Color
        End If

        colordialog.Dispose()
    End Sub

    Private Sub setToolTip(ByVal p_sender As Control)
        If m_ToolTip Is Nothing Then
            m_ToolTip = New System.Windows.Forms.ToolTip()
        End If

        ' Example: a back colour of R=255, G=128, B=0 gives the tooltip "Wert: 255,128,0".
        m_ToolTip.SetToolTip(p_sender, String.Format("Wert: {0},{1},{2}", p_sender.BackColor.R, p_sender.BackColor.G, p_sender.BackColor.B))
    End Sub

    ''' <summary>
    ''' All five colour panels share the same logic. The sender decides which panel is updated.
    ''' </summary>
    Private Sub panFarbe1_BackColorChanged(ByVal p_sender As Object, ByVal p_e As EventArgs)
        setToolTip(CType(p_sender, Control))
    End Sub

    Private Sub panFarbe2_BackColorChanged(ByVal p_sender As Object, ByVal p_e As EventArgs)
        setToolTip(CType(p_sender, Control))
    End Sub

    Private Sub panFarbe3_BackColorChanged(ByVal p_sender As Object, ByVal p_e As EventArgs)
        setToolTip(CType(p_sender, Control))
    End Sub

    Private Sub panFarbe4_BackColorChanged(ByVal p_sender As Object, ByVal p_e As EventArgs)
        setToolTip(CType(p_sender, Control))
    End Sub

    Private Sub panFarbe5_BackColorChanged(ByVal p_sender As Object, ByVal p_e As EventArgs)
        setToolTip(CType(p_sender, Control))
    End Sub

    Private Sub panFarbe1_Click(ByVal p_sender As Object, ByVal p_e As System.EventArgs)
        changeColor(CType(p_sender, Control))
    End Sub

    Private Sub panFarbe2_Click(ByVal p_sender As Object, ByVal p_e As System.EventArgs)
        changeColor(CType(p_sender, Control))
    End Sub

    Private Sub panFarbe3_Click(ByVal p_sender As Object, ByVal p_e As System.EventArgs)
        changeColor(CType(p_sender, Control))
    End Sub

    Private Sub panFarbe4_Click(ByVal p_sender As Object, ByVal p_e As System.EventArgs)
        changeColor(CType(p_sender, Control))
    End Sub

    Private Sub panFarbe5_Click(ByVal p_sender As Object, ByVal p_e As System.EventArgs)
        changeColor(CType(p_sender, Control))
    End Sub

    ''' <summary>
    ''' Zeigt den Pfad als Tooltip an, wenn sich der Text ändert.
    ''' </summary>
    Private Sub tbPfadStuecklistenexport_TextChanged(ByVal p_sender As Object, ByVal p_e As System.EventArgs)
        ' Unlike setToolTip, these three path handlers use m_ToolTip without creating it, so it
        ' must exist before their text changes.
        Me.m_ToolTip.SetToolTip(tbPfadStuecklistenexport, tbPfadStuecklistenexport.Text)
    End Sub

    Private Sub tbPfadProjektdateien_TextChanged(ByVal p_sender As Object, ByVal p_e As System.EventArgs)
        Me.m_ToolTip.SetToolTip(tbPfadProjektdateien, tbPfadProjektdateien.Text)
    End Sub

    Private Sub tbPfadDB_TextChanged(ByVal p_sender As Object, ByVal p_e As System.EventArgs)
        Me.m_ToolTip.SetToolTip(tbPfadDB, tbPfadDB.Text)
    End Sub

    Private Sub labArtdesFiltersWR_Click(sender As Object, e As EventArgs)
        ' Clicking the label toggles the checkbox, as if it were the checkbox's own text. It does
        ' nothing while the checkbox is disabled.
        If Not cbArtdesFiltersWR.Enabled Then
            Return
        End If

        cbArtdesFiltersWR.Checked = Not cbArtdesFiltersWR.Checked
    End Sub

    Private Sub labArtdesFiltersPV_Click(sender As Object, e As EventArgs)
        If Not cbArtdesFiltersPV.Enabled Then
            Return
        End If

        cbArtdesFiltersPV.Checked = Not cbArtdesFiltersPV.Checked
    End Sub

    Private Sub initVerschattungIxdalin()
        ' Disables five shading options as a group. Their checked state is left as it is.
        cbMonatsverschattung.Enabled = False
        cbVerschattungStanddrehen.Enabled = False
        cbAuswertungstabelleVerschattung.Enabled = False
        cbVerschattungsuebersicht.Enabled = False
        cbVerschattungsstatistik.Enabled = False
    End Sub

    ''' <summary>
    ''' Kundenartikelnummer verwenden
    ''' </summary>
    Private Sub cbKundenArtikelnummern_CheckedChanged(sender As Object, e As EventArgs)
        ' The customer article number selection is editable only while the checkbox is checked.
        comboKundenArtikelnummern.Enabled = cbKundenArtikelnummern.Checked
    End Sub

    Private Sub hideFlachdachTextur()
        ' Hides every control of the flat-roof texture section, including the title, buttons,
        ' checkbox and both picture boxes.
        labDarstellungFlachdachTitel.Visible = False
        buBenTexFlachDurchsuchen.Visible = False
        chkTexturVerwendenFlachdach.Visible = False
        buBenTexFlachDelete.Visible = False
        picFlachdach.Visible = False
        picTexturBenutzerFlachdach.Visible = False
    End Sub

End Class
