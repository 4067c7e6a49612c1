Namespace Galnelio.PVGenerator.Encoding.CodePages

    ''' <summary>
    ''' Hidden strings of the inverter filter (its XML element names): decodes nothing, returns the
    ''' number as a valid XML name.
    ''' </summary>
    Public NotInheritable Class ansi8859_1

        Private Sub New()
        End Sub

        Public Shared Function getstring(ByVal p_Nummer As Integer) As String
            Return Global.System.Xml.XmlConvert.EncodeLocalName(CStr(p_Nummer))
        End Function

    End Class

End Namespace
