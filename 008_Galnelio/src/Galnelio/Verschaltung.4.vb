' Builds the list of inverter combinations for a roof from a pool of inverters. Inverters are
' grouped by manufacturer, and each group goes to calcVerschaltungen, which returns a Hashtable of
' wirings keyed by inverter count. Each table is then turned into Kombination objects directly
' (under symmetric feed-in) and through StartHochskalierenHinzuZuKombinationListe, all feeding one
' shared KombinationListe that is deduplicated at the end. fillHashtable keeps ranked wirings in a
' position-keyed table, and isTripower matches article numbers against a fixed set.
Imports Galnelio.Interface.Strangverschaltung

Namespace Galnelio
Partial Public Class Verschaltung
    Implements System.Xml.Serialization.IXmlSerializable, IVerschaltung

    ''' <summary>
    ''' Returns a deduplicated KombinationListe, or Nothing when no combination was produced at all.
    ''' Combinations never mix manufacturers, because each manufacturer's inverters are wired
    ''' separately.
    ''' </summary>
    Public Shared Function calcKombinationen(ByVal p_anz As Integer, _
                                             ByVal p_PVModul As Galnelio.Artikel.PVModul, _
                                             ByVal p_arrWechselrichter As List(Of Global.PVscout.Artikel.Wechselrichter), _
                                             ByVal p_arrEinstrahlung As Integer(), _
                                             ByVal p_arrMittTemperaturen As Decimal(), _
                                             ByVal p_Neigung_grad As Integer, _
                                             ByVal p_Azimut_grad As Integer, _
                                             ByVal p_minAuslegung_prozent As Decimal, _
                                             ByVal p_maxAuslegung_prozent As Decimal, _
                                             ByVal p_minTemperatur_grad As Decimal, _
                                             ByVal p_maxTemperatur_grad As Decimal, _
                                             ByVal p_Netzspannung_V As Decimal, _
                                             ByVal p_DCFreischalterErforderlich As Boolean, _
                                             ByVal p_SymmetrischeEinspeisungErforderlich As Boolean, _
                                             ByVal p_DachID As Integer, _
                                             ByVal p_PhasenSchieflastGroesser4600Wbeachten As Boolean, _
                                             ByVal p_PhasenSchieflastManuellBeachten As Boolean, _
                                             ByVal p_PhasenSchieflastManuellWert As Decimal, _
                                             ByVal p_LeistungsfaktorCosPhi_absolut As Decimal, _
                                             Optional ByVal p_Einstrahlung_W_pro_qm As Decimal = 1000) As KombinationListe

        ' This list is the single accumulator; both the direct symmetric additions and the scaling
        ' step add into it, and it runs its unbalanced-load check on each addition.
        Dim retKombinationListe As New KombinationListe
        Dim arrHersteller As New List(Of String)
        Dim arrErmittelteWR As New List(Of Global.PVscout.Artikel.Wechselrichter)
        Dim arrHashTables As New List(Of System.Collections.Hashtable)
        Dim htabVerschaltungen As Hashtable
        '---------------------------------------------------------------
        'ermittle WR-Hersteller
        '---------------------------------------------------------------
        For Each wr As Global.PVscout.Artikel.Wechselrichter In p_arrWechselrichter
            ' Collects distinct manufacturers in first-seen order, so calcVerschaltungen runs once
            ' per manufacturer rather than once per inverter.
            If Not arrHersteller.Contains(wr.Hersteller) Then arrHersteller.Add(wr.Hersteller)
        Next
        '---------------------------------------------------------------
        'berechne Verschaltungen, die nur aus dem WR jeweils eines Herstellers bestehen,
        'der unter Umständen mehrfach verwendet wurde
        '---------------------------------------------------------------
        For Each strHersteller In arrHersteller
            '---------------------------------------------------------------
            'ermittle Wechselrichter für jeweils diesen Hersteller
            '---------------------------------------------------------------
            arrErmittelteWR = New List(Of Global.PVscout.Artikel.Wechselrichter)
            For Each wr As Global.PVscout.Artikel.Wechselrichter In p_arrWechselrichter
                ' Adds the result of Copy instead of the caller's inverter object.
                If wr.Hersteller = strHersteller Then arrErmittelteWR.Add(wr.Copy)
            Next
            If arrErmittelteWR Is Nothing Then Exit For
            ' Note the argument order differs from this function's own: p_Einstrahlung_W_pro_qm
            ' moves forward, and the temperature limits come before the sizing percentages.
            htabVerschaltungen = calcVerschaltungen(p_anz, p_PVModul, arrErmittelteWR, p_arrEinstrahlung, p_arrMittTemperaturen, p_Neigung_grad, p_Azimut_grad, p_Einstrahlung_W_pro_qm, _
                                                    p_minTemperatur_grad, p_maxTemperatur_grad, p_minAuslegung_prozent, p_maxAuslegung_prozent, _
                                                    p_Netzspannung_V, p_DCFreischalterErforderlich, p_SymmetrischeEinspeisungErforderlich, p_LeistungsfaktorCosPhi_absolut)

            ' Manufacturers for which no wiring table came back are skipped and contribute
            ' nothing.
            If Not htabVerschaltungen Is Nothing Then arrHashTables.Add(htabVerschaltungen)
        Next

        Dim multiplikator As Integer = 1
        ' Three-phase symmetry needs every configuration three times over, so counts are tripled
        ' for symmetric feed-in.
        If p_SymmetrischeEinspeisungErforderlich Then multiplikator = 3

        '------------------------------------------------------------------------------------------------
        'Kombinationen hochskalieren, wenn eine symmetrische Einspeisung erforderlich ist
        '------------------------------------------------------------------------------------------------
        If arrHashTables IsNot Nothing AndAlso arrHashTables.Count > 0 Then
            '------------------------------------------------------------------------------------------------
            'hole die Verschaltungen die nur aktive WR enthalten
            '------------------------------------------------------------------------------------------------
            For Each htab As Hashtable In arrHashTables

                If htab IsNot Nothing Then
                    '------------------------------------------------------------------------------------------------
                    'Kombination direkt hinzufügen, falls symmetrische Einspeisung erforderlich 
                    '(geht nur mit Verschaltung von nur aktiven WR)
                    '------------------------------------------------------------------------------------------------
                    If p_SymmetrischeEinspeisungErforderlich Then
                        Dim WR_Anzahl As Integer
                        ' Keys are read as Integer inverter counts; each value is the wiring for
                        ' that count.
                        For Each WR_Anzahl In htab.Keys
                            ' Keeps a count only when it divides p_anz evenly. For example, p_anz
                            ' 12 with key 4 gives 3, and with multiplikator 3 the wiring is added
                            ' 9 times. Key 5 gives 2.4, so Mod 1 is not 0 and the key is skipped.
                            Dim AnzahlStraenge As Decimal = CDec(p_anz) / CDec(WR_Anzahl)
                            If AnzahlStraenge Mod 1 = 0 Then
                                Dim tmpKombination As New Kombination
                                For AnzahlDerSymmetrischenStraenge As Integer = 0 To Convert.ToInt32(AnzahlStraenge * multiplikator) - 1
                                    tmpKombination.addVerschaltung(htab(WR_Anzahl))
                                Next
                                ' Hands the finished combination to the list together with the
                                ' roof ID and phase-imbalance settings, so the list can apply its
                                ' unbalanced-load rules before accepting it.
                                retKombinationListe.addKombinationAndCheckUnsymmetrie(tmpKombination, p_DachID, p_PhasenSchieflastGroesser4600Wbeachten, p_PhasenSchieflastManuellBeachten, p_PhasenSchieflastManuellWert)
                            End If
                        Next
                    End If
                    arrHersteller = New List(Of String)

                    ' Runs for every table whether or not feed-in is symmetric, so scaled
                    ' combinations are added alongside any direct ones above.
                    If Not htab Is Nothing Then StartHochskalierenHinzuZuKombinationListe(retKombinationListe, multiplikator, p_anz, htab, p_arrEinstrahlung, p_arrMittTemperaturen, p_DachID, p_PhasenSchieflastGroesser4600Wbeachten, p_PhasenSchieflastManuellBeachten, p_PhasenSchieflastManuellWert)
                End If
            Next
        End If

        If retKombinationListe IsNot Nothing AndAlso retKombinationListe.getKombinationsliste IsNot Nothing AndAlso retKombinationListe.getKombinationsliste.Count > 0 Then
            ' Duplicates are removed only when the list holds something; an empty result returns
            ' Nothing instead of an empty list.
            retKombinationListe.entpferneDoppeltekombintaionen(p_anz, p_DachID)
            Return retKombinationListe
        Else
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' Fills one slot table keyed "position-modules", where modules is InitialStrings times 3 under
    ''' symmetric feed-in, else times 1. For example, position 2 with 4 modules and symmetric
    ''' feed-in gives "2-12". p_htab is ByRef so a Nothing table is created here and handed back.
    ''' </summary>
    Private Shared Sub fillHashtable(ByVal p_SymmetrischeEinspeisungErforderlich As Boolean, _
                                     ByVal p_position As Integer, ByVal p_MaxPosition As Integer,
                                     ByRef p_htab As Hashtable, ByVal p_ver As Verschaltung)
        ' faktor only changes the module count used in the key, not the stored Verschaltung.
        Dim faktor As Integer = 1
        If p_SymmetrischeEinspeisungErforderlich Then
            faktor = 3
        End If
        If p_htab Is Nothing Then p_htab = New Hashtable
        ' When the load factor is below 1 and the module power is positive, InitialStrings is
        ' rescaled before the key is formed. For example, 10 × 0.5 / 250 × 100 gives 2.
        If p_ver.PVModul.Leistung_Wp > 0 AndAlso getAuslastungsfaktor() < 1 Then
            p_ver.InitialStrings = p_ver.InitialStrings * getAuslastungsfaktor() / p_ver.PVModul.Leistung_Wp * 100
        End If
        ' The key is built from the possibly rescaled InitialStrings, so the same wiring can land
        ' under a different key once rescaling applies.
        If Not p_htab.ContainsKey(p_position.ToString() & "-" & (p_ver.InitialStrings * faktor).ToString) Then
            p_htab.Add(p_position.ToString() & "-" & (p_ver.InitialStrings * faktor).ToString, p_ver.Copy)
        Else
            ' Ranks by the power ratio at argument 1, and a higher ratio wins the slot. The
            ' displaced entry is pushed to the next position, which keeps the positions ordered
            ' from best to worse.
            If CType(p_htab(p_position.ToString() & "-" & (p_ver.InitialStrings * faktor).ToString), Verschaltung).calcLeistungsverhaeltnis_PpvStc_durch_PdcMax_prozent(1) < p_ver.calcLeistungsverhaeltnis_PpvStc_durch_PdcMax_prozent(1) Then
                ' At p_MaxPosition nothing is pushed on, so the losing wiring is dropped.
                If p_position < p_MaxPosition Then
                    fillHashtable(p_SymmetrischeEinspeisungErforderlich, p_position + 1, p_MaxPosition, p_htab, CType(p_htab(p_position.ToString() & "-" & (p_ver.InitialStrings * faktor).ToString), Verschaltung))
                End If
                p_htab(p_position.ToString() & "-" & (p_ver.InitialStrings * faktor).ToString) = p_ver.Copy
            Else
                ' The new wiring lost the comparison, so it tries the next position instead.
                If p_position < p_MaxPosition Then
                    If p_ver.PVModul.Leistung_Wp > 0 AndAlso getAuslastungsfaktor() < 1 Then
                        p_ver.InitialStrings = p_ver.InitialStrings * getAuslastungsfaktor() / p_ver.PVModul.Leistung_Wp * 100
                    End If
                    fillHashtable(p_SymmetrischeEinspeisungErforderlich, p_position + 1, p_MaxPosition, p_htab, p_ver.Copy)
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' The parameter has no declared type, so it is Object and is compared against the string
    ''' literals. True is returned only for the listed article numbers.
    ''' </summary>
    Private Shared Function isTripower(ByVal p_Artikelnummer) As Boolean
        Select Case p_Artikelnummer
            Case "304180", "424660", "303588", "424750", "424732", "424714", "304126", "303652", "303748", "303684", "303780", "303716", "424696", "424678", "424628", "303620", "303812", "304144", "304162"
                Return True
        End Select
        Return False
    End Function

End Class

End Namespace
