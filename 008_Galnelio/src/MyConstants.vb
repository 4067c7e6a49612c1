''' <summary>
''' Namen der XML-Elemente der Dachkonstruktions-Artikel (DKArtikel).
''' </summary>
Public NotInheritable Class MyConstants
    Public Const XML_ARTIKELNUMMER As String = "Artikelnummer"
    Public Const XML_DK_ARTIKEL As String = "DKArtikel"
    Public Const XML_DK_CULTUREINFO As String = "CultureInfo"
End Class
