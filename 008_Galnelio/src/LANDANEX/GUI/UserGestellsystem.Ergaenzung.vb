Namespace LANDANEX.GUI

    ' Members the hook handler of UserGestellsystem.4 calls and that no file declares; written from
    ' that handler: the fastener pictures lie on one place, and one of them is raised per hook.
    Partial Public Class UserGestellsystem

        Private Function Befestigerbilder() As Galnelio.Controls.PictureBox()
            Return New Galnelio.Controls.PictureBox() {picBefestigerTR1005, picBefestigerMR0200, picBefestigerKMDS6X25, picBefestigerMR0130b}
        End Function

        ' Every fastener picture takes the place and size of the flat-roof fastener picture, the
        ' default the handler raises first.
        Private Sub ResetGestellteileGroße()
            For Each bild As Galnelio.Controls.PictureBox In Befestigerbilder()
                bild.Bounds = picBefestigerFlachdach.Bounds
            Next
        End Sub

        ' The fastener pictures are enabled while a hook is chosen.
        Private Sub SetEnabledGestellteile()
            For Each bild As Galnelio.Controls.PictureBox In Befestigerbilder()
                bild.Enabled = comboDachhaken.SelectedItem IsNot Nothing
            Next
        End Sub

    End Class

End Namespace
