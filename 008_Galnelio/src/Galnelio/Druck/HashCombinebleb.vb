' Copies the key/value entries of one late-bound dictionary into another and returns the
' destination, which is changed in place.
Namespace Galnelio.Druck
Module HashCombinebleb
    Public Function combinaHashtables(ByVal p_TableSource As Object, ByVal p_TableDestination As Object)
Dim tempTable As New SortedDictionary(Of String, Object)
    ' With no source, the destination comes back untouched.
    If p_TableSource Is Nothing Then Return p_TableDestination


    Try
        Dim enumerator As System.Collections.IDictionaryEnumerator = p_TableSource.GetEnumerator

        While (enumerator.MoveNext())

            Dim entry As DictionaryEntry
            entry = CType(enumerator.Current, DictionaryEntry)


            ' If an add fails, copying stops, but entries already added stay in the destination.
            p_TableDestination.add(entry.Key, entry.Value)
        End While
    Catch e As Exception

    End Try
    Return p_TableDestination
End Function
End Module
End Namespace
