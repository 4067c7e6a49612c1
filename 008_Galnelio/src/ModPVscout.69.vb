' Checks the electrical values of a PV wiring (Verschaltung) against its inverter's limits, and
' manages the project's roof list together with the currently selected roof. Each status function
' computes one value for an MPPT from module data and string layout, compares it with inverter
' limits, and returns a tuple of the value and an allowed flag. The limit that was hit is reported
' through the ByRef pGrenze, with Kaco, Diehl and Sputnik inverters handled by their own tolerance
' rules. The roof members share g_projekt.Daecherliste and SelektiertesDachID. Create and delete
' update the list and the selection first, then refresh the display.
Imports System.Xml.Serialization
Imports Galnelio
Imports System.Reflection
Imports Galnelio.Dachzeichnung
Imports PVscout.Dachausrichtung
Imports PVscout.Sonstiges
Imports PVscout.Dachzeichnung
Imports PVscout.BauteileHinzufuegen
Imports PVscout.AuswahlBauteil
Imports PVscout.WetterdatenSynthese
Imports Galnelio.Auslegung
Imports Galnelio.Auslegung.Interface
Imports Galnelio.Dachzeichnung.Interface
Imports Galnelio.Berechnung
Imports Calnovia.Montagesysteme.Berechnung
Imports PVscout.Artikel
Imports Galnelio.Berechnung.Interface
Imports Galnelio.CAD
Imports Galnelio.Verschattung
Imports Galnelio.Verschattung.Interface
Imports Galnelio.WetterdatenSynthese.Interface
Imports Galnelio.Interface.Artikel
Imports Galnelio.Practices

Public Partial Module ModPVscout

    ''' <summary>
    ''' ID of the selected roof, shared by setzeSelektiertesDachID, getAktuellesDach and
    ''' loescheDach; it stays 0 until one of them sets it.
    ''' </summary>
    Private SelektiertesDachID As Integer

