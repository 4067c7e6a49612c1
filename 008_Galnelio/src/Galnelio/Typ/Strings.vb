Namespace Galnelio.Typ

    ''' <summary>
    ''' The string table (SOLSTR_nn) that the Calnovia article import and export of ModDatenbankCalnovia.6
    ''' read. Its texts are hidden: nothing is decoded, each entry holds its number as text.
    ''' </summary>
    Public Module Strings

        Public Const SOLSTR_04 As String = "04"
        Public Const SOLSTR_09 As String = "09"
        Public Const SOLSTR_10 As String = "10"
        Public Const SOLSTR_11 As String = "11"
        Public Const SOLSTR_12 As String = "12"
        Public Const SOLSTR_13 As String = "13"
        Public Const SOLSTR_63 As String = "63"
        Public Const SOLSTR_1826 As String = "1826"
        Public Const SOLSTR_1854 As String = "1854"
        Public Const SOLSTR_1898 As String = "1898"
        Public Const SOLSTR_1907 As String = "1907"

    End Module

End Namespace
