Namespace LANDANEX.Gestellsystem
Partial Public Class EinlegesystemZweilagig

    ''' <summary>
    ''' Verborgener XML-Name (Lang("_AssemblyQualifiedName_")): entschlüsselt nichts, gibt den Schlüssel zurück.
    ''' </summary>
    Private Shared Function Lang(ByVal p_TextKey As String) As String
        Return p_TextKey
    End Function

End Class
End Namespace
