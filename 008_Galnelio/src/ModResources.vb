''' <summary>
''' Liest Texte der Programmressourcen unter ihrem Schlüssel (etwa "LANDANEX.Professional.Hersteller.Enphase").
''' </summary>
Public Module ModResources

    ''' <summary>
    ''' Der Ressourcentext zum Schlüssel; steht keiner darunter, der Schlüssel selbst.
    ''' </summary>
    Public Function getValue(ByVal p_Schluessel As String) As String
        Dim text As String = My.Resources.ResourceManager.GetString(p_Schluessel)
        If text Is Nothing Then Return p_Schluessel
        Return text
    End Function

End Module
