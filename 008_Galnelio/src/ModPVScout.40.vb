' Decides whether an inverter article belongs to a fixed set of device names by comparing the
' article's text form with a list that is rebuilt on each call, so no state is kept between calls.
Partial Public Module ModPVscout

#Region "Getrackte Datenbank"

    ''' <summary>
    ''' Returns True only when the article's ToString text exactly equals one of the listed entries;
    ''' the match is case-sensitive.
    ''' </summary>
    Public Function IstPowerOneStandardWechselrichter(ByVal p_Wechselrichter As PVscout.Artikel.Wechselrichter) As Boolean

        ' A missing article counts as not listed, so ToString is never called on Nothing.
        If p_Wechselrichter Is Nothing Then
            Return False
        End If

        Dim Names As New List(Of String)()

#Region "Standard"

        ' Entries must match character for character, so "FRONIUS" and "Fronius" spellings count
        ' as different names.
        Names.Add("Delta, Vario Tap M3-600")
        Names.Add("Delta, H3-6.0S")
        Names.Add("Ingeteam, IN! box PLUS 3.0 TL OUTD")
        Names.Add("Siemens, SHR39 - 2.0 Plus")
        Names.Add("Sputnik, PhotoBox 2200SX")
        Names.Add("Sputnik, PhotoMaster 5000TL-3")
        Names.Add("Varta, Solarwandler XP 1300")
        Names.Add("Varta, Solarwandler XP 1900 UK")
        Names.Add("ELECTRIC DRIVE, SI 7800")
        Names.Add("SMA, Solar Tripower Aurora PVI-10.0-TL-OUTD-I")
        Names.Add("SMA, Solar Tripower Aurora PVI-10.0-TL-OUTD-I-UK")
        Names.Add("SMA, Sunny Island 2000")
        Names.Add("SMA, Sunny Mini Central 1800")
        Names.Add("SMA, Sunny Mini Central 2000")
        Names.Add("SMA, Sunny Mini Central 2500UX")
        Names.Add("SMA, Sunny Mini Central 6000 US")
        Names.Add("SMA, Sunny Mini Central 6000B")
        Names.Add("SMA, Sunny Mini Central 8000 US")
        Names.Add("SMA, Sunny Mini Central 8000B")
        Names.Add("SMA, Sunny Tripower 12000TL-EE")
        Names.Add("SMA, Sunny Tripower 5000TL-30")
        Names.Add("SMA, Sunny WebBox")
        Names.Add("SolarMax, 2000C")
        Names.Add("KACO, TL1020")
        Names.Add("KACO, TL3-NT")
        Names.Add("KACO, TL4-NT")
        Names.Add("FRONIUS, IG 2000")
        Names.Add("Fronius, IG 1500")
        Names.Add("Fronius, IG 1500 HV")
        Names.Add("Fronius, IG PLUS 27 V-I")
        Names.Add("Fronius, IG PLUS 35 V")
        Names.Add("Fronius, IG PLUS 50 V")
        Names.Add("Fronius, IG PLUS 70 V")
        Names.Add("Fronius, IG PLUS 100 V/TL")
        Names.Add("Fronius, IG PLUS 120 V/TL")
        Names.Add("Fronius, IG PLUS 275")
        Names.Add("Fronius, IG PLUS 350")
        Names.Add("Suntrever, Hybrid TX")
        Names.Add("Suntrever, PST")
        Names.Add("G.Tec, GSC250LRW-OD")
        Names.Add("HSES, ND0001")
        Names.Add("WAGO, Master Controller PFC 200")

#End Region

        ' For example, "Fronius, IG 1500" returns True, but "Fronius, IG 1500 " with a trailing
        ' space returns False.
        Return Names.Contains(CStr(p_Wechselrichter.ToString()))
    End Function

#End Region

End Module
