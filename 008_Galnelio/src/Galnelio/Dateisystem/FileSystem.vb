Namespace Galnelio.Dateisystem

    ''' <summary>
    ''' Dateien des Programms schreiben.
    ''' </summary>
    Public Class FileSystem

        ''' <summary>
        ''' Schreibt das Objekt nach p_Pfad (Datei oder Ordner) in der Form von p_Typ.
        ''' </summary>
        Public Shared Function Serialise(ByVal p_Pfad As String, ByVal p_Objekt As Object, ByVal p_Typ As Galnelio.Helper.XML.enumSerialisationType, ByVal p_boOverwrite As Boolean) As Boolean
            Return Galnelio.Helper.XML.Serialize(p_Pfad, p_Objekt, p_Typ, p_boOverwrite)
        End Function

    End Class

End Namespace
