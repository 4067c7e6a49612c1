''' <summary>
''' Shared helpers for the roof drawing: the comparers give left-to-right or top-to-bottom orderings
''' of Dachkonstruktion objects by their centimetre coordinates, one function tests whether two
''' drawn shapes overlap, another yields to the Windows Forms message loop, and the last tests
''' whether a value lies within a range.
''' </summary>
Public Module modDachzeichnung

    Public Const c_SchienenStaerke_cm As Decimal = 10

    Public Class DachKonstruktionSorterVonLinksNachRechts

        Implements System.Collections.Generic.IComparer(Of Galnelio.Dachzeichnung.Controls.Dachkonstruktion)

        ''' <summary>
        ''' Sorts ascending by leftInCM; equal positions return 0, so a sort may leave such items in
        ''' any relative order.
        ''' </summary>
        Public Function Compare(ByVal x As Dachzeichnung.Controls.Dachkonstruktion, ByVal y As Dachzeichnung.Controls.Dachkonstruktion) As Integer Implements System.Collections.Generic.IComparer(Of Dachzeichnung.Controls.Dachkonstruktion).Compare
            If x.leftInCM = y.leftInCM Then
                Return 0
            ElseIf x.leftInCM < y.leftInCM Then
                Return -1
            Else
                Return 1
            End If
        End Function
    End Class

    Public Class DachKonstruktionSorterVonObenNachUnten

        Implements System.Collections.Generic.IComparer(Of Galnelio.Dachzeichnung.Controls.Dachkonstruktion)

        ''' <summary>
        ''' Same rule as the left-to-right comparer, applied to topInCM, so smaller top values come
        ''' first.
        ''' </summary>
        Public Function Compare(ByVal x As Dachzeichnung.Controls.Dachkonstruktion, ByVal y As Dachzeichnung.Controls.Dachkonstruktion) As Integer Implements System.Collections.Generic.IComparer(Of Dachzeichnung.Controls.Dachkonstruktion).Compare
            If x.topInCM = y.topInCM Then
                Return 0
            ElseIf x.topInCM < y.topInCM Then
                Return -1
            Else
                Return 1
            End If
        End Function
    End Class

    Public Function IsGraphicsPathInGraphicsPath(ByVal p_g As System.Drawing.Graphics, ByVal p_path1 As System.Drawing.Drawing2D.GraphicsPath, ByVal p_path2 As System.Drawing.Drawing2D.GraphicsPath, ByVal p_bildAusgeben As Boolean) As Boolean
        ' Both regions are disposed when the Using block ends, including on the early Return.
        Using region1 As New System.Drawing.Region(p_path1), region2 As New System.Drawing.Region(p_path2)
            region1.Intersect(region2)
            Return Not (region1.IsEmpty(p_g)) ' Wenn region1 leer ist, dann sind sie disjoint, also nicht überlappt.
        End Using
    End Function

    ' Screenwechsel sollen so schnell wie möglich gehen, wenn eine Verschattungssimulation gerade im Gange ist.
    Public Sub Verarbeitungspause(ByVal p_PausenInterval As Integer)
        ' The bound is inclusive, so the loop runs p_PausenInterval + 1 times: 0 gives one
        ' DoEvents call and -1 gives none.
        For i As Integer = 0 To p_PausenInterval
            System.Windows.Forms.Application.DoEvents()
        Next
    End Sub

    Public Function between(ByVal p_Start As Double, ByVal p_Ende As Double, ByVal p_Punkt As Double) As Boolean

        ' Either end may come first and both ends count as inside: between(5, 1, 1) and between(1,
        ' 5, 5) are True, while between(1, 5, 6) is False.
        If Math.Max(p_Start, p_Ende) < p_Punkt OrElse Math.Min(p_Start, p_Ende) > p_Punkt Then
            Return False
        Else
            Return True
        End If

    End Function


End Module
