''' <summary>
''' Step in the activation wizard where the user picks where the fax activation file is saved. On
''' activation it shows the parent wizard's current path in the text box, with a tooltip, and fills
''' its labels through the text lookup delegate. The browse button opens a save dialog seeded from
''' that path, and every text change writes the path back to the parent form.
''' </summary>
Class AssistentAnforderungPerFax
    Public Overrides Sub activate(ByVal p_Headline As String, ByVal p_HeadlineStatus As AssistentBase.enumHeadlineStatus, ByVal p_funcGetText As ModFrmAktivierungsAssistent.delegateGetText)
        MyBase.activate(p_Headline, p_HeadlineStatus, p_funcGetText)

        ' Only runs when hosted by the activation wizard form; otherwise the box keeps its text
        ' and gets no tooltip.
        If TypeOf (Me.ParentForm) Is FrmAktivierungsAssistent Then
            Me.tbSpeicherort.Text = CType(Me.ParentForm, FrmAktivierungsAssistent).getSpeicherortFuerDieFaxAktivierung
            Dim tb_ToolTip As New ToolTip()
            tb_ToolTip.SetToolTip(Me.tbSpeicherort, Me.tbSpeicherort.Text)
        End If

        Me.labSpeicherort.Text = _
        p_funcGetText("allgemein_download") + vbNewLine + vbNewLine + _
        p_funcGetText("assistentAnforderungPerFax_lab1") + vbNewLine + _
        p_funcGetText("assistentAnforderungPerFax_lab2")

        Me.buSpeicherortDurchsuchen.Text = p_funcGetText("allgemein_durchsuchen")
        Me.cbFaxVorlageAnzeigen.Text = p_funcGetText("assistentAnforderungPerFax_cb1")
        Me.Headline = p_funcGetText("allgemein_fazealt")

    End Sub

    Private Sub buSpeicherortDurchsuchen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles buSpeicherortDurchsuchen.Click
        Dim leFileInfo As New IO.FileInfo(Me.tbSpeicherort.Text)
        Dim leSaveFileDialog As New SaveFileDialog()
        leSaveFileDialog.AddExtension = True
        leSaveFileDialog.FileName = leFileInfo.Name
        leSaveFileDialog.InitialDirectory = leFileInfo.DirectoryName
        If leSaveFileDialog.ShowDialog() = DialogResult.OK Then
            ' Setting the text raises TextChanged, which passes the chosen path on to the parent
            ' form.
            Me.tbSpeicherort.Text = leSaveFileDialog.FileName
        End If
    End Sub

    ''' <summary>
    ''' Fires on every edit, including the fill in activate and the dialog result, so the parent
    ''' always holds the box's latest text.
    ''' </summary>
    Private Sub tbSpeicherort_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tbSpeicherort.TextChanged
        If TypeOf (Me.ParentForm) Is FrmAktivierungsAssistent Then
            CType(Me.ParentForm, FrmAktivierungsAssistent).initSpeicherortFuerDieFaxAktivierung(Me.tbSpeicherort.Text)
        End If
    End Sub

End Class
