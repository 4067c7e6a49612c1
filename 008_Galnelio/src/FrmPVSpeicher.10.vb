' Sorts ListView rows by the text of a single subitem column. The comparer is built with a column
' index and a sort direction. Compare reads that column's text from both items and treats missing
' or empty cells as empty strings. If both texts are numeric, it compares them as Decimal values;
' otherwise it compares them as strings, swapping the operands for any direction other than
' Ascending.
Option Strict Off
Option Explicit On

Partial Public Class FrmPVSpeicher
    Inherits FrmDatabase

    ''' <summary>
    ''' Klasse für die Sortierung der Spalten in der ListView
    ''' </summary>
    ''' <remarks></remarks>
    Private Class Vergleich
        Implements IComparer(Of ListViewItem)
        Private m_Index As Integer = Integer.MinValue
        Private m_SortOrderVGL As SortOrder = SortOrder.None

        ''' <summary>
        ''' The index selects the subitem column; index 0 is the item's own text.
        ''' </summary>
        Sub New(ByVal p_index As Integer, ByVal p_SortOrder As SortOrder)
            m_Index = p_index
            m_SortOrderVGL = p_SortOrder
        End Sub

        Public Function Compare(ByVal x As ListViewItem, ByVal y As ListViewItem) As Integer Implements IComparer(Of System.Windows.Forms.ListViewItem).Compare
            ' If neither row has the column (for example, index 3 with two subitems each), the
            ' rows count as equal.
            If x.SubItems.Count <= m_Index And y.SubItems.Count <= m_Index Then Return 0

            Dim strEintragA As String = String.Empty
            Dim subA As ListViewItem.ListViewSubItemCollection = x.SubItems
            ' A missing, null or empty cell leaves the value as an empty string.
            If subA IsNot Nothing AndAlso subA.Count > m_Index AndAlso subA.Item(m_Index) IsNot Nothing AndAlso Not String.IsNullOrEmpty(subA.Item(m_Index).Text) Then
                strEintragA = subA.Item(m_Index).Text
            End If

            Dim strEintragB As String = String.Empty
            Dim subB As ListViewItem.ListViewSubItemCollection = y.SubItems
            If subB IsNot Nothing AndAlso subB.Count > m_Index AndAlso subB.Item(m_Index) IsNot Nothing AndAlso Not String.IsNullOrEmpty(subB.Item(m_Index).Text) Then
                strEintragB = subB.Item(m_Index).Text
            End If

            If (IsNumeric(strEintragA) AndAlso String.IsNullOrEmpty(strEintragB)) Or (IsNumeric(strEintragB) AndAlso String.IsNullOrEmpty(strEintragA)) Then
                If String.IsNullOrEmpty(strEintragA) Then strEintragA = ""
                If String.IsNullOrEmpty(strEintragB) Then strEintragB = ""

                If m_SortOrderVGL = Windows.Forms.SortOrder.Ascending Then
                    Return Decimal.Compare(CDec(strEintragA), CDec(strEintragB))
                Else
                    Return Decimal.Compare(CDec(strEintragB), CDec(strEintragA))
                End If
            End If

            ' Numeric comparison keeps "9" before "10" in ascending order, whereas string
            ' comparison would put "10" first.
            If IsNumeric(strEintragA) And IsNumeric(strEintragB) Then
                If m_SortOrderVGL = Windows.Forms.SortOrder.Ascending Then
                    Return Decimal.Compare(CDec(strEintragA), CDec(strEintragB))
                Else
                    Return Decimal.Compare(CDec(strEintragB), CDec(strEintragA))
                End If

            Else
                ' Mixed values such as "abc" and "5" are compared as strings. Only Ascending keeps
                ' the operand order, so None sorts like Descending.
                If m_SortOrderVGL = Windows.Forms.SortOrder.Ascending Then
                    Return String.Compare(strEintragA, strEintragB)
                Else
                    Return String.Compare(strEintragB, strEintragA)
                End If
            End If

        End Function

    End Class

End Class
