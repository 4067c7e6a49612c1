Namespace Galnelio.Constants
    ''' <summary>
    ''' Schlüssel der XML-Elemente der Artikel (Basisklasse, Schraubentyp) und der Vorspann der
    ''' Meldung eines fehlgeschlagenen Kopierens, wie die Artikel sie als Constants.* lesen
    ''' (Schlüssel mit eigenem Namen als Wert).
    ''' </summary>
    Public Module ArtikelKonstanten
        Public Const cBasisklasse As String = "cBasisklasse"
        Public Const cSchraubentyp As String = "cSchraubentyp"
        Public Const cErrorClone As String = "cErrorClone"
    End Module
End Namespace
