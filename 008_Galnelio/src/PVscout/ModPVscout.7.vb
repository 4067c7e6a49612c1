' Decides whether a given inverter belongs to one of several named inverter groups by checking its
' article number against a fixed list of strings. Each function follows the same steps: it returns
' False for a missing inverter, builds a new list from GetString lookups with fixed numeric keys,
' and tests membership with Contains. The functions share no state and nothing is cached, so they
' can be called in any order and each call rebuilds its list. Each group check answers on its own,
' so an article number could satisfy more than one check if the looked-up strings overlap.
Option Strict Off
Option Explicit On

Imports System.Collections.Generic
Imports System.Linq

Imports PVscout.Tools
Imports Microsoft.VisualBasic
Namespace Global
Partial Public Module ModPVscout

    Public Function IstKACOTL3MWechselrichter(ByVal p_Wechselrichter As PVscout.Artikel.Wechselrichter) As Boolean
        ' A missing inverter counts as outside the group instead of raising an error, so callers
        ' can pass an unchecked reference and simply get False.
        If p_Wechselrichter Is Nothing Then Return False

        ' Only membership is tested, so the order of the entries does not change the result;
        ' adding another accepted article number means adding one more line here.
        Dim l_FreigabeListe As New List(Of String)
        l_FreigabeListe.Add(GetString(315478))
        l_FreigabeListe.Add(GetString(315510))
        l_FreigabeListe.Add(GetString(315542))
        l_FreigabeListe.Add(GetString(315574))
        l_FreigabeListe.Add(GetString(315606))
        l_FreigabeListe.Add(GetString(315638))
        l_FreigabeListe.Add(GetString(315670))
        l_FreigabeListe.Add(GetString(315702))
        l_FreigabeListe.Add(GetString(315734))
        l_FreigabeListe.Add(GetString(315764))
        l_FreigabeListe.Add(GetString(315794))
        l_FreigabeListe.Add(GetString(315826))
        l_FreigabeListe.Add(GetString(315856))

        ' Contains uses ordinary String equality, so a match needs the exact same text, including
        ' case and any spaces. The inverter's article number is compared.
        Return l_FreigabeListe.Contains(p_Wechselrichter.Artikelnummer)
    End Function

    ''' <summary>
    ''' Follows the same pattern as the check above but with its own set of keys, so the two groups
    ''' are told apart only by which strings their lists hold.
    ''' </summary>
    Public Function IstKACOTL3XLWechselrichter(ByVal p_Wechselrichter As PVscout.Artikel.Wechselrichter) As Boolean
        If p_Wechselrichter Is Nothing Then Return False

        Dim l_FreigabeListe As New List(Of String)
        l_FreigabeListe.Add(GetString(315886))
        l_FreigabeListe.Add(GetString(315918))
        l_FreigabeListe.Add(GetString(315950))
        l_FreigabeListe.Add(GetString(315982))
        l_FreigabeListe.Add(GetString(316014))
        l_FreigabeListe.Add(GetString(316046))
        l_FreigabeListe.Add(GetString(316078))
        l_FreigabeListe.Add(GetString(316110))
        l_FreigabeListe.Add(GetString(316142))
        l_FreigabeListe.Add(GetString(316172))
        l_FreigabeListe.Add(GetString(316202))
        l_FreigabeListe.Add(GetString(316234))
        l_FreigabeListe.Add(GetString(316264))

        ' If Artikelnummer is Nothing, Contains compares it with each entry by equality and
        ' returns True only if some entry is also Nothing; otherwise the result is False.
        Return l_FreigabeListe.Contains(p_Wechselrichter.Artikelnummer)
    End Function

    ''' <summary>
    ''' This group's list has four entries, so the result is True exactly when the article number
    ''' equals one of those four looked-up strings.
    ''' </summary>
    Public Function IstKACOXPHVWechselrichter(ByVal p_Wechselrichter As PVscout.Artikel.Wechselrichter) As Boolean
        If p_Wechselrichter Is Nothing Then Return False

        Dim l_FreigabeListe As New List(Of String)
        l_FreigabeListe.Add(GetString(316294))
        l_FreigabeListe.Add(GetString(316326))
        l_FreigabeListe.Add(GetString(316358))
        l_FreigabeListe.Add(GetString(316390))

        Return l_FreigabeListe.Contains(p_Wechselrichter.Artikelnummer)
    End Function

    ''' <summary>
    ''' Same membership test with five looked-up strings; the result does not depend on any of the
    ''' other group checks in this module.
    ''' </summary>
    Public Function IstKACOXPHVTLWechselrichter(ByVal p_Wechselrichter As PVscout.Artikel.Wechselrichter) As Boolean
        If p_Wechselrichter Is Nothing Then Return False

        Dim l_FreigabeListe As New List(Of String)
        l_FreigabeListe.Add(GetString(316422))
        l_FreigabeListe.Add(GetString(316454))
        l_FreigabeListe.Add(GetString(316486))
        l_FreigabeListe.Add(GetString(316518))
        l_FreigabeListe.Add(GetString(316550))

        Return l_FreigabeListe.Contains(p_Wechselrichter.Artikelnummer)
    End Function

    ''' <summary>
    ''' With a single entry, the list test gives the same result as comparing the article number
    ''' directly with that one looked-up string.
    ''' </summary>
    Public Function IstKACOMWSTATIONWechselrichter(ByVal p_Wechselrichter As PVscout.Artikel.Wechselrichter) As Boolean
        If p_Wechselrichter Is Nothing Then Return False

        Dim l_FreigabeListe As New List(Of String)
        l_FreigabeListe.Add(GetString(316582))

        Return l_FreigabeListe.Contains(p_Wechselrichter.Artikelnummer)
    End Function

    ''' <summary>
    ''' This check has by far the longest list, and Contains scans it entry by entry, so its cost
    ''' grows with the number of keys; because the list is rebuilt on every call, that full set of
    ''' lookups runs each time as well.
    ''' </summary>
    Public Function IstKACOPOWWechselrichter(ByVal p_Wechselrichter As PVscout.Artikel.Wechselrichter) As Boolean
        If p_Wechselrichter Is Nothing Then Return False

        Dim l_FreigabeListe As New List(Of String)
        l_FreigabeListe.Add(GetString(316614))
        l_FreigabeListe.Add(GetString(316646))
        l_FreigabeListe.Add(GetString(316678))
        l_FreigabeListe.Add(GetString(316710))
        l_FreigabeListe.Add(GetString(316742))
        l_FreigabeListe.Add(GetString(316774))
        l_FreigabeListe.Add(GetString(316806))
        l_FreigabeListe.Add(GetString(316838))
        l_FreigabeListe.Add(GetString(316870))
        l_FreigabeListe.Add(GetString(316902))
        l_FreigabeListe.Add(GetString(316934))
        l_FreigabeListe.Add(GetString(316966))
        l_FreigabeListe.Add(GetString(316998))
        l_FreigabeListe.Add(GetString(317030))
        l_FreigabeListe.Add(GetString(317062))
        l_FreigabeListe.Add(GetString(317094))
        l_FreigabeListe.Add(GetString(317126))
        l_FreigabeListe.Add(GetString(317158))
        l_FreigabeListe.Add(GetString(317190))
        l_FreigabeListe.Add(GetString(317222))
        l_FreigabeListe.Add(GetString(317254))
        l_FreigabeListe.Add(GetString(317286))
        l_FreigabeListe.Add(GetString(317318))
        l_FreigabeListe.Add(GetString(317350))
        l_FreigabeListe.Add(GetString(317382))
        l_FreigabeListe.Add(GetString(317414))
        l_FreigabeListe.Add(GetString(317446))
        l_FreigabeListe.Add(GetString(317478))
        l_FreigabeListe.Add(GetString(317510))
        l_FreigabeListe.Add(GetString(317542))
        l_FreigabeListe.Add(GetString(317574))
        l_FreigabeListe.Add(GetString(317606))
        l_FreigabeListe.Add(GetString(317638))
        l_FreigabeListe.Add(GetString(317670))
        l_FreigabeListe.Add(GetString(317702))
        l_FreigabeListe.Add(GetString(317734))
        l_FreigabeListe.Add(GetString(317766))
        l_FreigabeListe.Add(GetString(317798))
        l_FreigabeListe.Add(GetString(317830))
        l_FreigabeListe.Add(GetString(317862))
        l_FreigabeListe.Add(GetString(317894))
        l_FreigabeListe.Add(GetString(317926))
        l_FreigabeListe.Add(GetString(317958))
        l_FreigabeListe.Add(GetString(317990))
        l_FreigabeListe.Add(GetString(318022))
        l_FreigabeListe.Add(GetString(318054))
        l_FreigabeListe.Add(GetString(318086))
        l_FreigabeListe.Add(GetString(318118))
        l_FreigabeListe.Add(GetString(318150))
        l_FreigabeListe.Add(GetString(318182))
        l_FreigabeListe.Add(GetString(318212))
        l_FreigabeListe.Add(GetString(318244))
        l_FreigabeListe.Add(GetString(318276))
        l_FreigabeListe.Add(GetString(318276))
        l_FreigabeListe.Add(GetString(318308))
        l_FreigabeListe.Add(GetString(318340))

        ' A True result only says that some entry matched; which key supplied the matching text is
        ' not reported to the caller.
        Return l_FreigabeListe.Contains(p_Wechselrichter.Artikelnummer)
    End Function

    ''' <summary>
    ''' Like the other single-entry check, this one accepts exactly one article number text and
    ''' rejects every other value.
    ''' </summary>
    Public Function IstKACOKWSTATIONWechselrichter(ByVal p_Wechselrichter As PVscout.Artikel.Wechselrichter) As Boolean
        If p_Wechselrichter Is Nothing Then Return False

        Dim l_FreigabeListe As New List(Of String)
        l_FreigabeListe.Add(GetString(318372))

        ' Returns False for every article number except the single looked-up string, including
        ' values that differ from it only in letter case.
        Return l_FreigabeListe.Contains(p_Wechselrichter.Artikelnummer)
    End Function

End Module
End Namespace
