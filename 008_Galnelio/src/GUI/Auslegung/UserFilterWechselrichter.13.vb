' Orders ListView rows by the text of one sub-item column. Values are compared as decimals when
' both are numeric and as strings otherwise. Each Compare call reads the column index and sort
' direction that the constructor stored.
Namespace GUI.Auslegung
Partial Public Class UserFilterWechselrichter
    Inherits Galnelio.UserControl
    Implements Galnelio.Navigation.IControlUserMainFrame, Galnelio.Controls.IReloadable

    Partial Private Class Vergleich
        Implements IComparer(Of ListViewItem)

        ''' <summary>
        ''' Position in SubItems. Index 0 is the item's own text.
        ''' </summary>
        Private m_Index As Integer = Integer.MinValue
        ''' <summary>
        ''' Only Ascending keeps the natural order. Any other value, None included, reverses every
        ''' comparison.
        ''' </summary>
        Private m_SortOrderVGL As SortOrder = SortOrder.None

        Public Sub New(ByVal p_index As Integer, ByVal p_SortOrder As SortOrder)
            m_Index = p_index
            m_SortOrderVGL = p_SortOrder
        End Sub

        Public Function Compare(x As ListViewItem, y As ListViewItem) As Integer Implements IComparer(Of ListViewItem).Compare
            Dim s1, s2 As String
            Dim liste1, liste2 As ListViewItem.ListViewSubItemCollection

            ' Two rows that both lack the column count as equal. If only one row lacks it, that
            ' row is treated as having empty text below.
            If (x.SubItems.Count <= m_Index And y.SubItems.Count <= m_Index) Then
                Return 0
            End If

            s1 = String.Empty
            liste1 = x.SubItems
            If (liste1 IsNot Nothing AndAlso liste1.Count > m_Index AndAlso liste1(m_Index) IsNot Nothing AndAlso Not String.IsNullOrEmpty(liste1(m_Index).Text)) Then
                s1 = liste1(m_Index).Text
            End If

            s2 = String.Empty
            liste2 = y.SubItems
            If (liste2 IsNot Nothing AndAlso liste2.Count > m_Index AndAlso liste2(m_Index) IsNot Nothing AndAlso Not String.IsNullOrEmpty(liste2(m_Index).Text)) Then
                s2 = liste2(m_Index).Text
            End If

            If ((IsNumeric(s1) AndAlso String.IsNullOrEmpty(s2)) Or (IsNumeric(s2) AndAlso String.IsNullOrEmpty(s1))) Then
                If (String.IsNullOrEmpty(s1)) Then
                    s1 = ""
                End If
                If (String.IsNullOrEmpty(s2)) Then
                    s2 = ""
                End If
                If (m_SortOrderVGL = SortOrder.Ascending) Then
                    Return Decimal.Compare(CDec(s1), CDec(s2))
                Else
                    Return Decimal.Compare(CDec(s2), CDec(s1))
                End If
            End If

            ' For example, "10" vs "9" ascending puts 9 first here, while the string comparison
            ' below would put "10" first.
            If (IsNumeric(s1) And IsNumeric(s2)) Then
                If (m_SortOrderVGL = SortOrder.Ascending) Then
                    Return Decimal.Compare(CDec(s1), CDec(s2))
                Else
                    Return Decimal.Compare(CDec(s2), CDec(s1))
                End If
            End If

            ' Mixed text and numbers, or two texts, reach String.Compare, which uses the current
            ' culture.
            If (m_SortOrderVGL = SortOrder.Ascending) Then
                Return String.Compare(s1, s2)
            Else
                Return String.Compare(s2, s1)
            End If
        End Function

    End Class
End Class
End Namespace
