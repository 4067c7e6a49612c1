' Classifies an inverter article into a family by checking whether its Artikelnummer exactly
' matches one entry in a fixed list of strings held inside each predicate. Every function follows
' the same path: it builds a fresh list of article-number strings, returns False for a Nothing
' inverter, and otherwise returns whether the list contains the inverter's number. No state is
' shared between the functions, so they can be called in any order. An inverter may match none of
' the lists.
Imports Infragistics.Documents.Report
Imports Infragistics.Documents.Report.Document
Imports Infragistics.Documents.Report.Section
Imports Infragistics.Documents.Report.Text
Imports System.Runtime.CompilerServices
Imports PVscout.Typ
Imports PVscout.Artikel
Imports PVscout.WechselrichterType
Imports PVscout.Berechnung
Imports PVscout.Dachzeichnung
Imports PVscout.Dachzeichnung.Dach
Imports PVscout.Sprache
Imports CAD_Roof

Partial Public Module ModPVscout

#Region "Datenbank"


#Region "Wechselrichter"

    ''' <summary>
    ''' Returns True only when the Artikelnummer equals a listed string character for character;
    ''' List.Contains uses default string equality, which is ordinal and case-sensitive, so a number
    ''' that differs only in case or has surrounding spaces gives False.
    ''' </summary>
    Public Function IstDiehlAkoR3M2DXBWechselrichter(ByVal p_Wechselrichter As PVscout.Artikel.Wechselrichter) As Boolean
        ' The list is rebuilt on every call, so nothing is cached between calls; supporting
        ' another model of this family means adding one more Add line here.
        Dim Liste As New List(Of String)
        Liste.Add("DiehlAkoR3.255.125.150.350.750.000.380.150.350.275.75")
        Liste.Add("DiehlAkoR3.255.125.154.350.750.000.380.070.200.128.55")
        Liste.Add("DiehlAkoR3.255.125.154.350.750.000.380.070.250.152.55")
        Liste.Add("DiehlAkoR3.255.125.254.350.750.000.380.070.200.128.55")
        Liste.Add("DiehlAkoR3.255.125.254.350.750.000.380.070.250.152.55")
        Liste.Add("DiehlAkoR3.255.125.150.350.750.000.380.150.350.250.75")
        Liste.Add("DiehlAkoR3.255.125.150.350.750.000.380.070.200.10.55")
        Liste.Add("DiehlAkoR3.255.125.154.350.750.000.380.070.200.10.55")
        Liste.Add("DiehlAkoR3.255.125.254.350.750.000.380.070.200.10.55")
        ' This entry and the next repeat earlier strings; Contains stops at the first match, so a
        ' repeated entry changes no result.
        Liste.Add("DiehlAkoR3.255.125.150.350.750.000.380.150.350.275.75")
        Liste.Add("DiehlAkoR3.255.125.150.350.750.000.380.150.350.250.75")
        ' A Nothing inverter counts as not belonging to the family instead of raising an error, so
        ' callers can pass an unset selection directly.
        If p_Wechselrichter Is Nothing Then
            Return False
        Else
            ' If Artikelnummer is itself Nothing, Contains finds no equal entry and returns False,
            ' because no listed string is Nothing.
            Return Liste.Contains(p_Wechselrichter.Artikelnummer)
        End If
    End Function

    ''' <summary>
    ''' Uses the same exact-match test against a separate list; the functions never consult each
    ''' other, so only the differing strings keep one number from being claimed by two families.
    ''' </summary>
    Public Function IstDiehlAkoHWechselrichter(ByVal p_Wechselrichter As PVscout.Artikel.Wechselrichter) As Boolean
        Dim Liste As New List(Of String)
		Liste.Add("DiehlAkoH2.110.115.350.400.800.000.380.120.100.057.204")
		Liste.Add("DiehlAkoH2.180.115.350.400.750.000.380.120.100.057.300")
		Liste.Add("DiehlAkoH2.280.115.350.400.750.000.380.120.100.057.300")
		Liste.Add("DiehlAkoH3.255.115.350.400.750.000.100.080.187.049.358")
		Liste.Add("DiehlAkoH2.110.115.350.400.800.010.380.120.100.057.204")
		' Several strings in this list occur two or three times, which leaves the lookup result
		' unchanged.
		Liste.Add("DiehlAkoH2.110.115.350.400.800.010.380.120.100.057.204")
		Liste.Add("DiehlAkoH2.180.115.350.400.750.015.380.120.100.057.300")
		Liste.Add("DiehlAkoH2.110.115.350.400.800.000.380.120.100.057.204")
		Liste.Add("DiehlAkoH2.180.115.350.400.750.000.380.120.100.057.300")
		Liste.Add("DiehlAkoH2.280.115.350.400.750.000.380.120.100.057.300")
		Liste.Add("DiehlAkoH2.110.115.350.400.800.010.380.120.100.057.204")
		If p_Wechselrichter Is Nothing Then
			Return False
		Else
			Return Liste.Contains(p_Wechselrichter.Artikelnummer)
		End If
	End Function

	''' <summary>
	''' Uses the same pattern with the largest list; entries such as the second and eighth are
	''' identical, which is harmless to Contains.
	''' </summary>
	Public Function IstDeltaStandardWechselrichter(ByVal p_Wechselrichter As PVscout.Artikel.Wechselrichter) As Boolean
		Dim Liste As New List(Of String)
		Liste.Add("DeltaRPIM3.3.68.150.120.300.35.21.240.100.0.240")
		Liste.Add("DeltaRPIM3.3.68.150.120.300.35.21.220.100.0.220")
		Liste.Add("DeltaRPIM3.3.68.150.120.300.35.21.200.100.0.200")
		Liste.Add("DeltaRPIM3.3.68.150.120.360.35.21.240.100.0.240")
		Liste.Add("DeltaRPIM3.3.124.400.610.1100.50.50.1050.478.0.995")
		Liste.Add("DeltaRPIM3.3.124.400.610.1100.50.50.880.478.0.830")
		Liste.Add("DeltaRPIM3.3.124.400.610.1100.50.50.660.478.0.620")
		Liste.Add("DeltaRPIM3.3.68.150.120.300.35.21.220.100.0.220")
		Liste.Add("DeltaRPIM3.3.68.150.120.300.35.21.200.100.0.200")
		Liste.Add("DeltaRPIM3.3.68.150.120.360.35.21.240.100.0.240")
		Liste.Add("DeltaRPIM3.3.124.400.610.1100.50.50.1200.478.0.1140")
		Liste.Add("DeltaRPIM3.3.124.400.610.1100.50.50.1050.478.0.995")
		Liste.Add("DeltaRPIM3.3.124.400.610.1100.50.50.880.478.0.830")
		Liste.Add("DeltaRPIM3.3.124.400.610.1100.50.50.660.478.0.620")
		Liste.Add("DeltaRPIM3.3.124.400.610.1100.50.50.1200.478.0.1140")
		Liste.Add("DeltaRPIM3.3.124.400.610.1150.50.50.1200.478.0.1140")
		Liste.Add("DeltaRPIM3.3.124.400.610.1150.50.50.1050.478.0.995")
		Liste.Add("DeltaRPIM3.3.124.400.610.1150.50.50.880.478.0.830")
		Liste.Add("DeltaRPIM3.3.124.400.610.1150.50.50.660.478.0.620")
		Liste.Add("DeltaRPIM3.3.124.400.610.1150.50.50.1100.478.0.1045")
		Liste.Add("DeltaRPIM3.3.120.400.610.1150.50.50.1200.478.0.1140")
		Liste.Add("DeltaRPIM3.3.120.400.610.1150.50.50.1050.478.0.995")
		Liste.Add("DeltaRPIM3.3.120.400.610.1150.50.50.880.478.0.830")
		Liste.Add("DeltaRPIM3.3.120.400.610.1150.50.50.660.478.0.620")
		Liste.Add("DeltaRPIM3.3.120.400.610.1150.50.50.1100.478.0.1045")
		Liste.Add("DeltaRPIM3.3.120.400.610.1100.50.50.1200.478.0.1140")
		Liste.Add("DeltaRPIM3.3.120.400.610.1100.50.50.1050.478.0.995")
		Liste.Add("DeltaRPIM3.3.120.400.610.1100.50.50.880.478.0.830")
		Liste.Add("DeltaRPIM3.3.120.400.610.1100.50.50.660.478.0.620")
		Liste.Add("DeltaRPIM3.3.120.400.610.1100.50.50.1100.478.0.1045")
		' Like the other predicates, this one returns False for Nothing before reading
		' Artikelnummer.
		If p_Wechselrichter Is Nothing Then
			Return False
		Else
			Return Liste.Contains(p_Wechselrichter.Artikelnummer)
		End If
	End Function

    ''' <summary>
    ''' Entries here mix letter case, for example "TL" and "tl", and because matching is
    ''' case-sensitive each entry must be spelled exactly as it is stored in Artikelnummer.
    ''' </summary>
    Public Function IstKostalStandardWechselrichter(ByVal p_Wechselrichter As PVscout.Artikel.Wechselrichter) As Boolean
        Dim Liste As New List(Of String)
		Liste.Add("Kostal.5.5.290.190.90.1.90")
		Liste.Add("Kostal.4.6.311.193.112.1.90")
		Liste.Add("Kostal.5.5.290.230.92.1.90")
		Liste.Add("Kostal.5.5.290.306.127.1.90")
		Liste.Add("Kostal.6.2.290.306.127.1.90")
		Liste.Add("Kostal.TL.3.0.1.324.292.144.2.90")
		Liste.Add("Kostal.TL.3.0.1.324.292.144.1.90")
		Liste.Add("Kostal.TL.3.0.1.324.292.144.1.90")
		' Matching compares text, not numbers: "Kostal.3.6.311.193.011.1.90" does not match a
		' stored "Kostal.3.6.311.193.11.1.90", so leading zeros must agree.
		Liste.Add("Kostal.3.6.311.193.011.1.90")
		Liste.Add("Kostal.4.6.311.237.114.1.90")
		Liste.Add("Kostal.5.5.290.230.92.1.90")
		Liste.Add("Kostal.5.5.290.306.127.1.90")
		Liste.Add("Kostal.4.6.311.193.112.1.90")
		Liste.Add("Kostal.5.5.290.190.90.1.90")
		Liste.Add("Kostal.4.6.290.015.070.1.90")
		Liste.Add("Kostal.6.2.290.306.127.1.90")
		Liste.Add("Kostal.8.tl.3.serie.1.318.470.220.3.120")
		Liste.Add("Kostal.5.5.290.306.127.1.90")
		Liste.Add("Kostal.6.2.290.306.142.1.90")
		Liste.Add("Kostal.5.5.290.190.90.1.90")
		Liste.Add("Kostal.4.6.311.237.114.1.90")
		Liste.Add("Kostal.5.5.290.230.92.1.90")
		Liste.Add("Kostal.4.6.290.015.070.1.90")
		If p_Wechselrichter Is Nothing Then
			Return False
		Else
			Return Liste.Contains(p_Wechselrichter.Artikelnummer)
		End If
	End Function

	''' <summary>
	''' The second six entries repeat the first six one for one, so this function recognises six
	''' distinct strings.
	''' </summary>
	Public Function IstKacoTL3Wechselrichter(ByVal p_Wechselrichter As PVscout.Artikel.Wechselrichter) As Boolean
		Dim Liste As New List(Of String)
		Liste.Add("Kaco.10.0.TL3.255.725.22.7.50")
		Liste.Add("Kaco.20.kW.TL.Plus.Kommunal.417.950.41.10.195")
		Liste.Add("Kaco.17.kW.TL.Kommunal.417.950.41.10.195")
		Liste.Add("Kaco.15.kW.TL.Kommunal.452.665.41.10.195")
		' "BLU.evo" here and "BLU.EVO" in the next entry are different strings under
		' case-sensitive matching, and each matches only its own spelling.
		Liste.Add("Kaco.13.kW.BLU.evo.452.665.46.10.215")
		Liste.Add("Kaco.10.kW.BLU.EVO.3S.430.742.23.7.50")
		Liste.Add("Kaco.10.0.TL3.255.725.22.7.50")
		Liste.Add("Kaco.20.kW.TL.Plus.Kommunal.417.950.41.10.195")
		Liste.Add("Kaco.17.kW.TL.Kommunal.417.950.41.10.195")
		Liste.Add("Kaco.15.kW.TL.Kommunal.452.665.41.10.195")
		Liste.Add("Kaco.13.kW.BLU.evo.452.665.46.10.215")
		Liste.Add("Kaco.10.kW.BLU.EVO.3S.430.742.23.7.50")
		If p_Wechselrichter Is Nothing Then
			Return False
		Else
			Return Liste.Contains(p_Wechselrichter.Artikelnummer)
		End If
	End Function

	''' <summary>
	''' Unlike the other lists, these two strings carry no maker prefix, so any article whose number
	''' is exactly one of them is accepted, whatever its maker.
	''' </summary>
	Public Function IstKACOTR3Wechselrichter(ByVal p_Wechselrichter As PVscout.Artikel.Wechselrichter) As Boolean
		Dim Liste As New List(Of String)
		Liste.Add("10.0.TR3.244.310.164.250.300.9450.422.064.13900")
		Liste.Add("11.0.TR3.244.310.164.250.300.9450.422.064.13900")
		' Returns False for Nothing, the same way as the other predicates.
		If p_Wechselrichter Is Nothing Then
			Return False
		Else
			Return Liste.Contains(p_Wechselrichter.Artikelnummer)
		End If
	End Function

#End Region
#End Region

End Module
