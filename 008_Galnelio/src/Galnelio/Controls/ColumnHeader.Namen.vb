Namespace Galnelio.Controls

    Partial Class ColumnHeader

        ''' <summary>
        ''' Eine Spalte mit Überschrift, Breite und Ausrichtung, wie die Listen sie anlegen.
        ''' </summary>
        Public Sub New(ByVal p_text As String, ByVal p_width As Integer, ByVal p_align As System.Windows.Forms.HorizontalAlignment)
            Me.New()
            Me.Text = p_text
            Me.Width = p_width
            Me.TextAlign = p_align
        End Sub

    End Class

End Namespace
