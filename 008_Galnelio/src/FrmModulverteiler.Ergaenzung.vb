Partial Public Class FrmModulverteiler

    ''' <summary>
    ''' Ein Wert des Modulverteilers als Text für sein Eingabefeld (ein leerer Datenbankwert als leerer Text).
    ''' </summary>
    Private Shared Function DB_String(ByVal p_Wert As Object) As String
        If p_Wert Is Nothing OrElse IsDBNull(p_Wert) Then Return String.Empty
        Return CStr(p_Wert)
    End Function

End Class
