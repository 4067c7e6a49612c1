' Three predicates classify an inverter by comparing its Bezeichnung with fixed lists of name
' constants. Each function builds its own list on every call, so there is no shared state and no
' call order. A Nothing inverter or a name with no exact match gives False. The lists overlap, so
' one inverter can pass more than one check.
Imports System.Globalization.DateTimeStyles
Imports Galnelio.Auslegung
Imports Galnelio.Statik
Imports Galnelio.Web
Imports Galnelio.[Interface]
Imports Galnelio.Dachzeichnung
Imports Galnelio.Helper
Imports PVscout.Artikel
Imports PVscout.Serialisation
Imports My.Resources

Namespace Global
    Partial Public Module ModPVscout

        ''' <summary>
        ''' Returns True only when the name equals one of the eight MT constants below.
        ''' </summary>
        Public Function IstSputnikMTWechselrichter(p_Wechselrichter As PVscout.Artikel.Wechselrichter) As Boolean

            ' The list is rebuilt on every call, so adding a name here takes effect without any
            ' other setup.
            Dim MTWRBezeichnungen As New List(Of String)

            MTWRBezeichnungen.Add(c_Sputnik_MT_1100_411)
            MTWRBezeichnungen.Add(c_Sputnik_MT_1100_480)
            MTWRBezeichnungen.Add(c_Sputnik_MT_1100_681)
            MTWRBezeichnungen.Add(c_Sputnik_MT_1100)
            MTWRBezeichnungen.Add(c_Sputnik_MT_1300)
            MTWRBezeichnungen.Add(c_Sputnik_MT_1400)
            MTWRBezeichnungen.Add(c_Sputnik_MT_1600)
            MTWRBezeichnungen.Add(c_Sputnik_MT_1800_1000)

            ' OrElse tests for Nothing first, so Bezeichnung is never read on a null inverter.
            ' Contains uses ordinal string equality, so a name that differs only in case or
            ' spacing from a constant counts as no match.
            If p_Wechselrichter Is Nothing OrElse Not MTWRBezeichnungen.Contains(p_Wechselrichter.Bezeichnung) Then Return False

            Return True

        End Function

        ''' <summary>
        ''' Gibt 'TRUE' zurück, wenn es sich um einen Standard Wechselrichter der DiehlAko handelt
        ''' (i.e. einen DiehlAko Wechselrichter, bei dem mindestens der Hauptschalter und die JBox
        ''' 'Raus' aus dem Angebot erhalten werden kann)
        ''' </summary>
        Public Function IstDiehlAkoStandardWechselrichter(p_Wechselrichter As PVscout.Artikel.Wechselrichter) As Boolean

            ' Thirteen names, grouped as single-phase models, HV models and one TL model.
            Dim DiehlAkoStandardWRBezeichnungen As New List(Of String)

            DiehlAkoStandardWRBezeichnungen.Add(c_Sputnik_Solar_1000_5_AKO_R3)
            DiehlAkoStandardWRBezeichnungen.Add(c_Sputnik_Solar_1000_5_delta_R3)
            DiehlAkoStandardWRBezeichnungen.Add(c_Sputnik_Solar_1000_5_delta)
            DiehlAkoStandardWRBezeichnungen.Add(c_Sputnik_Solar_1000_5)
            DiehlAkoStandardWRBezeichnungen.Add(c_Sputnik_Master_SPMC_2000)
            DiehlAkoStandardWRBezeichnungen.Add(c_Sputnik_Compact_2600)
            DiehlAkoStandardWRBezeichnungen.Add(c_Sputnik_Banking_1500)

            DiehlAkoStandardWRBezeichnungen.Add(c_Sputnik_Solar_2170_HV_2172)
            DiehlAkoStandardWRBezeichnungen.Add(c_Sputnik_Solar_5501_HV_2172)
            DiehlAkoStandardWRBezeichnungen.Add(c_Sputnik_Solar_8302_HV_2172)
            DiehlAkoStandardWRBezeichnungen.Add(c_Sputnik_Solar_10002_HV_2172)
            DiehlAkoStandardWRBezeichnungen.Add(c_Sputnik_Solar_15002_HV_UL1741)

            DiehlAkoStandardWRBezeichnungen.Add(c_Sputnik_Solar_6000TL)

            ' Same null guard and exact-name rule as the MT check.
            If p_Wechselrichter Is Nothing OrElse Not DiehlAkoStandardWRBezeichnungen.Contains(p_Wechselrichter.Bezeichnung) Then Return False

            Return True

        End Function

        ''' <summary>
        ''' Gibt 'TRUE' zurück, wenn es sich um einen Wechselrichter der R3-Generation der DiehlAko handelt
        ''' </summary>
        Public Function IstDiehlAkoR3Wechselrichter(p_Wechselrichter As PVscout.Artikel.Wechselrichter) As Boolean

            ' Seven of these eight names also appear in the standard list.
            ' c_Sputnik_Solar_1000_5_R3 appears only here, so that inverter passes this check but
            ' fails the standard check.
            Dim DiehlAkoR3WRBezeichnungen As New List(Of String)

            DiehlAkoR3WRBezeichnungen.Add(c_Sputnik_Solar_1000_5_AKO_R3)
            DiehlAkoR3WRBezeichnungen.Add(c_Sputnik_Solar_1000_5_delta_R3)
            DiehlAkoR3WRBezeichnungen.Add(c_Sputnik_Solar_1000_5_R3)

            DiehlAkoR3WRBezeichnungen.Add(c_Sputnik_Solar_2170_HV_2172)
            DiehlAkoR3WRBezeichnungen.Add(c_Sputnik_Solar_5501_HV_2172)
            DiehlAkoR3WRBezeichnungen.Add(c_Sputnik_Solar_8302_HV_2172)
            DiehlAkoR3WRBezeichnungen.Add(c_Sputnik_Solar_10002_HV_2172)
            DiehlAkoR3WRBezeichnungen.Add(c_Sputnik_Solar_15002_HV_UL1741) '(Wechselrichter der R3-Generation)

            ' Nothing or an unlisted name returns False, as in the other two checks.
            If p_Wechselrichter Is Nothing OrElse Not DiehlAkoR3WRBezeichnungen.Contains(p_Wechselrichter.Bezeichnung) Then Return False

            Return True

        End Function

    End Module
End Namespace
