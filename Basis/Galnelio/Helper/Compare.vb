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

        ''' <summary>
        ''' Wahr, wenn die Liste einen Wert enthält, der von p_wert höchstens um p_toleranz abweicht.
        ''' </summary>
        Public Function Contains(ByVal p_list As IEnumerable(Of Single), ByVal p_wert As Single, ByVal p_toleranz As Single) As Boolean
            If p_list Is Nothing Then Return False
            For Each eintrag As Single In p_list
                If Math.Abs(eintrag - p_wert) <= p_toleranz Then Return True
            Next
            Return False
        End Function

        ''' <summary>
        ''' Sortiert die Zeilen einer ListView nach dem Text einer Spalte, auf- oder absteigend. Stehen
        ''' in beiden Zeilen Zahlen, wird nach ihrem Wert sortiert.
        ''' </summary>
        Public Class ListViewItemComparer
            Implements IComparer

            Private m_ColumnIndex As Integer
            Private m_ascending As Boolean

            Public Sub New(ByVal p_ColumnIndex As Integer, ByVal p_ascending As Boolean)
                m_ColumnIndex = p_ColumnIndex
                m_ascending = p_ascending
            End Sub

            Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements IComparer.Compare
                Dim textX As String = getSpaltenText(CType(x, System.Windows.Forms.ListViewItem))
                Dim textY As String = getSpaltenText(CType(y, System.Windows.Forms.ListViewItem))
                Dim zahlX, zahlY As Decimal
                Dim ergebnis As Integer

                If Decimal.TryParse(textX, zahlX) AndAlso Decimal.TryParse(textY, zahlY) Then
                    ergebnis = Decimal.Compare(zahlX, zahlY)
                Else
                    ergebnis = String.Compare(textX, textY, StringComparison.CurrentCultureIgnoreCase)
                End If

                If m_ascending Then
                    Return ergebnis
                End If
                Return -ergebnis
            End Function

            Private Function getSpaltenText(ByVal p_Item As System.Windows.Forms.ListViewItem) As String
                If m_ColumnIndex < p_Item.SubItems.Count Then
                    Return p_Item.SubItems(m_ColumnIndex).Text
                End If
                Return String.Empty
            End Function

        End Class

    End Module

End Namespace
