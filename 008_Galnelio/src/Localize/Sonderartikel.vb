Namespace Global.Localize

    ''' <summary>
    ''' Textschlüssel der Sonderartikel, wie der Modulfeld-Basis (StatischesModulfeld.BerechnungMoeglich)
    ''' den Hersteller eines Sondermoduls daran erkennt; der Schlüssel hat seinen eigenen Namen als Wert.
    ''' </summary>
    Public Module Sonderartikel
        Public Const Sonderartikel_RU As String = "Sonderartikel_RU"
    End Module

End Namespace
