' Code-behind for a print-extension dialog that holds sixteen picture slots, each paired with a
' text box, in two groups of eight. A clicked picture box is filled from a chosen image file, and
' its border is hidden. A delete button clears the matching slot after the user confirms, and the
' slot's border comes back. Delete-button handling and any caller that needs a slot by number go
' through the shared 1 to 16 index lookups. Print and OK both run btnStartPrinting_Click first,
' and only Print then raises StartPrinting.
Imports ReportPrintingFramework
Imports Galnelio
Imports Galnelio.Api
Imports Galnelio.Api.Impl
Imports Galnelio.Api.ThreeD.ThreeDUnit
Imports Galnelio.Solarteur.Forms
Imports Galnelio.Validation.Validations
Imports Galnelio.Helper.Image
Imports Galnelio.Forms
Imports Galnelio.Printing
Imports Galnelio.Config.Enumerations
Imports Galnelio.CAD

Partial Public Class FrmAusdruckErweiterung
    Inherits FrmBase

    ''' <summary>
    ''' Maps a 1-based slot number to its picture box: 1 to 8 are group 1 slots 1 to 8, and 9 to 16
    ''' are group 2 slots 1 to 8. For example, 11 gives PicGruppe2_3. Any other number, including
    ''' the -1 sentinel from btnDelete_Click, returns Nothing.
    ''' </summary>
    Private Function getPictureBoxByIndex(index As Integer) As Galnelio.Controls.PictureBox
        Select Case index
            Case 1
                Return PicGruppe1_1
            Case 2
                Return PicGruppe1_2
            Case 3
                Return PicGruppe1_3
            Case 4
                Return PicGruppe1_4
            Case 5
                Return PicGruppe1_5
            Case 6
                Return PicGruppe1_6
            Case 7
                Return PicGruppe1_7
            Case 8
                Return PicGruppe1_8
            Case 9
                Return PicGruppe2_1
            Case 10
                Return PicGruppe2_2
            Case 11
                Return PicGruppe2_3
            Case 12
                Return PicGruppe2_4
            Case 13
                Return PicGruppe2_5
            Case 14
                Return PicGruppe2_6
            Case 15
                Return PicGruppe2_7
            Case 16
                Return PicGruppe2_8
            Case Else
                Return Nothing
        End Select
    End Function

    ''' <summary>
    ''' Uses the same 1 to 16 layout as getPictureBoxByIndex, so a given index names a picture box
    ''' and its text box in the same slot; for example, 9 gives TboGruppe2_1.
    ''' </summary>
    Private Function getTextBoxByIndex(index As Integer) As Galnelio.Controls.TextBox
        Select Case index
            Case 1
                Return TboGruppe1_1
            Case 2
                Return TboGruppe1_2
            Case 3
                Return TboGruppe1_3
            Case 4
                Return TboGruppe1_4
            Case 5
                Return TboGruppe1_5
            Case 6
                Return TboGruppe1_6
            Case 7
                Return TboGruppe1_7
            Case 8
                Return TboGruppe1_8
            Case 9
                Return TboGruppe2_1
            Case 10
                Return TboGruppe2_2
            Case 11
                Return TboGruppe2_3
            Case 12
                Return TboGruppe2_4
            Case 13
                Return TboGruppe2_5
            Case 14
                Return TboGruppe2_6
            Case 15
                Return TboGruppe2_7
            Case 16
                Return TboGruppe2_8
            Case Else
                Return Nothing
        End Select
    End Function

    ''' <summary>
    ''' Shared click handler for the picture boxes, and sender is the box that was clicked. The
    ''' dialog requires the chosen file and path to exist, and it opens in the user's Pictures
    ''' folder.
    ''' </summary>
    Private Sub PictureBox_Click(sender As Object, e As EventArgs)
        Dim ofd As New OpenFileDialog
        ofd.CheckFileExists = True
        ofd.CheckPathExists = True
        ofd.Filter = ""
        ofd.InitialDirectory = Environment.GetFolderPath(Environment.SpecialFolder.MyPictures)
        ofd.Title = ""
        If ofd.ShowDialog = DialogResult.OK Then
            If ofd.FileName IsNot Nothing Then
                Try
                    Dim img As Image = Image.FromFile(ofd.FileName)
                    ' An image is shrunk when either side exceeds the limit. For example, 2000x600
                    ' is resized because its width is too large, while 1024x768 is kept as is.
                    If img.Width > 1024 OrElse img.Height > 768 Then
                        Dim original As Image = img
                        img = resizeImage(original, 1024, 768)
                        ' resizeImage may hand back the same object. The original is disposed only
                        ' when a new image replaced it, so the image assigned below is never a
                        ' disposed one.
                        If img IsNot original Then original.Dispose()
                    End If
                    ' This is a late-bound call, so sender must be an object that exposes Image
                    ' and BorderStyle. Hiding the border marks the slot as filled, and
                    ' btnDelete_Click restores FixedSingle when the slot is cleared.
                    sender.Image = img
                    sender.BorderStyle = BorderStyle.None
                Catch ex As Exception

                End Try
            End If
        End If

    End Sub


    Private Sub btnDelete_Click(sender As Object, e As EventArgs)
        ' Nothing is changed unless the user answers Yes.
        If ModMsgBox.MsgBox(Galnelio.Language.Sprachtexte.getTranslation(""), MsgBoxStyle.YesNo Or MsgBoxStyle.Question, System.String.Empty, 0UI, 0US, 0) = MsgBoxResult.Yes Then
            ' Stays -1 when the sender matches none of the sixteen delete buttons.
            ' getPictureBoxByIndex then returns Nothing, and the handler exits without effect.
            Dim index As Integer = -1
            Select Case sender.Name
                Case btnDeleteBild1.Name
                    index = 1
                Case btnDeleteBild2.Name
                    index = 2
                Case btnDeleteBild3.Name
                    index = 3
                Case btnDeleteBild4.Name
                    index = 4
                Case btnDeleteBild5.Name
                    index = 5
                Case btnDeleteBild6.Name
                    index = 6
                Case btnDeleteBild7.Name
                    index = 7
                Case btnDeleteBild8.Name
                    index = 8
                Case btnDeleteBild9.Name
                    index = 9
                Case btnDeleteBild10.Name
                    index = 10
                Case btnDeleteBild11.Name
                    index = 11
                Case btnDeleteBild12.Name
                    index = 12
                Case btnDeleteBild13.Name
                    index = 13
                Case btnDeleteBild14.Name
                    index = 14
                Case btnDeleteBild15.Name
                    index = 15
                Case btnDeleteBild16.Name
                    index = 16
            End Select
            ' The button number equals the slot index, so btnDeleteBild10 clears PicGruppe2_2.
            Dim pbox As Galnelio.Controls.PictureBox = getPictureBoxByIndex(index)
            If pbox Is Nothing Then Return
            pbox.Image = Nothing
            pbox.BorderStyle = BorderStyle.FixedSingle
        End If
    End Sub

    ''' <summary>
    ''' Runs the same preparation as OK, then raises StartPrinting with True as the third argument.
    ''' The wait cursor covers all event handlers, because RaiseEvent returns only after they
    ''' finish.
    ''' </summary>
    Private Sub buPrintClick(ByVal sender As Object, ByVal e As EventArgs)
        btnStartPrinting_Click()
        Cursor = Cursors.WaitCursor
        RaiseEvent StartPrinting(Me, e, True)
        Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Runs only the preparation step and does not raise StartPrinting.
    ''' </summary>
    Private Sub buFrmBaseOk_Click(ByVal sender As Object, ByVal e As EventArgs)
        btnStartPrinting_Click()
    End Sub

    Private Sub buFrmBaseClose_Click(ByVal sender As Object, ByVal e As EventArgs)
    End Sub

    ''' <summary>
    ''' The help box is shown modeless with Show rather than ShowDialog, so the form stays usable.
    ''' BringToFront keeps the help box above this form.
    ''' </summary>
    Private Sub btnHelp_Click(sender As Object, e As EventArgs)
        Dim msgForm As New FrmMsgBox(Me, Galnelio.Language.Sprachtexte.getTranslation(""), MsgBoxStyle.Information, "")
        msgForm.Show()
        msgForm.BringToFront()
    End Sub
End Class
