Namespace Galnelio.Helper

    ''' <summary>
    ''' Hilfen zu Aufzählungen.
    ''' </summary>
    Public Module [Enum]

        ''' <summary>
        ''' Der Name des Werts in der Aufzählung, z. B. zum Schreiben in XML.
        ''' </summary>
        Public Function getEnumName(ByVal p_enumType As Type, ByVal p_value As Object) As String
            Return System.Enum.GetName(p_enumType, p_value)
        End Function

        ''' <summary>
        ''' Der Wert der Aufzählung mit dem Namen (ohne Beachtung der Groß-/Kleinschreibung), z. B.
        ''' beim Lesen aus XML; ohne passenden Namen der erste Wert der Aufzählung.
        ''' </summary>
        Public Function getEnumFromName(ByVal p_enumType As Type, ByVal p_name As String) As Object
            For Each name As String In System.Enum.GetNames(p_enumType)
                If String.Equals(name, p_name, StringComparison.OrdinalIgnoreCase) Then
                    Return System.Enum.Parse(p_enumType, name)
                End If
            Next
            Return System.Enum.GetValues(p_enumType).GetValue(0)
        End Function

        ''' <summary>
        ''' Die Namen aller Werte der Aufzählung, z. B. für eine Auswahlliste.
        ''' </summary>
        Public Function getEnumNames(ByVal p_enumType As Type) As String()
            Return System.Enum.GetNames(p_enumType)
        End Function

    End Module

End Namespace
