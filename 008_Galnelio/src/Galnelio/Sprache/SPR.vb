Namespace Galnelio.Sprache

    ''' <summary>
    ''' Textschlüssel der Dateifilter der Datenbank-Dialoge (FrmKundendaten.4.vb), jeder mit seinem
    ''' eigenen Namen als Wert, wie SCR.
    ''' </summary>
    Public NotInheritable Class SPR
        Public NotInheritable Class KundendatenMM
            Public Const ID As String = "KundendatenMM"
        End Class
    End Class

End Namespace
