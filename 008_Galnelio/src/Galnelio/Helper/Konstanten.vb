Namespace Galnelio.Helper
    ''' <summary>
    ''' Formate und Trennzeichen der Zonen-Tabellen (ModStatikZone)
    ''' </summary>
    Public Module Konstanten
        ''' <summary>Zahlenformat mit drei Nachkommastellen</summary>
        Public Const DEFAULT_NUMBER_FORMAT_3_AS_STRING As String = "0.000"
        ''' <summary>Trennzeichen der Spalten einer Zeile (wie beim Schreiben der Zonen-Tabelle)</summary>
        Public Const VERBINDER As String = ";"
    End Module
End Namespace
