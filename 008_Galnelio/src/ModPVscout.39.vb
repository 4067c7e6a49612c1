' Classifies an inverter article by testing whether its Bezeichnung exactly matches an entry in a
' fixed list of designations, with one list per function. Each function returns False for a
' Nothing inverter instead of dereferencing it, and otherwise returns the list's Contains result.
' The functions share no state, so they can be called in any order.
Imports System.Math
Imports Rechteck = Galnelio.Geometrie.Rechteck
Imports Punkt = Galnelio.Geometrie.Punkt
Imports Strecke = Galnelio.Geometrie.Strecke
Imports GeomObject = Galnelio.Geometrie.GeomObject
Imports System.Xml.Serialization
Imports System.Reflection
Imports System.Linq.Expressions

Partial Module ModPVscout

#Region "Sonstiges"

#End Region

    ''' <summary>
    ''' A match needs the whole Bezeichnung to equal an entry character for character, because
    ''' List(Of String).Contains uses default ordinal, case-sensitive string equality; a lowercase
    ''' variant or one with a trailing space returns False.
    ''' </summary>
    Public Function IstSMATripowerWechselrichter(p_Wechselrichter As PVscout.Artikel.Wechselrichter) As Boolean
        If p_Wechselrichter Is Nothing Then
            Return False
        End If

        ' The list is rebuilt on every call, so nothing is cached between calls, and an added
        ' designation counts from the next call on.
        Dim SMATripower As New List(Of String)
        SMATripower.Add("SMA_4000TL")
        SMATripower.Add("SMA_5000TL")
        SMATripower.Add("SMA_6000TL")
        SMATripower.Add("SMA_7000TL")
        SMATripower.Add("SMA_8000TL")
        SMATripower.Add("SMA_10000TL")
        SMATripower.Add("SMA_11000TL")
        SMATripower.Add("SMA_12000TL")
        SMATripower.Add("SMA_STP5000TL-SP-30")
        SMATripower.Add("SMA_STP6000TL-SP-30")
        SMATripower.Add("SMA_STP4000TL-TR-10")
        SMATripower.Add("SMA_STP5000TL-TR-10")
        SMATripower.Add("SMA_STP6000TL-TR-10")
        SMATripower.Add("SMA_STP10000TL-10")
        SMATripower.Add("SMA_STP10000TL-30")
        SMATripower.Add("SMA_STP11000TL-US-10")
        SMATripower.Add("SMA_WB_2")
        SMATripower.Add("SMA_WB_3")
        SMATripower.Add("SMA_WB_12")

        ' A Nothing Bezeichnung yields False, since no entry is Nothing.
        Return SMATripower.Contains(p_Wechselrichter.Bezeichnung)
    End Function

    Public Function IstSputnikStandardWechselrichter(p_Wechselrichter As PVscout.Artikel.Wechselrichter) As Boolean
        If p_Wechselrichter Is Nothing Then
            Return False
        End If

        ' Same exact-match rule as the function above. The two checks are independent, so an
        ' inverter can pass either, both or neither.
        Dim SputnikStandardWechselrichter As New List(Of String)
        SputnikStandardWechselrichter.Add("ABB_TRIO-27-6-TL-OUTD-S2-400")
        SputnikStandardWechselrichter.Add("ABB_PVI-12-0-OUTD")
        SputnikStandardWechselrichter.Add("ABB_PVI-3-0-OUTD-S-US")
        SputnikStandardWechselrichter.Add("ABB_PVI-3-0-OUTD-S-US-A")
        SputnikStandardWechselrichter.Add("ABB_PVI-4-2-OUTD-S-US")
        SputnikStandardWechselrichter.Add("ABB_PVI-4-2-OUTD-S-US-A")
        SputnikStandardWechselrichter.Add("ABB_PVI-7-6-OUTD-S-US")
        SputnikStandardWechselrichter.Add("ABB_PVI-7-6-OUTD-S-US-A")
        SputnikStandardWechselrichter.Add("ABB_PVI-8-0-OUTD-S-US-A")
        SputnikStandardWechselrichter.Add("ABB_PVI-10-0-OUTD-S-US-A")
        SputnikStandardWechselrichter.Add("Shenzen_CSPV-6000")
        SputnikStandardWechselrichter.Add("Fronius_Symo-1035")

        Return SputnikStandardWechselrichter.Contains(p_Wechselrichter.Bezeichnung)
    End Function

End Module
