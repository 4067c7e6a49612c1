''' <summary>
''' Bilder und Symbole aus eingebetteten Ressourcen.
''' </summary>
Public NotInheritable Class ImageHelper

    ''' <summary>
    ''' Liest ein Bild oder Symbol (Image, Bitmap, Icon) aus dem Datenstrom; Nothing, wenn kein Strom da ist.
    ''' </summary>
    Public Shared Function LoadImageFromRessource(Of T As Class)(ByVal p_Stream As System.IO.Stream) As T
        If p_Stream Is Nothing Then Return Nothing
        If GetType(T) Is GetType(System.Drawing.Icon) Then
            Return TryCast(New System.Drawing.Icon(p_Stream), T)
        End If
        Return TryCast(System.Drawing.Image.FromStream(p_Stream), T)
    End Function

End Class
