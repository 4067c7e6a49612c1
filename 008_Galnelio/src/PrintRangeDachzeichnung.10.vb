' Declares, inside the partial print-range class, a comparer that orders five-part tuples by their
' third item and then their second, plus a private enumeration with eleven explicitly numbered
' members.
Namespace Galnelio.PVscout
Partial Public Class PrintRangeDachzeichnung
    Inherits Galnelio.Druck.PrintRangeDachzeichnung

    Friend Class ModulTupleSorter
        Implements IComparer(Of System.Tuple(Of Integer, Decimal, Decimal, Decimal, Decimal))

        ''' <summary>
        ''' Sorts ascending by Item3, breaking ties by Item2; Item1, Item4 and Item5 are never read,
        ''' so tuples equal in both compare as 0.
        ''' </summary>
        Public Function Compare(ByVal x As System.Tuple(Of Integer, Decimal, Decimal, Decimal, Decimal), ByVal y As System.Tuple(Of Integer, Decimal, Decimal, Decimal, Decimal)) As Integer Implements System.Collections.Generic.IComparer(Of System.Tuple(Of Integer, Decimal, Decimal, Decimal, Decimal)).Compare
            If x.Item3 < y.Item3 Then
                ' A magnitude of 2 only marks that Item3 decided; sorting reads the sign, e.g.
                ' Item3 of 1 against 2 gives -2.
                Return -2
            ElseIf x.Item3 > y.Item3 Then
                Return 2
            Else
                If x.Item2 < y.Item2 Then
                    Return -1
                ElseIf x.Item2 > y.Item2 Then
                    Return 1
                Else
                    Return 0
                End If
            End If
        End Function
    End Class

    Private Enum DachSeite
        ''' <summary>
        ''' Numbering starts at 1, so a DachSeite variable's default value 0 matches no member.
        ''' </summary>
        Gesamtansicht = 1
        Dachhakenraster = 2
        BemasstAbsolutInnerhalb = 3
        BemasstAbsolutAusserhalb = 4
        BemasstRelativInnerhalb = 5
        BemasstRelativAusserhalb = 6
        Strangverschaltung = 7
        Verschattung = 8
        StrangverschaltungVerkabelung = 9
        AluGrid = 10
        BemassungAussenabmessungen = 11
    End Enum
End Class
End Namespace
