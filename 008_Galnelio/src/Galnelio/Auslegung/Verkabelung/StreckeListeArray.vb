Namespace Galnelio.Auslegung.Verkabelung

    ''' <summary>
    ''' Datensatz aller Streckenlisten einer Verkabelung.
    ''' </summary>
    Public Class StreckeListeArray
        Public ReadOnly Property StreckeListen As New List(Of StreckeList)

        Public Sub addStreckeliste(ByVal p_StreckeList As StreckeList)
            StreckeListen.Add(p_StreckeList)
        End Sub

        ''' <summary>Setzt die Streckenliste, die an der Station p_StartIndex beginnt (ersetzt eine vorhandene mit diesem Start, sonst angehängt).</summary>
        Public Sub setStreckeliste(ByVal p_StartIndex As Integer, ByVal p_StreckeList As StreckeList)
            Dim index As Integer = StreckeListen.FindIndex(Function(l) l IsNot Nothing AndAlso l.StartIndex = p_StartIndex)
            If index >= 0 Then
                StreckeListen(index) = p_StreckeList
            Else
                StreckeListen.Add(p_StreckeList)
            End If
        End Sub

        Public Sub setkabelstreckelistearrMitStartindex(ByVal p_StartIndex As Integer, ByVal p_StreckeList As StreckeList)
            setStreckeliste(p_StartIndex, p_StreckeList)
        End Sub

        ''' <summary>Die Streckenliste, die an der Station p_StartIndex beginnt (Nothing, wenn keine).</summary>
        Public Function getKabelStreckenMitStartIndex(ByVal p_StartIndex As Integer) As StreckeList
            Return StreckeListen.Find(Function(l) l IsNot Nothing AndAlso l.StartIndex = p_StartIndex)
        End Function

        Public ReadOnly Property InArray As StreckeList()
            Get
                Return StreckeListen.ToArray()
            End Get
        End Property

        Public Function ToArray() As StreckeList()
            Return StreckeListen.ToArray()
        End Function

        Public Function getkabelstreckenlistenarr() As StreckeList()
            Return StreckeListen.ToArray()
        End Function

        ''' <summary>Die Anzahl der Streckenlisten.</summary>
        Public Function getLength() As Integer
            Return StreckeListen.Count
        End Function
    End Class

End Namespace
