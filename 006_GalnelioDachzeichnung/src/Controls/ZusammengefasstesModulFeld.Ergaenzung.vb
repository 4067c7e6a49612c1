Imports Galnelio.Dachzeichnung.Controls

Namespace Controls

Partial Class ZusammengefasstesModulFeld

    Public Sub CalculateNewFeldname()
    End Sub

End Class

End Namespace