#Region "Status von Grenzwertüberprüften Werten"

    ''' <summary>
    ''' Allowed when min &lt;= ratio &lt;= max, both bounds inclusive. Example: min 80, max 120,
    ''' ratio 125 gives (125, False) and pGrenze 120. pGrenze is written only on failure, so on
    ''' success the caller's value is left unchanged.
    ''' </summary>
    Public Function getLVStatus(ByVal p_Verschaltung As Galnelio.Auslegung.Verschaltung, ByRef pGrenze As Decimal) As Tuple(Of Decimal, Boolean)
        Dim verhaeltnis As Decimal = Nothing
        Dim zulaessig As Boolean = False

        ' Without a module on MPPT 0 the ratio stays 0 and the result is never allowed; pGrenze
        ' then becomes the minimum unless the maximum is below 0.
        If p_Verschaltung.getPVModulAnMPPT(0) IsNot Nothing Then

            verhaeltnis = p_Verschaltung.getLeistungsverhaeltnis_prozent(True, True, g_projekt.Leistungs_Faktor)

            If getMaxAuslegungsverhaeltnis_prozent() >= verhaeltnis AndAlso getMinAuslegungsverhaeltnis_prozent() <= verhaeltnis Then
                zulaessig = True
            Else
                zulaessig = False
            End If

        End If

        If zulaessig = False Then
            ' A ratio above the maximum reports the maximum; anything else, including the ratio 0
            ' left when no module is present, reports the minimum.
            If getMaxAuslegungsverhaeltnis_prozent() < verhaeltnis Then
                pGrenze = getMaxAuslegungsverhaeltnis_prozent()
            Else
                pGrenze = getMinAuslegungsverhaeltnis_prozent()
            End If
        End If

        Return New Tuple(Of Decimal, Boolean)(verhaeltnis, zulaessig)

    End Function

    ''' <summary>
    ''' Current is the module's MPP current at p_Temperatur, with the fixed 1000 argument,
    ''' multiplied by the number of strings on the MPPT, because parallel strings add their
    ''' currents. A current of 0 always counts as allowed.
    ''' </summary>
    Public Function getMppStromStatus(ByVal p_Verschaltung As Galnelio.Auslegung.Verschaltung, ByVal p_MPPIndex As Integer, ByVal p_Temperatur As Decimal, ByRef pGrenze As Decimal) As Tuple(Of Decimal, Boolean)
        Dim ampereMpp As Decimal = Nothing
        Dim zulaessig As Boolean = False

        If p_Verschaltung.getPVModulAnMPPT(p_MPPIndex) IsNot Nothing Then

            ampereMpp = p_Verschaltung.getPVModulAnMPPT(p_MPPIndex).getIMpp_A(p_Temperatur, 1000, False) * p_Verschaltung.getAnzahlStraengeAnMPPT(p_MPPIndex)

            'Spezielle Regelung für Kaco --> Toleranz von 5 % mit eingerechnet 
            If IstKacoWR(p_Verschaltung.Wechselrichter) Then
                ' Example: IdcMax 20 A gives a Kaco limit of 21 A, so 20.5 A passes here but fails
                ' in the branch below. The comparison is strict, so a current equal to the limit
                ' fails.
                zulaessig = (p_Verschaltung.Wechselrichter.getIdcMax_A(p_MPPIndex) * 1.05 > ampereMpp) Or ampereMpp = 0
            Else
                zulaessig = (p_Verschaltung.Wechselrichter.getIdcMax_A(p_MPPIndex) > ampereMpp) Or ampereMpp = 0
            End If

        End If

        ' This is also reached when no module sits on the MPPT, so pGrenze receives the limit even
        ' though the returned current is 0.
        If zulaessig = False Then
            'Spezielle Regelung für Kaco --> Toleranz von 5 % mit eingerechnet 
            If IstKacoWR(p_Verschaltung.Wechselrichter) Then
                pGrenze = p_Verschaltung.Wechselrichter.getIdcMax_A(p_MPPIndex) * 1.05
            Else
                pGrenze = p_Verschaltung.Wechselrichter.getIdcMax_A(p_MPPIndex)
            End If
        End If

        Return New Tuple(Of Decimal, Boolean)(ampereMpp, zulaessig)

    End Function

    ''' <summary>
    ''' Open-circuit voltage is the module's Uoc at p_Temperatur multiplied by the modules per
    ''' string, since modules in series add their voltages. It must stay strictly below UdcMax, or
    ''' be 0.
    ''' </summary>
    Public Function getLeerlaufMitStatus(ByVal p_Verschaltung As Galnelio.Auslegung.Verschaltung, ByVal p_MPPIndex As Integer, ByVal p_Temperatur As Decimal, ByRef pGrenze As Decimal) As Tuple(Of Decimal, Boolean)
        Dim Leerlaufspannung As Decimal = Nothing
        Dim zulaessig As Boolean = False

        If p_Verschaltung.getPVModulAnMPPT(p_MPPIndex) IsNot Nothing Then

            Leerlaufspannung = p_Verschaltung.getPVModulAnMPPT(p_MPPIndex).getUoc_V(p_Temperatur, 1000, False) * p_Verschaltung.getAnzahlModuleProStrangAnMPPT(p_MPPIndex)

            'Spezielle Regelung für Kaco --> Toleranz von 1 % mit eingerechnet 
            If IstKacoWR(p_Verschaltung.Wechselrichter) Then
                ' Example: UdcMax 1000 V allows up to just under 1010 V for Kaco.
                zulaessig = (CDec(p_Verschaltung.Wechselrichter.UdcMax_V) * 1.01 > Leerlaufspannung) Or Leerlaufspannung = 0
            Else
                zulaessig = (p_Verschaltung.Wechselrichter.UdcMax_V > Leerlaufspannung) Or Leerlaufspannung = 0
            End If

        End If

        If zulaessig = False Then
            'Spezielle Regelung für Kaco --> Toleranz von 1 % mit eingerechnet 
            If IstKacoWR(p_Verschaltung.Wechselrichter) Then
                pGrenze = CDec(p_Verschaltung.Wechselrichter.UdcMax_V) * 1.01
            Else
                pGrenze = p_Verschaltung.Wechselrichter.UdcMax_V
            End If
        End If

        Return New Tuple(Of Decimal, Boolean)(Leerlaufspannung, zulaessig)

    End Function

    ''' <summary>
    ''' Upper check against UmppMax comes first. Only if it passes is one lower bound chosen by
    ''' inverter type, and the first matching branch wins. pGrenze holds the violated bound, is set
    ''' to Decimal.MinValue when allowed, and is left untouched when no module is present.
    ''' </summary>
    Public Function getMppSpannungMitStatus_Fehler(ByVal p_Verschaltung As Galnelio.Auslegung.Verschaltung, ByVal p_MPPIndex As Integer, ByVal p_Temperatur As Decimal, ByRef pGrenze As Decimal) As Tuple(Of Decimal, Boolean)
        Dim MPPVoltageTemp As Decimal = Nothing
        Dim zulaessig As Boolean = False

        If p_Verschaltung.getPVModulAnMPPT(p_MPPIndex) IsNot Nothing Then

            MPPVoltageTemp = p_Verschaltung.getPVModulAnMPPT(p_MPPIndex).getUmpp_V(p_Temperatur, 1000, False) * p_Verschaltung.getAnzahlModuleProStrangAnMPPT(p_MPPIndex)
            zulaessig = p_Verschaltung.Wechselrichter.UmppMax_V > MPPVoltageTemp Or MPPVoltageTemp = 0

            ' For inverters whose manufacturer contains cStr_Sputnik, the UmppMax result is
            ' overridden, so only the type-specific branches below can reject.
            If p_Verschaltung.Wechselrichter.Hersteller.IndexOf(cStr_Sputnik) <> -1 Then zulaessig = True

            If Not zulaessig Then pGrenze = p_Verschaltung.Wechselrichter.UmppMax_V

            If zulaessig Then
                If IstDiehlAkoR3M2DXBWechselrichter(p_Verschaltung.Wechselrichter) Then

                    '350 wird angenommen, da die untere Spannungsgrenze nicht angegeben ist
                    '150 wird angenommen, da die untere Spannungsgrenze nicht angegeben ist
                    Dim g As Double = 350
                    ' MPP index 1 uses 150 V and every other index 350 V. Example: 300 V on index
                    ' 0 fails with pGrenze 350, while the same voltage on index 1 passes.
                    If p_MPPIndex = 1 Then
                        g = 150
                    End If

                    If zulaessig Then zulaessig = g < MPPVoltageTemp Or MPPVoltageTemp = 0

                    If Not zulaessig Then pGrenze = g

                ElseIf IstKacoWR(p_Verschaltung.Wechselrichter) Then

                    ' Kaco lower bound is 93 % of UmppMin. Example: UmppMin 200 V gives 186 V.
                    If zulaessig Then zulaessig = CDec(p_Verschaltung.Wechselrichter.UmppMin_V) * 0.93 < MPPVoltageTemp Or MPPVoltageTemp = 0

                    If Not zulaessig Then pGrenze = CDec(p_Verschaltung.Wechselrichter.UmppMin_V) * 0.93

                ElseIf IstSputnikStandardWechselrichter(p_Verschaltung.Wechselrichter) OrElse IstSputnikMTWechselrichter(p_Verschaltung.Wechselrichter) Then

                    ' Standard and MT Sputnik models use the smaller of UdcMin and UmppMin, the
                    ' looser of the two lower limits.
                    Dim g As Object = Math.Min(p_Verschaltung.Wechselrichter.UdcMin_V, p_Verschaltung.Wechselrichter.UmppMin_V)

                    If zulaessig Then zulaessig = g < MPPVoltageTemp Or MPPVoltageTemp = 0

                    If Not zulaessig Then pGrenze = Math.Min(p_Verschaltung.Wechselrichter.UdcMin_V, p_Verschaltung.Wechselrichter.UmppMin_V)

                ElseIf p_Verschaltung.Wechselrichter.Hersteller.IndexOf(cStr_Sputnik) <> -1 Then

                    ' Remaining Sputnik inverters are checked against UdcMax instead of a lower
                    ' bound. Unlike every other branch, a voltage of 0 is rejected here.
                    If zulaessig Then
                        zulaessig = p_Verschaltung.Wechselrichter.UdcMax_V > MPPVoltageTemp
                        If MPPVoltageTemp = 0 Then zulaessig = False
                    End If

                    If Not zulaessig Then pGrenze = p_Verschaltung.Wechselrichter.UdcMax_V
                Else

                    If zulaessig Then zulaessig = p_Verschaltung.Wechselrichter.UmppMin_V < MPPVoltageTemp Or MPPVoltageTemp = 0

                    If Not zulaessig Then pGrenze = p_Verschaltung.Wechselrichter.UmppMin_V

                End If
            End If
        End If

        ' Decimal.MinValue marks "no limit hit", so callers can tell a passing result from one
        ' that reports a bound.
        If zulaessig Then pGrenze = Decimal.MinValue

        Return New Tuple(Of Decimal, Boolean)(MPPVoltageTemp, zulaessig)

    End Function

    ''' <summary>
    ''' Same computation and upper check as getMppSpannungMitStatus_Fehler, with these differences:
    ''' there is no cStr_Sputnik override, the Sputnik models use the larger of UdcMin and UmppMin,
    ''' and pGrenze receives the branch's lower bound whether or not the check failed.
    ''' Decimal.MinValue replaces it when allowed.
    ''' </summary>
    Public Function getMppSpannungMitStatus(ByVal p_Verschaltung As Galnelio.Auslegung.Verschaltung, ByVal p_MPPIndex As Integer, ByVal p_Temperatur As Decimal, ByRef pGrenze As Decimal) As Tuple(Of Decimal, Boolean)
        Dim MPPVoltageTemp As Decimal = Nothing
        Dim zulaessig As Boolean = False

        If p_Verschaltung.getPVModulAnMPPT(p_MPPIndex) IsNot Nothing Then

            MPPVoltageTemp = p_Verschaltung.getPVModulAnMPPT(p_MPPIndex).getUmpp_V(p_Temperatur, 1000, False) * p_Verschaltung.getAnzahlModuleProStrangAnMPPT(p_MPPIndex)
            zulaessig = p_Verschaltung.Wechselrichter.UmppMax_V > MPPVoltageTemp Or MPPVoltageTemp = 0

            If IstDiehlAkoR3M2DXBWechselrichter(p_Verschaltung.Wechselrichter) Then

                '350 wird angenommen, da die untere Spannungsgrenze nicht angegeben ist
                '150 wird angenommen, da die untere Spannungsgrenze nicht angegeben ist
                Dim g As Double = 350
                If p_MPPIndex = 1 Then
                    g = 150
                End If

                If zulaessig Then zulaessig = g < MPPVoltageTemp Or MPPVoltageTemp = 0

                ' Written even when the UmppMax check above already failed, so on failure pGrenze
                ' reports the lower bound rather than UmppMax.
                pGrenze = g

            ElseIf IstKacoWR(p_Verschaltung.Wechselrichter) Then

                If zulaessig Then zulaessig = CDec(p_Verschaltung.Wechselrichter.UmppMin_V) * 0.93 < MPPVoltageTemp Or MPPVoltageTemp = 0
                pGrenze = CDec(p_Verschaltung.Wechselrichter.UmppMin_V) * 0.93

            ElseIf IstSputnikStandardWechselrichter(p_Verschaltung.Wechselrichter) OrElse IstSputnikMTWechselrichter(p_Verschaltung.Wechselrichter) Then

                ' Example: UdcMin 120 V and UmppMin 150 V give 150 V here, against 120 V in the
                ' _Fehler variant.
                Dim g As Object = Math.Max(p_Verschaltung.Wechselrichter.UdcMin_V, p_Verschaltung.Wechselrichter.UmppMin_V)

                If zulaessig Then zulaessig = g < MPPVoltageTemp Or MPPVoltageTemp = 0

                pGrenze = CDec(g)

            Else

                If zulaessig Then zulaessig = p_Verschaltung.Wechselrichter.UmppMin_V < MPPVoltageTemp Or MPPVoltageTemp = 0
                pGrenze = p_Verschaltung.Wechselrichter.UmppMin_V

            End If
        End If

        If zulaessig Then pGrenze = Decimal.MinValue

        Return New Tuple(Of Decimal, Boolean)(MPPVoltageTemp, zulaessig)

    End Function

