Namespace GUI.Service
Partial Public Class UserWirtschaftlichkeitAusgabeInvesttitionskosten
    ''' <summary>
    ''' Neue Sprache übersetzen
    ''' </summary>
    Public Overrides Sub setLanguage()
        Galnelio.Sprache.Sprache.setLanguage(Controls)
    End Sub


    ''' <summary>
    ''' Schreibt die Werte in die Anzeigefelder
    ''' </summary>
    Public Sub schreibeWerte(p_Investitionssumme_Euro As Decimal)
        ' Plain ToString follows the current culture, e.g. 12500.5 becomes "12500,5" under German
        ' settings.
        labInvestitionssumme_Euro.TextValue = p_Investitionssumme_Euro.ToString
    End Sub

End Class

End Namespace
