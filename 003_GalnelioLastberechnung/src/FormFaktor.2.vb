Partial Public MustInherit Class FormFaktor

    ''' <summary>
    ''' Grundzustand vor dem Setzen des Daches: kein Dach.
    ''' </summary>
    Private Sub InitClass()
        m_Dach = Nothing
    End Sub

End Class
