Namespace Datentypen

    ''' <summary>
    ''' XML-Namen der Anschlussklemmenliste: das Element der Liste und ihr Attribut mit der Anzahl.
    ''' </summary>
    Friend Class Datentypen_CXml_AnschlussklemmenListe
        Public Const Herr As String = "AnschlussklemmenListe"
        Public Const Count As String = "Count"
    End Class

    ''' <summary>
    ''' XML-Name einer Anschlussklemme in der Anschlussklemmenliste.
    ''' </summary>
    Friend Class Datentypen_CXml_Anschlussklemme
        Public Const Anschlussklemme As String = "Anschlussklemme"
    End Class

    ''' <summary>
    ''' XML-Namen der Elemente eines Stecker-und-Buchse-Paars.
    ''' </summary>
    Friend Module SteckerBuchseXml
        Friend Const XMLSTBU_PEREFERIEID As String = "PereferieID"
        Friend Const XMLSTBU_ANZAHL As String = "Anzahl"
        Friend Const XMLSTBU_BUCHSE As String = "Buchse"
        Friend Const XMLSTBU_STECKER As String = "Stecker"
    End Module

End Namespace