#End Region

    ''' <summary>
    ''' True as soon as one module has Hochkant False; an empty list gives False.
    ''' </summary>
    Private ReadOnly Property Quermontierte_Module_Vorhanden(ByVal pv_module As List(Of Controls.PVModul)) As Boolean
        Get

            Dim vorhanden As Boolean = False

            'Teste, ob quer-Module in der Liste vorhanden sind
            For Each pv_modul As Controls.PVModul In pv_module
                If pv_modul.Hochkant = False Then
                    vorhanden = True
                    Exit For
                End If
            Next

            Return vorhanden
        End Get
    End Property

    ''' <summary>
    ''' Mirror of Quermontierte_Module_Vorhanden: True as soon as one module has Hochkant True; an
    ''' empty list gives False.
    ''' </summary>
    Private ReadOnly Property Hochkantmontierte_Module_Vorhanden(ByVal pv_module As List(Of Controls.PVModul)) As Boolean
        Get

            Dim vorhanden As Boolean = False

            'Teste, ob hochkant-Module in der Liste vorhanden sind
            For Each pv_modul As Controls.PVModul In pv_module
                If pv_modul.Hochkant = True Then
                    vorhanden = True
                    Exit For
                End If
            Next

            Return vorhanden

        End Get

    End Property

    Public Sub setzeSelektiertesDachID(ByVal p_DachId As Integer)
        SelektiertesDachID = p_DachId
    End Sub

    ''' <summary>
    ''' Looks up the stored ID with sucheDach. CType throws if the found roof is not a
    ''' DatenDachzeichnung.
    ''' </summary>
    Public Function getAktuellesDach() As DatenDachzeichnung

        Return CType(sucheDach(SelektiertesDachID), DatenDachzeichnung)

    End Function

    ''' <summary>
    ''' Does nothing if the roof is not in the project list. Otherwise the selection is recomputed
    ''' from the remaining roofs before the display is cleared and refreshed.
    ''' </summary>
    Public Sub loescheDach(ByVal p_Dach As Data.Dachzeichnung)
        If g_projekt.Daecherliste.Contains(p_Dach) Then
            g_projekt.Daecherliste.Remove(p_Dach)
            SelektiertesDachID = ermittleDachID(g_projekt.Daecherliste)
            showDach(Nothing)
            aktualisiereDachAnzeige()
        End If
    End Sub

    ''' <summary>
    ''' A null or whitespace name keeps the default name from DatenDachzeichnung. The roof is added
    ''' and numbered first, because waehleDach selects it by NummerIntern before the display
    ''' refresh.
    ''' </summary>
    Public Function neuesDachErstellen(Optional p_Dachname As String = "") As Data.Dachzeichnung
        Dim neuesDach As New DatenDachzeichnung()

        If Not String.IsNullOrWhiteSpace(p_Dachname) Then neuesDach.Name = p_Dachname
        neuesDach.NummerIntern = getneueNummer()
        g_projekt.Daecherliste.Add(neuesDach)

        showDach(Nothing)
        waehleDach(neuesDach.NummerIntern)
        aktualisiereDachAnzeige()
        Return neuesDach

    End Function

    ''' <summary>
    ''' Builds the name "&lt;source name&gt; (" + Localize("Kopie") + n + ")" and raises n until no
    ''' existing roof carries it. A source already called "A (Kopie1)" therefore yields "A (Kopie1)
    ''' (Kopie1)" rather than a higher number. Unlike neuesDachErstellen, the copy is not selected.
    ''' </summary>
    Public Function kopiereDach(ByVal p_Dach As Data.Dachzeichnung) As Data.Dachzeichnung
        Dim neuesDach As New DatenDachzeichnung(CType(p_Dach, DatenDachzeichnung))

        Dim i As Integer = 1

        Dim nameStrings(4) As String
        nameStrings(0) = neuesDach.Name
        nameStrings(1) = " ("
        nameStrings(2) = Localize("Kopie")
        nameStrings(3) = CStr(i)
        nameStrings(4) = ")"
        Dim neuerName As String = String.Concat(nameStrings)

        Dim istDerName As Boolean = True

        ' Each pass rescans all roofs, because a later roof may match a name that an earlier one
        ' caused. The loop ends only after a full pass finds no match. Example: existing copies
        ' numbered 1 and 2 make n end at 3.
        While (istDerName = True)
            istDerName = False

            For Each dach As Data.Dachzeichnung In getDaecher()
                If Not neuerName = dach.Name Then
                    Continue For
                End If
                istDerName = True
                i += 1

                nameStrings = New String(4) {}
                nameStrings(0) = neuesDach.Name
                nameStrings(1) = " ("
                nameStrings(2) = Localize("Kopie")
                nameStrings(3) = CStr(i)
                nameStrings(4) = ")"
                neuerName = String.Concat(nameStrings)
            Next
        End While

        ' Rebuilds the same string that neuerName already holds after the loop.
        nameStrings = New String(4) {}
        nameStrings(0) = neuesDach.Name
        nameStrings(1) = " ("
        nameStrings(2) = Localize("Kopie")
        nameStrings(3) = CStr(i)
        nameStrings(4) = ")"
        neuesDach.Name = String.Concat(nameStrings)

        neuesDach.NummerIntern = getneueNummer()
        g_projekt.Daecherliste.Add(neuesDach)
        aktualisiereDachAnzeige()

        Return neuesDach
    End Function

    ''' <summary>
    ''' Recomputes shading with setzeVerschattungen against the whole roof list, and only for roofs
    ''' that are in it; other roofs are ignored.
    ''' </summary>
    Public Sub aktualisiereDach(ByVal p_Dach As Data.Dachzeichnung)
        If g_projekt.Daecherliste.Contains(p_Dach) Then
            setzeVerschattungen(g_projekt.Daecherliste, p_Dach)
        End If

    End Sub
    ''' <summary>
    ''' Returns a new list without Nothing entries, so adding to it or removing from it leaves
    ''' g_projekt.Daecherliste unchanged. The roof objects themselves are shared.
    ''' </summary>
    Public Function getDaecher() As List(Of Data.Dachzeichnung)

        Dim daecherliste As New List(Of Data.Dachzeichnung)

        For Each daten As Data.Dachzeichnung In g_projekt.Daecherliste

            If daten IsNot Nothing Then
                daecherliste.Add(daten)
            End If
        Next

        Return daecherliste

    End Function


End Module
