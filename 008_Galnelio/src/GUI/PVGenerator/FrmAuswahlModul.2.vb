' Resets the form's cursor to the default arrow from a mouse-leave handler in this partial form
' class.
Imports Galnelio
Imports Galnelio.Helper
Namespace GUI.PVGenerator
Partial Class FrmAuswahlModul
    Inherits FrmBase

    ''' <summary>
    ''' Changes the cursor of the whole form, not of the sender control.
    ''' </summary>
    Private Sub pic_pdfLink_MouseLeave(sender As Object, e As System.EventArgs)
        Me.Cursor = Cursors.Default
    End Sub

#Region "Vom Windows Form Designer generierter Code"

#End Region

End Class
End Namespace
