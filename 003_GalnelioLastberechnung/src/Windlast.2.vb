Partial Friend MustInherit Class Windlast

    ''' <summary>
    ''' Grundzustand: kein Standort, kein Dach, keine vereinfachte Berechnung.
    ''' </summary>
    Private Sub initialize()
        m_Standort = Nothing
        m_Dach = Nothing
        m_IstVereinfachteBerechnungDeutschland = False
    End Sub

End Class
