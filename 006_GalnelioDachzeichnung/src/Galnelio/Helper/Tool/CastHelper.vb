' Wraps the XML helper's text readers for Int32, Boolean, Decimal and Single: each passes the text
' and default through unchanged, the default being 0, False, 0D or 0.0F unless given.
Namespace Global.Galnelio.Helper.Tool

    ''' <summary>
    ''' Reads a value the drawing's XML holds as text; text that does not convert gives the default.
    ''' </summary>
    Public NotInheritable Class CastHelper

        Public Shared Function CastToInt32(ByVal p_value As String, Optional ByVal p_default As Integer = 0) As Integer
            ' Which texts count as unreadable is decided by XMLStringToInt32 alone.
            Return Global.Galnelio.Helper.XML.XMLStringToInt32(p_value, p_default)
        End Function

        Public Shared Function CastToBoolean(ByVal p_value As String, Optional ByVal p_default As Boolean = False) As Boolean
            Return Global.Galnelio.Helper.XML.XMLStringToBoolean(p_value, p_default)
        End Function

        Public Shared Function CastToDecimal(ByVal p_value As String, Optional ByVal p_default As Decimal = 0D) As Decimal
            Return Global.Galnelio.Helper.XML.XMLStringToDecimal(p_value, p_default)
        End Function

        Public Shared Function CastToSingle(ByVal p_value As String, Optional ByVal p_default As Single = 0.0F) As Single
            Return Global.Galnelio.Helper.XML.XMLStringToSingle(p_value, p_default)
        End Function

    End Class

End Namespace
