Namespace r3a7Jn5eyWbdTV7cy4

    ''' <summary>
    ''' Stands for the lookup of the code's hidden strings. It decodes nothing: the number is
    ''' returned as text, as a valid XML name (XmlConvert.EncodeLocalName), as some callers write
    ''' and read XML elements and attributes under it (e.g. Renvotro.Gestellsystem.Basis.WriteXml).
    ''' </summary>
    Public Class EF1Gv3qoSdtl92ZOCB

        Public Shared Function U8IPZoo1I(ByVal p_Nummer As Integer) As String
            Return Global.System.Xml.XmlConvert.EncodeLocalName(CStr(p_Nummer))
        End Function

    End Class

End Namespace
