' Decides whether two lists of the same element type hold the same entries regardless of order,
' with one overload per element type. Every overload takes the same steps: two Nothing lists are
' equal, a single Nothing list is not, lists of different length are not, and otherwise each entry
' of the first list must be paired with a still unpaired entry of the second list that the element
' type's two-argument Equals accepts. Pairing is greedy and takes the first unused match. Together
' with the count check, a full pairing is a one-to-one match, so duplicates must occur equally
' often in both lists.
Imports Galnelio.Dachzeichnung
Imports Galnelio.Dachzeichnung.Data

Namespace Global.Galnelio.Zeichnung.Helper
Public Module Compare

#Region "Kompare Funktionen"

    ''' <summary>
    ''' Compares Dachobjekt lists. The same steps repeat in every overload below; only the element
    ''' type and its Equals call change.
    ''' </summary>
    Public Function Equals(ByVal p_list1 As List(Of Dachobjekt), ByVal p_list2 As List(Of Dachobjekt)) As Boolean

        ' The operands are joined with And, which evaluates both sides, but each side is only an
        ' Is test, so no list is dereferenced before the Count check.
        If (p_list1 Is Nothing And p_list2 Is Nothing) Then
            Return True
        End If

        If (p_list1 Is Nothing And p_list2 IsNot Nothing) Then
            Return False
        End If

        If (p_list1 IsNot Nothing And p_list2 Is Nothing) Then
            Return False
        End If

        ' Both lists exist past this point. Equal counts are needed because the loop only proves
        ' that each p_list1 entry has its own partner; {A} against {A, B} would pass the loop, so
        ' the extra B is caught here.
        If (p_list1.Count <> p_list2.Count) Then
            Return False
        End If

        Dim l_flagFound As Boolean = False
        Dim l_flagFoundDone As Boolean = False
        ' Holds the positions of the p_list2 entries already paired, so one entry cannot satisfy
        ' two equal entries of p_list1. For example, {A, A} against {A, B} pairs the first A, finds
        ' nothing unused for the second and returns False. Positions are kept rather than entries,
        ' so repeated or equal entries in p_list2 are told apart.
        Dim l_arrFound As New ArrayList


        For Each l_object1 In p_list1
            ' Reset for each entry of p_list1, so a match found for an earlier entry is not taken
            ' as a match for this one.
            l_flagFound = False
            For l_index2 As Integer = 0 To p_list2.Count - 1
                Dim l_object2 = p_list2(l_index2)
                ' Positions are stored as boxed Integers and ArrayList.IndexOf compares them by
                ' value, so a stored position is found again; -1 means the position is still free.
                If (l_arrFound.IndexOf(l_index2) = -1) Then

                    ' Equality of single entries is left to Dachobjekt.Equals; this method adds
                    ' only order independence and duplicate counting.
                    If (Dachobjekt.Equals(l_object1, l_object2)) Then
                        l_flagFound = True
                        l_arrFound.Add(l_index2)
                        ' Stopping at the first free match makes this entry use up exactly one
                        ' position, leaving later equal entries for later p_list1 entries.
                        Exit For
                    End If
                End If
            Next


            ' An entry without a free partner ends the comparison at once; the remaining entries
            ' are not checked.
            If (l_flagFound = False) Then
                Return False
            End If

        Next


        ' Every p_list1 entry took a distinct position and the counts are equal, so every p_list2
        ' position was used as well. Two empty lists reach this line directly and are equal.
        Return True

    End Function

    ''' <summary>
    ''' Shadow lists, compared with Shadow.Equals. Order is ignored: {S1, S2} against {S2, S1} pairs
    ''' S1 with position 1 and S2 with position 0 and returns True.
    ''' </summary>
    Public Function Equals(ByVal p_list1 As List(Of Shadow), ByVal p_list2 As List(Of Shadow)) As Boolean

        If (p_list1 Is Nothing And p_list2 Is Nothing) Then
            Return True
        End If

        If (p_list1 Is Nothing And p_list2 IsNot Nothing) Then
            Return False
        End If

        If (p_list1 IsNot Nothing And p_list2 Is Nothing) Then
            Return False
        End If

        If (p_list1.Count <> p_list2.Count) Then
            Return False
        End If

        Dim l_flagFound As Boolean = False
        Dim l_flagFoundDone As Boolean = False
        Dim l_arrFound As New ArrayList


        For Each l_object1 In p_list1
            l_flagFound = False
            For l_index2 As Integer = 0 To p_list2.Count - 1
                Dim l_object2 = p_list2(l_index2)
                If (l_arrFound.IndexOf(l_index2) = -1) Then

                    If (Shadow.Equals(l_object1, l_object2)) Then
                        l_flagFound = True
                        l_arrFound.Add(l_index2)
                        Exit For
                    End If
                End If
            Next


            If (l_flagFound = False) Then
                Return False
            End If

        Next


        Return True

    End Function


    ''' <summary>
    ''' Item lists, compared with Item.Equals. Two empty lists pass the count check with 0 and 0,
    ''' skip the loop and return True, while an empty list against Nothing returns False at the
    ''' Nothing checks.
    ''' </summary>
    Public Function Equals(ByVal p_list1 As List(Of Item), ByVal p_list2 As List(Of Item)) As Boolean

        If (p_list1 Is Nothing And p_list2 Is Nothing) Then
            Return True
        End If

        If (p_list1 Is Nothing And p_list2 IsNot Nothing) Then
            Return False
        End If

        If (p_list1 IsNot Nothing And p_list2 Is Nothing) Then
            Return False
        End If

        If (p_list1.Count <> p_list2.Count) Then
            Return False
        End If

        Dim l_flagFound As Boolean = False
        Dim l_flagFoundDone As Boolean = False
        Dim l_arrFound As New ArrayList


        For Each l_object1 In p_list1
            l_flagFound = False
            For l_index2 As Integer = 0 To p_list2.Count - 1
                Dim l_object2 = p_list2(l_index2)
                If (l_arrFound.IndexOf(l_index2) = -1) Then

                    If (Item.Equals(l_object1, l_object2)) Then
                        l_flagFound = True
                        l_arrFound.Add(l_index2)
                        Exit For
                    End If
                End If
            Next


            If (l_flagFound = False) Then
                Return False
            End If

        Next


        Return True

    End Function

    ''' <summary>
    ''' Modulfield lists, compared with Modulfield.Equals. With {A, A, B} against {A, B, A}, the
    ''' first A takes position 0, the second A skips used position 0 and unequal position 1 and
    ''' takes position 2, and B takes position 1, giving True.
    ''' </summary>
    Public Function Equals(ByVal p_list1 As List(Of Modulfield), ByVal p_list2 As List(Of Modulfield)) As Boolean

        If (p_list1 Is Nothing And p_list2 Is Nothing) Then
            Return True
        End If

        If (p_list1 Is Nothing And p_list2 IsNot Nothing) Then
            Return False
        End If

        If (p_list1 IsNot Nothing And p_list2 Is Nothing) Then
            Return False
        End If

        If (p_list1.Count <> p_list2.Count) Then
            Return False
        End If

        Dim l_flagFound As Boolean = False
        Dim l_flagFoundDone As Boolean = False
        Dim l_arrFound As New ArrayList


        For Each l_object1 In p_list1
            l_flagFound = False
            For l_index2 As Integer = 0 To p_list2.Count - 1
                Dim l_object2 = p_list2(l_index2)
                If (l_arrFound.IndexOf(l_index2) = -1) Then

                    If (Modulfield.Equals(l_object1, l_object2)) Then
                        l_flagFound = True
                        l_arrFound.Add(l_index2)
                        Exit For
                    End If
                End If
            Next


            If (l_flagFound = False) Then
                Return False
            End If

        Next


        Return True

    End Function

    ''' <summary>
    ''' PVModul lists, compared with PVModul.Equals. Lists of lengths 3 and 2 return False at the
    ''' count check without any PVModul.Equals call.
    ''' </summary>
    Public Function Equals(ByVal p_list1 As List(Of PVModul), ByVal p_list2 As List(Of PVModul)) As Boolean

        If (p_list1 Is Nothing And p_list2 Is Nothing) Then
            Return True
        End If

        If (p_list1 Is Nothing And p_list2 IsNot Nothing) Then
            Return False
        End If

        If (p_list1 IsNot Nothing And p_list2 Is Nothing) Then
            Return False
        End If

        If (p_list1.Count <> p_list2.Count) Then
            Return False
        End If

        Dim l_flagFound As Boolean = False
        Dim l_flagFoundDone As Boolean = False
        Dim l_arrFound As New ArrayList


        For Each l_object1 In p_list1
            l_flagFound = False
            For l_index2 As Integer = 0 To p_list2.Count - 1
                Dim l_object2 = p_list2(l_index2)
                If (l_arrFound.IndexOf(l_index2) = -1) Then

                    If (PVModul.Equals(l_object1, l_object2)) Then
                        l_flagFound = True
                        l_arrFound.Add(l_index2)
                        Exit For
                    End If
                End If
            Next


            If (l_flagFound = False) Then
                Return False
            End If

        Next


        Return True

    End Function

    ''' <summary>
    ''' Dachkonstruktion lists, compared with Dachkonstruktion.Equals. {A, B} against {A, A} passes
    ''' the count check, A takes position 0, B finds no equal free position and the result is False.
    ''' </summary>
    Public Function Equals(ByVal p_list1 As List(Of Dachkonstruktion), ByVal p_list2 As List(Of Dachkonstruktion)) As Boolean

        If (p_list1 Is Nothing And p_list2 Is Nothing) Then
            Return True
        End If

        If (p_list1 Is Nothing And p_list2 IsNot Nothing) Then
            Return False
        End If

        If (p_list1 IsNot Nothing And p_list2 Is Nothing) Then
            Return False
        End If

        If (p_list1.Count <> p_list2.Count) Then
            Return False
        End If

        Dim l_flagFound As Boolean = False
        Dim l_flagFoundDone As Boolean = False
        Dim l_arrFound As New ArrayList


        For Each l_object1 In p_list1
            l_flagFound = False
            For l_index2 As Integer = 0 To p_list2.Count - 1
                Dim l_object2 = p_list2(l_index2)
                If (l_arrFound.IndexOf(l_index2) = -1) Then

                    If (Dachkonstruktion.Equals(l_object1, l_object2)) Then
                        l_flagFound = True
                        l_arrFound.Add(l_index2)
                        Exit For
                    End If
                End If
            Next


            If (l_flagFound = False) Then
                Return False
            End If

        Next


        Return True

    End Function

    ''' <summary>
    ''' RafterPoint lists, compared with RafterPoint.Equals. Entries are paired regardless of
    ''' position, so two lists holding the same points in a different order count as equal.
    ''' </summary>
    Public Function Equals(ByVal p_list1 As List(Of RafterPoint), ByVal p_list2 As List(Of RafterPoint)) As Boolean

        If (p_list1 Is Nothing And p_list2 Is Nothing) Then
            Return True
        End If

        If (p_list1 Is Nothing And p_list2 IsNot Nothing) Then
            Return False
        End If

        If (p_list1 IsNot Nothing And p_list2 Is Nothing) Then
            Return False
        End If

        If (p_list1.Count <> p_list2.Count) Then
            Return False
        End If

        Dim l_flagFound As Boolean = False
        Dim l_flagFoundDone As Boolean = False
        Dim l_arrFound As New ArrayList


        For Each l_object1 In p_list1
            l_flagFound = False
            For l_index2 As Integer = 0 To p_list2.Count - 1
                Dim l_object2 = p_list2(l_index2)
                If (l_arrFound.IndexOf(l_index2) = -1) Then

                    If (RafterPoint.Equals(l_object1, l_object2)) Then
                        l_flagFound = True
                        l_arrFound.Add(l_index2)
                        Exit For
                    End If
                End If
            Next


            If (l_flagFound = False) Then
                Return False
            End If

        Next


        Return True

    End Function

    ''' <summary>
    ''' Rail lists, compared with Rail.Equals. The k-th entry of p_list1 tests only positions still
    ''' free, so two lists of 10 Rails need at most 10 + 9 + ... + 1 = 55 Rail.Equals calls.
    ''' </summary>
    Public Function Equals(ByVal p_list1 As List(Of Rail), ByVal p_list2 As List(Of Rail)) As Boolean

        If (p_list1 Is Nothing And p_list2 Is Nothing) Then
            Return True
        End If

        If (p_list1 Is Nothing And p_list2 IsNot Nothing) Then
            Return False
        End If

        If (p_list1 IsNot Nothing And p_list2 Is Nothing) Then
            Return False
        End If

        If (p_list1.Count <> p_list2.Count) Then
            Return False
        End If

        Dim l_flagFound As Boolean = False
        Dim l_flagFoundDone As Boolean = False
        Dim l_arrFound As New ArrayList


        For Each l_object1 In p_list1
            l_flagFound = False
            For l_index2 As Integer = 0 To p_list2.Count - 1
                Dim l_object2 = p_list2(l_index2)
                If (l_arrFound.IndexOf(l_index2) = -1) Then

                    If (Rail.Equals(l_object1, l_object2)) Then
                        l_flagFound = True
                        l_arrFound.Add(l_index2)
                        Exit For
                    End If
                End If
            Next


            If (l_flagFound = False) Then
                Return False
            End If

        Next


        Return True

    End Function

    ''' <summary>
    ''' RoofPoint lists, compared with RoofPoint.Equals. Used positions are tracked in a local list
    ''' and neither input list is changed, so both keep their contents and order after the call.
    ''' </summary>
    Public Function Equals(ByVal p_list1 As List(Of RoofPoint), ByVal p_list2 As List(Of RoofPoint)) As Boolean

        If (p_list1 Is Nothing And p_list2 Is Nothing) Then
            Return True
        End If

        If (p_list1 Is Nothing And p_list2 IsNot Nothing) Then
            Return False
        End If

        If (p_list1 IsNot Nothing And p_list2 Is Nothing) Then
            Return False
        End If

        If (p_list1.Count <> p_list2.Count) Then
            Return False
        End If

        Dim l_flagFound As Boolean = False
        Dim l_flagFoundDone As Boolean = False
        Dim l_arrFound As New ArrayList


        For Each l_object1 In p_list1
            l_flagFound = False
            For l_index2 As Integer = 0 To p_list2.Count - 1
                Dim l_object2 = p_list2(l_index2)
                If (l_arrFound.IndexOf(l_index2) = -1) Then

                    If (RoofPoint.Equals(l_object1, l_object2)) Then
                        l_flagFound = True
                        l_arrFound.Add(l_index2)
                        Exit For
                    End If
                End If
            Next


            If (l_flagFound = False) Then
                Return False
            End If

        Next


        Return True

    End Function

    ''' <summary>
    ''' Buegel lists, compared with Buegel.Equals. p_list1 entries are always passed as the first
    ''' argument, so swapping the lists gives the same result only as far as Buegel.Equals answers
    ''' the same for both argument orders.
    ''' </summary>
    Public Function Equals(ByVal p_list1 As List(Of Buegel), ByVal p_list2 As List(Of Buegel)) As Boolean

        If (p_list1 Is Nothing And p_list2 Is Nothing) Then
            Return True
        End If

        If (p_list1 Is Nothing And p_list2 IsNot Nothing) Then
            Return False
        End If

        If (p_list1 IsNot Nothing And p_list2 Is Nothing) Then
            Return False
        End If

        If (p_list1.Count <> p_list2.Count) Then
            Return False
        End If

        Dim l_flagFound As Boolean = False
        Dim l_flagFoundDone As Boolean = False
        Dim l_arrFound As New ArrayList


        For Each l_object1 In p_list1
            l_flagFound = False
            For l_index2 As Integer = 0 To p_list2.Count - 1
                Dim l_object2 = p_list2(l_index2)
                If (l_arrFound.IndexOf(l_index2) = -1) Then

                    If (Buegel.Equals(l_object1, l_object2)) Then
                        l_flagFound = True
                        l_arrFound.Add(l_index2)
                        Exit For
                    End If
                End If
            Next


            If (l_flagFound = False) Then
                Return False
            End If

        Next


        Return True

    End Function


    ''' <summary>
    ''' Verblechung lists, compared with Verblechung.Equals. A single Nothing list gives False
    ''' whether it is passed first or second.
    ''' </summary>
    Public Function Equals(ByVal p_list1 As List(Of Verblechung), ByVal p_list2 As List(Of Verblechung)) As Boolean

        If (p_list1 Is Nothing And p_list2 Is Nothing) Then
            Return True
        End If

        If (p_list1 Is Nothing And p_list2 IsNot Nothing) Then
            Return False
        End If

        If (p_list1 IsNot Nothing And p_list2 Is Nothing) Then
            Return False
        End If

        If (p_list1.Count <> p_list2.Count) Then
            Return False
        End If

        Dim l_flagFound As Boolean = False
        Dim l_flagFoundDone As Boolean = False
        Dim l_arrFound As New ArrayList


        For Each l_object1 In p_list1
            l_flagFound = False
            For l_index2 As Integer = 0 To p_list2.Count - 1
                Dim l_object2 = p_list2(l_index2)
                If (l_arrFound.IndexOf(l_index2) = -1) Then

                    If (Verblechung.Equals(l_object1, l_object2)) Then
                        l_flagFound = True
                        l_arrFound.Add(l_index2)
                        Exit For
                    End If
                End If
            Next


            If (l_flagFound = False) Then
                Return False
            End If

        Next

        Return True

    End Function

#End Region

End Module

End Namespace
