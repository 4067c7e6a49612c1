Namespace STP

    ''' <summary>
    ''' Die Textschlüssel der Stückliste (Menüpunkte und Spaltenköpfe); jeder Schlüssel ist sein Name,
    ''' wie die TextKey-Texte des Designers.
    ''' </summary>
    Public NotInheritable Class KEY

        Public Const ANZAHL As String = "ANZAHL"
        Public Const MODULNUMMER As String = "MODULNUMMER"
        Public Const SEP As String = "SEP"
        Public Const WARENKORB_STUECKLISTE_BILL_DESCRIPTION As String = "WARENKORB_STUECKLISTE_BILL_DESCRIPTION"
        Public Const WARENKORB_STUECKLISTE_BUDRUCKEN As String = "WARENKORB_STUECKLISTE_BUDRUCKEN"
        Public Const WARENKORB_STUECKLISTE_EXTENDEDPRICE As String = "WARENKORB_STUECKLISTE_EXTENDEDPRICE"
        Public Const WARENKORB_STUECKLISTE_MANUFACTURER As String = "WARENKORB_STUECKLISTE_MANUFACTURER"
        Public Const WARENKORB_STUECKLISTE_PRICE As String = "WARENKORB_STUECKLISTE_PRICE"
        Public Const WARENKORB_STUECKLISTE_UNITTEXT As String = "WARENKORB_STUECKLISTE_UNITTEXT"

    End Class

End Namespace
