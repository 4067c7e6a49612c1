' Classifies a hook article by checking whether its article number starts with any prefix in a
' shared list, with one list per kind of hook, clamp or fixing. Each predicate walks its list and
' returns True at the first matching prefix, otherwise False, so an empty list always gives False.
' istHaken combines several of these checks, and istSingleFixVMontageKit is built by negating two
' others. The shared lists must hold their prefixes before any predicate is called, because
' iterating a list that is Nothing throws.
Imports Galnelio
Imports Galnelio.Sprache
Imports Galnelio.Lizenz
Imports Galnelio.Berechnung
Imports Galnelio.Auslegung
Imports Galnelio.Schienensystem
Imports Galnelio.Typ
Imports Galnelio.Gruppe
Imports Galnelio.Berechnung.Lastobjekt
Imports Galnelio.Berechnung.Datenmanager
Imports System.Collections.Generic
Imports Galnelio.CAD


Namespace Calnovia.Artikel

Partial Public Class Haken
    Inherits Galnelio.Artikel.Haken


    ''' <summary>
    ''' Prefix lists shared by every instance; a prefix matches every longer number that begins with
    ''' it, so a short entry can cover a whole range of article numbers.
    ''' </summary>
    Private Shared biberschwanz, moench_nonne, bitumen, tegalit,
                   schiefer, welldach, doppelWelldach, trapeze,
                   falze, kalzip, klemmen, stockschraube, fixPlan As ICollection(Of String)

    Private Shared flachdach As ICollection(Of String)

    ''' <summary>
    ''' Held as an array rather than a collection, so istAufliegenMoeglich walks it by index instead
    ''' of with For Each.
    ''' </summary>
    Private Shared HakenMitAufliegenMoeglich As String()
    Private Shared SingleFix As ICollection(Of String)
    ''' <summary>
    ''' Also read by istSingleFixVMontageKit, so changing its contents changes that result too.
    ''' </summary>
    Private Shared SingleFixMitSchiene As ICollection(Of String)

    ''' <summary>
    ''' With a prefix "12" in the list, article "1234" gives True and "2123" gives False; where the
    ''' prefix sits in the list has no effect on the result.
    ''' </summary>
    Public Function istBiberschwanz() As Boolean
        For Each artnr As String In biberschwanz
            If Me.ArtikelNummer.StartsWith(artnr) Then Return True
        Next
        Return False
    End Function

    Public Function istMoench_Nonne() As Boolean
        For Each artnr As String In moench_nonne
            If Me.ArtikelNummer.StartsWith(artnr) Then Return True
        Next
        Return False
    End Function

    Public Function istBitumen() As Boolean
        For Each artnr As String In bitumen
            If Me.ArtikelNummer.StartsWith(artnr) Then Return True
        Next
        Return False
    End Function

    Public Function istTegalit() As Boolean
        For Each artnr As String In tegalit
            If Me.ArtikelNummer.StartsWith(artnr) Then Return True
        Next
        Return False
    End Function

    Public Function istSchiefer() As Boolean
        For Each artnr As String In schiefer
            If Me.ArtikelNummer.StartsWith(artnr) Then Return True
        Next
        Return False
    End Function

    Public Function istWelldach() As Boolean
        For Each artnr As String In welldach
            If Me.ArtikelNummer.StartsWith(artnr) Then Return True
        Next
        Return False
    End Function

    Public Function istDoppelWelldach() As Boolean
        For Each artnr As String In doppelWelldach
            If Me.ArtikelNummer.StartsWith(artnr) Then Return True
        Next
        Return False
    End Function

    Public Function istTrapez() As Boolean
        For Each artnr As String In trapeze
            If Me.ArtikelNummer.StartsWith(artnr) Then Return True
        Next
        Return False
    End Function

    ''' <summary>
    ''' Overrides the base classification and is called by istHaken, so changing the klemmen list
    ''' also changes istHaken.
    ''' </summary>
    Public Overrides Function istKlemme() As Boolean
        For Each artnr As String In klemmen
            If Me.ArtikelNummer.StartsWith(artnr) Then Return True
        Next
        Return False
    End Function

    Public Function istFalzKlemme() As Boolean
        For Each artnr As String In falze
            If Me.ArtikelNummer.StartsWith(artnr) Then Return True
        Next
        Return False
    End Function

    Public Function istKalzipKlemme() As Boolean
        For Each artnr As String In kalzip
            If Me.ArtikelNummer.StartsWith(artnr) Then Return True
        Next
        Return False
    End Function

    Public Function istFlachdach() As Boolean
        For Each artnr As String In flachdach
            If Me.ArtikelNummer.StartsWith(artnr) Then Return True
        Next
        Return False
    End Function

    ''' <summary>
    ''' Overrides the base check and, like istKlemme, is one of the conditions istHaken relies on.
    ''' </summary>
    Public Overrides Function istStockSchraube() As Boolean
        For Each artnr As String In stockschraube
            If Me.ArtikelNummer.StartsWith(artnr) Then Return True
        Next
        Return False
    End Function

    Public Function istFixPlan() As Boolean
        For Each artnr As String In fixPlan
            If Me.ArtikelNummer.StartsWith(artnr) Then Return True
        Next
        Return False
    End Function

    ''' <summary>
    ''' True if any of the three checks holds; later checks run only when the earlier ones return
    ''' False.
    ''' </summary>
    Public Overrides Function istHaken() As Boolean
        If istDachhaken() Then Return True
        If istKlemme() Then Return True
        If istStockSchraube() Then Return True

        Return False
    End Function

    Public Function istAufliegenMoeglich() As Boolean

        ' An empty array skips the loop and gives False.
        For count As Integer = 0 To HakenMitAufliegenMoeglich.Length - 1

            Dim s As String = HakenMitAufliegenMoeglich(count)
            If Me.ArtikelNummer.StartsWith(s) Then
                Return True
            End If
        Next

        Return False

    End Function


    Public Function istSingleFix() As Boolean
        For Each artnr As String In SingleFix
            If Me.ArtikelNummer.StartsWith(artnr) Then Return True
        Next
        Return False
    End Function

    Public Function istSingleFixMitSchiene() As Boolean
        For Each artnr As String In SingleFixMitSchiene
            If Me.ArtikelNummer.StartsWith(artnr) Then Return True
        Next
        Return False
    End Function


    ''' <summary>
    ''' Matches against one prefix constant rather than a list.
    ''' </summary>
    Public Function istSingleFixH() As Boolean
        Dim result As Boolean = False
        If Me.ArtikelNummer.StartsWith(Artikelnummern.SingleFixH) Then result = True
        Return result
    End Function

    ''' <summary>
    ''' True for any article that is neither SingleFixH nor in SingleFixMitSchiene; istSingleFix is
    ''' not consulted, so an article outside every SingleFix list also yields True.
    ''' </summary>
    Public Function istSingleFixVMontageKit() As Boolean
        Dim result As Boolean = False
        If Not istSingleFixH() AndAlso Not istSingleFixMitSchiene() Then result = True
        Return result
    End Function

End Class

End Namespace
