Namespace Galnelio.Auslegung.Verkabelung

    ''' <summary>
    ''' Datensatz aller Streckenlisten einer Verkabelung.
    ''' </summary>
    Public Class StreckeListeArray
        Public ReadOnly Property StreckeListen As New List(Of StreckeList)

        Public Sub addStreckeliste(ByVal p_StreckeList As StreckeList)
            StreckeListen.Add(p_StreckeList)
        End Sub

        ''' <summary>Die Anzahl der Streckenlisten.</summary>
        Public Function getLength() As Integer
            Return StreckeListen.Count
        End Function
    End Class

End Namespace
