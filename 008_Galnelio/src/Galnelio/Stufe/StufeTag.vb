Namespace Galnelio.Stufe

    ''' <summary>
    ''' Hidden strings of the Stufe classes (XML element names and message parts): decodes nothing,
    ''' returns the number as text.
    ''' </summary>
    Friend Module StufeTag

        Friend Function Tag(ByVal p_Nummer As Integer) As String
            Return p_Nummer.ToString()
        End Function

    End Module

End Namespace
