Imports Galnelio.Dachzeichnung.Controls

Namespace Controls

Partial Class ZusammengefasstesModulFeld

    ''' <summary>Drops the field's name, so FeldName builds it anew from the ID when next read.</summary>
    Public Sub CalculateNewFeldname()
        m_FeldName = Nothing
    End Sub

End Class

End Namespace
