Namespace Galnelio.Constants

    ''' <summary>
    ''' Landes-Teil der Standort-ID (Standort.IDLand): Länderkürzel und dreistellige Nummer, wie
    ''' die Vorgabe des Standorts "DE000".
    ''' </summary>
    Public NotInheritable Class NationCode
        Public Const DE_DEUTSCHLAND As String = "DE000"
        Public Const AT_ÖSTERREICH As String = "AT000"
        Public Const CH_SCHWEIZ As String = "CH000"
        Public Const ES_SPANIEN As String = "ES000"
        Public Const FR_FRANKREICH As String = "FR000"
        Public Const IT_ITALIEN As String = "IT000"
        Public Const PL_POLAND As String = "PL000"
        Public Const TR_TÜRKEI As String = "TR000"
        Public Const UK_UNITED_KINGDOM As String = "UK000"
    End Class

End Namespace
