Namespace Galnelio.Helper

    ''' <summary>
    ''' Vergleich von Listen.
    ''' </summary>
    Public Module Compare

        ''' <summary>
        ''' Wahr, wenn beide Listen dieselben Einträge gleich oft enthalten, die Reihenfolge
        ''' gleichgültig. Zwei Nothing-Listen sind gleich, Nothing und eine Liste nie.
        ''' </summary>
        Public Function Equals(Of T)(ByVal p_list1 As IEnumerable(Of T), ByVal p_list2 As IEnumerable(Of T)) As Boolean
            If p_list1 Is Nothing And p_list2 Is Nothing Then Return True
            If p_list1 Is Nothing Or p_list2 Is Nothing Then Return False
            Dim rest As New List(Of T)(p_list2)
            For Each l_object1 As T In p_list1
                Dim index As Integer = rest.FindIndex(Function(o) Object.Equals(o, l_object1))
                If index < 0 Then Return False
                rest.RemoveAt(index)
            Next
            Return rest.Count = 0
        End Function

    End Module

End Namespace
