' Two comparers for sorting RafterPoint collections in ascending order, one by Left_cm and one by
' Top_cm, usable wherever an IComparer(Of RafterPoint) is accepted, such as List.Sort.
Imports Galnelio.Dachzeichnung

Friend Class BFMSorterVonLinksNachRechts
    Implements IComparer(Of Controls.RafterPoint)

    Function Compare(x As Controls.RafterPoint, y As Controls.RafterPoint) As Integer Implements System.Collections.Generic.IComparer(Of Controls.RafterPoint).Compare

        ' Both positions are converted to Single before comparing, so values that differ only
        ' beyond Single precision count as equal and keep no defined order between them.
        If CSng(x.Left_cm) = CSng(y.Left_cm) Then

            Return 0

        ElseIf CSng(x.Left_cm) < CSng(y.Left_cm) Then

            Return -1

        Else

            Return 1

        End If

    End Function

End Class

Class BFMSorterVonObenNachUnten
    Implements IComparer(Of Controls.RafterPoint)

    Function Compare(x As Controls.RafterPoint, y As Controls.RafterPoint) As Integer Implements System.Collections.Generic.IComparer(Of Controls.RafterPoint).Compare

        ' Uses the same Single conversion as the Left_cm sorter, so the smaller Top_cm sorts
        ' first.
        If CSng(x.Top_cm) = CSng(y.Top_cm) Then

            Return 0

        ElseIf CSng(x.Top_cm) < CSng(y.Top_cm) Then

            Return -1

        Else

            Return 1

        End If

    End Function

End Class
