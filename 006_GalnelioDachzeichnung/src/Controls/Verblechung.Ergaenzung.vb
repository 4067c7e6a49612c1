Imports Galnelio.Dachzeichnung.Controls

Namespace Controls

Partial Class Verblechung

    Public Sub SetiId(ByVal p1 As Integer)
    End Sub

    Public Property Image As System.Drawing.Image

End Class

End Namespace
