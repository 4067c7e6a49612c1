' Sets up the user-data form's logo, print-position and country-release controls according to
' which features are unlocked, and moves their values between the controls and callers. init
' decides what is enabled or visible when the form starts, and fills the country combobox from
' Laenderfreigabe.Alle_Laender so that getLaenderfreigabe can read the choice back. The logo
' browse handler loads the chosen image file, keeps a full-size copy in m_bmp for getImage, and
' shows a scaled, centred preview. Deleting the logo clears both and disables the position
' controls again. getDruckposition and setDruckposition map the three radio buttons to
' enumAnwenderdatenDruckposition, with Links as the fallback.
Imports Galnelio.Artikel.Laenderfreigabe
Imports Galnelio.Kontakt.Anwenderdaten

Partial Public Class FrmAnwenderdaten
    Inherits FrmBase

    ''' <summary>
    ''' Created on the first confirmed file choice and reused afterwards to show the chosen file
    ''' path over the logo preview.
    ''' </summary>
    Private m_tooltipLogo As ToolTip

    ''' ----------------------------------------------------------------------------------------------------
    ''' <summary>
    ''' Der für die grafische Benutzeroberfläche benötigte init-Teil wird hier ausgelagert.
    ''' </summary>
    ''' ----------------------------------------------------------------------------------------------------
    Private Sub init(p_AnwenderdatenIsNotNothing As Boolean)

        If isLogoFreigeschaltet() Then
            Me.buDurchsuchen.Enabled = True
            Me.buLogoDelete.Enabled = True
            Me.picFirmenlogo.Enabled = True
            Me.enableLogoPostition(True)
        Else
            Me.buDurchsuchen.Enabled = False
            Me.buLogoDelete.Enabled = False
            Me.picFirmenlogo.Enabled = False
            Me.enableLogoPostition(False)
        End If

        ' This block runs after the logo block, so an unlocked print position re-enables the
        ' position controls even when the logo feature left them disabled.
        If isDruckpositionFreigeschaltet() Then
            If p_AnwenderdatenIsNotNothing Then
                ' The Links default is applied only when the caller reports that user data exists.
                Me.setDruckposition(enumAnwenderdatenDruckposition.Links)
            End If
            Me.GroupBoxLanguage1.Visible = True
            Me.enableLogoPostition(True)
        End If

        If isLaenderfreigabeFreigeschaltet() Then
            'comboboxLaenderfreigabe
            Me.ComboBoxLaenderfreigabe.Visible = True
            Me.labLaenderfreigabe.Visible = True
            Me.initComboboxLaenderfreigabe()
        End If
    End Sub

    Private Sub initComboboxLaenderfreigabe()
        ' ResetText clears only the displayed text, not Items, so entries added by an earlier call
        ' stay in the list.
        Me.ComboBoxLaenderfreigabe.ResetText()

        'Ländercodes bzw. "Laenderpakete" in die Combobox laden
        For Each l As Land In Laenderfreigabe.Alle_Laender
            Me.ComboBoxLaenderfreigabe.Items.Add(l)
        Next

        ' Preselecting the first entry makes getLaenderfreigabe return a country rather than
        ' Nothing whenever the list has entries.
        If Me.ComboBoxLaenderfreigabe.Items.Count > 0 Then
            Me.ComboBoxLaenderfreigabe.SelectedIndex = 0
        End If
    End Sub

    Public Function getLaenderfreigabe() As Galnelio.Artikel.Laenderfreigabe.Land
        If Me.ComboBoxLaenderfreigabe.SelectedItem Is Nothing Then Return Nothing
        ' TryCast yields Nothing instead of throwing if the selected item is not a Land.
        Return TryCast(Me.ComboBoxLaenderfreigabe.SelectedItem, Galnelio.Artikel.Laenderfreigabe.Land)
    End Function

    Private Sub setLanderfreigabe(p_land As Galnelio.Artikel.Laenderfreigabe.Land)
        ' With an empty list or a Nothing argument, the current selection is left as it is.
        If Me.ComboBoxLaenderfreigabe.Items.Count = 0 Then Exit Sub
        If p_land Is Nothing Then Exit Sub


        Me.ComboBoxLaenderfreigabe.SelectedItem = p_land
    End Sub

    Private Sub enableLogoPostition(p_enable As Boolean)
        Me.GroupBoxLanguage1.Enabled = p_enable
        Me.labLogoposition.Enabled = p_enable
        '
        Me.RadioButtonLogosLinks.Enabled = p_enable
        Me.RadioButtonLogosMittig.Enabled = p_enable
        Me.RadioButtonLogosRechts.Enabled = p_enable
    End Sub

    Public Function getImage() As Bitmap
        Return Me.m_bmp
    End Function

    Public Function getDruckposition() As enumAnwenderdatenDruckposition
        Dim isChecked As Boolean = True

        ' Comparing True with each Checked value returns the first checked button, tested in the
        ' order Links, Mittig, Rechts.
        If isChecked = Me.RadioButtonLogosLinks.Checked Then
            Return enumAnwenderdatenDruckposition.Links
        End If

        If isChecked = Me.RadioButtonLogosMittig.Checked Then
            Return enumAnwenderdatenDruckposition.Mittig
        End If

        If isChecked = Me.RadioButtonLogosRechts.Checked Then
            Return enumAnwenderdatenDruckposition.Rechts
        End If

        'Ergebnis falls keine Druckposition ausgewählt worden ist
        Return enumAnwenderdatenDruckposition.Links
    End Function

    Private Sub setDruckposition(p_druckposition As enumAnwenderdatenDruckposition)
        Select Case p_druckposition
            Case enumAnwenderdatenDruckposition.Links
                Me.RadioButtonLogosLinks.Checked = True
            Case enumAnwenderdatenDruckposition.Mittig
                Me.RadioButtonLogosMittig.Checked = True
            Case enumAnwenderdatenDruckposition.Rechts
                Me.RadioButtonLogosRechts.Checked = True
            ' Values outside the three known members also fall back to the left position.
            Case Else
                Me.RadioButtonLogosLinks.Checked = True
        End Select
    End Sub

    Private Sub frmAnwenderdaten_Load(sender As Object, e As EventArgs)
        Me.labFirmenname.Focus()
    End Sub

#Region "Logo"
    ''' <summary>
    ''' Lets the user pick an image file, stores it unscaled in m_bmp and shows a fitted preview in
    ''' picFirmenlogo.
    ''' </summary>
    Private Sub buLogoSuchen_Click(p_sender As Object, e As EventArgs)
        Dim s_logodatei As OpenFileDialog
        Dim t_tooltipWaehleLogodatei As ToolTip
        Dim h_resizeFaktor As Single
        Dim g_resizedImage As Graphics
        Dim b_resizedBitmap As Bitmap

        s_logodatei = New OpenFileDialog
        s_logodatei.InitialDirectory = Environment.GetFolderPath(Environment.SpecialFolder.MyComputer)
        s_logodatei.Filter = getLanguageString(11783)           '* Bilder Dateien (*.bmp, *.jpg, *.jpeg,*.tiff)|*.bmp;*.jpg;*.jpeg;*.tiff
        s_logodatei.FilterIndex = 0
        s_logodatei.RestoreDirectory = True
        s_logodatei.CheckFileExists = True
        s_logodatei.Multiselect = False
        ' The prompt text is put into the file-name box as its starting value.
        s_logodatei.FileName = getLanguageString(11782)                                                                               '* Bitte Logodatei auswählen

        If s_logodatei.ShowDialog = Windows.Forms.DialogResult.OK Then

            ' ToolTip zur Beschreibung
            If m_tooltipLogo Is Nothing Then m_tooltipLogo = New ToolTip
            t_tooltipWaehleLogodatei = m_tooltipLogo
            t_tooltipWaehleLogodatei.SetToolTip(Me.picFirmenlogo, s_logodatei.FileName)

            ' Any exception while loading or scaling is caught and ignored, so an unreadable file
            ' shows no message.
            Try
                ' bild gefunden
                Using bmp_temp As New Bitmap(CStr(s_logodatei.FileName))

                ' bild an die Größe der PictureBox anpassen
                h_resizeFaktor = CSng(Me.picFirmenlogo.Width / bmp_temp.Width)

                ' The copy outlives the Using block, which disposes the file-backed bitmap and so
                ' releases the file.
                m_bmp = New Bitmap(bmp_temp)

                ' kleineren Faktor verwenden
                If Me.picFirmenlogo.Height / bmp_temp.Height < h_resizeFaktor Then
                    h_resizeFaktor = CSng(Me.picFirmenlogo.Height / bmp_temp.Height)
                End If

                ' The canvas matches the box size and is cleared to its back colour so the margins
                ' around the centred image blend in.
                b_resizedBitmap = New Bitmap(Me.picFirmenlogo.Width, Me.picFirmenlogo.Height)
                g_resizedImage = Graphics.FromImage(b_resizedBitmap)
                g_resizedImage.Clear(Me.picFirmenlogo.BackColor)

                ' verhältnismäßig das bild im pictureBox platzieren.
                g_resizedImage.DrawImage(bmp_temp, (Me.picFirmenlogo.Width - bmp_temp.Width * h_resizeFaktor) / 2.0F, (Me.picFirmenlogo.Height - bmp_temp.Height * h_resizeFaktor) / 2.0F, bmp_temp.Width * h_resizeFaktor, bmp_temp.Height * h_resizeFaktor)
                g_resizedImage.Dispose()

                Me.picFirmenlogo.Image = b_resizedBitmap
                ' Position controls are enabled only after the preview has been built
                ' successfully.
                Me.enableLogoPostition(True)
                End Using

            Catch ex As Exception
            End Try
        End If

        ' The dialog is disposed whether or not the user confirmed it.
        s_logodatei.Dispose()

    End Sub

    Private Sub buLogoDelete_Click(sender As Object, e As EventArgs)
        ' After this, getImage returns Nothing.
        m_bmp = Nothing

        Me.picFirmenlogo.Image = Nothing

        'RadioButtons für die Positionierung deaktivieren, solange keine Bilddatei eingefügt ist
        Me.enableLogoPostition(False)

    End Sub

#End Region

End Class
