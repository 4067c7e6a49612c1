Namespace Global.Galnelio.Helper.Tool

    ''' <summary>
    ''' An image the drawing's XML holds as text (as Helper.XML.ImageToXMLString writes it).
    ''' </summary>
    Public NotInheritable Class ImageHelper

        Public Shared Function StringToImage(ByVal p_value As String) As System.Drawing.Image
            Return Global.Galnelio.Helper.XML.XMLStringToImage(p_value)
        End Function

    End Class

End Namespace
