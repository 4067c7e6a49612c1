Imports System.Runtime.CompilerServices

''' <summary>
''' Texte der Meldungen als Erweiterung von String: U8 gibt den Text zu einem Schlüssel (ein
''' versteckter Text: entschlüsselt nichts, gibt den Schlüssel unverändert).
''' </summary>
Public Module ModTextErweiterung

    <Extension()>
    Public Function U8(ByVal p_Schluessel As String) As String
        Return p_Schluessel
    End Function

End Module
