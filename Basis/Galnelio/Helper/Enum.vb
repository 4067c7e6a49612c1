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

    End Module

End Namespace
