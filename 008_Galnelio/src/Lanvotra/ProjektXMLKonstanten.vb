Namespace Lanvotra
    ''' <summary>
    ''' Schlüssel der XML-Elemente der Lanvotra-Artikel (Schlüssel mit eigenem Namen als Wert).
    ''' </summary>
    Public Module ProjektXMLKonstanten
        Public Const XML_TAG_SCHRAUBENTYP As String = "XML_TAG_SCHRAUBENTYP"
    End Module
End Namespace
