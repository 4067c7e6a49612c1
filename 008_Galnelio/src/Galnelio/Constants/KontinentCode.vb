Namespace Galnelio.Constants

    ''' <summary>
    ''' Kontinent-Teil der Standort-ID (Standort.IDKontinent); Europa ist die Vorgabe des Standorts.
    ''' </summary>
    Public NotInheritable Class KontinentCode
        Public Const EUROPA As String = "EU"
        Public Const ASIEN As String = "AS"
    End Class

End Namespace
