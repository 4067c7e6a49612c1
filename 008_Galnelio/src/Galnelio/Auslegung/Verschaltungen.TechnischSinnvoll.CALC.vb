' Works out the technically valid ways to wire PV modules to an inverter's MPP trackers and ranks
' them. The shared calc functions list string blocks (string count × modules per string) for each
' tracker through getStringBlockMoeglichkeitenMPP. They combine those blocks across one, two or
' three trackers, apply the module-count window and
' TechnischeGrenzenScout.checkAlleTechnischenGrenzenEingehalten, and return copies of the wirings
' that pass. An instance collects such wirings through addVerschaltung, which keeps only those
' whose ratio of STC power to PdcMax lies inside its percent window. getHashTable then prunes that
' list and passes each remaining wiring to fillHashtable, which ranks them per module count under
' keys of the form "rank_count".
Option Explicit On

Imports Galnelio.Interface.Elektrik
Imports Galnelio.Typ
Imports PVScout.Artikel
Imports Galnelio.Artikel
Imports Datentypen

Imports Galnelio.Standort
Imports Galnelio.Werte
Imports Galnelio.Helper

Namespace Galnelio.Auslegung
''' <summary>
''' Instances hold the ratio window and the climate limits used to judge wirings, plus the collected
''' list; the Shared calc functions need no instance and take all their limits as arguments.
''' </summary>
Public Class VerschaltungenTechnischSinnvoll

    Public Const c_ErsterMPPTrackerMitDemLaengstenString As Boolean = True
    Protected Shared c_MaximaleKlemmenanzahlEinesWechselrichters As Integer = 10
    Protected Shared c_ErsterUndZweiterMPPTrackerGleichBeschalten As Boolean = False
    Protected Shared c_ZweiterUndDritterMPPTrackerGleichBeschalten As Boolean = False
    ''' <summary>
    ''' A shared field initialiser runs once when the type is initialised, so this is fixed from the
    ''' two flags' starting values (False And False gives False); assigning either flag later does
    ''' not update it.
    ''' </summary>
    Protected Shared c_AlleMPPTrackerGleichBeschalten As Boolean = c_ErsterUndZweiterMPPTrackerGleichBeschalten And c_ZweiterUndDritterMPPTrackerGleichBeschalten
    Protected Shared c_MinimaleAnzahlTrefferUmAuchMitModulverteilernZuVerschalten As Integer = 0

    ''' <summary>
    ''' Stays Nothing until the first addVerschaltung call gets past the null and zero-module
    ''' checks, and getHashTable returns Nothing while it is Nothing. After getHashTable runs,
    ''' entries that were pruned remain in the list as Nothing.
    ''' </summary>
    Protected m_listVerschaltungenTechnischSinnvoll As List(Of Galnelio.Verschaltung)
    ''' <summary>
    ''' Lower bound of the percent window for the STC-to-PdcMax ratio; addVerschaltung rejects only
    ''' values strictly below it, so a ratio of exactly 80 passes with the default.
    ''' </summary>
    Protected m_minAuslegung_prozent As Decimal
    ''' <summary>
    ''' Upper bound of the same window; only values strictly above it are rejected, so exactly 110
    ''' passes with the default.
    ''' </summary>
    Protected m_maxAuslegung_prozent As Decimal
    ''' <summary>
    ''' Irradiance and the two temperature extremes below reach the limit checks only through
    ''' getTechnischeGrenzen, which hands them to TechnischeGrenzenScout.
    ''' </summary>
    Protected m_Einstrahlung_W_pro_qm As Decimal
    Protected m_minTemperatur_grad As Decimal
    Protected m_maxTemperatur_grad As Decimal
    Protected m_Standort As Standort.Standort
    Protected m_Neigung_grad As Integer
    Protected m_Ausrichtung_grad As Integer


    ''' <summary>
    ''' Sets the defaults that addVerschaltung and getTechnischeGrenzen read. It is Private, so only
    ''' code inside this class can create an instance.
    ''' </summary>
    Private Sub New()
        m_minAuslegung_prozent = 80D
        m_maxAuslegung_prozent = 110D
        m_Einstrahlung_W_pro_qm = 1000D
        m_minTemperatur_grad = -10D
        m_maxTemperatur_grad = 70D
    End Sub

    ''' <summary>
    ''' Combines the module and inverter with this instance's irradiance, temperature and ratio
    ''' settings into a limits object for the ALLGEMEIN variant. Callers pass the result to the
    ''' Shared calc functions as p_TechnischeGrenzen.
    ''' </summary>
    Public Overridable Function getTechnischeGrenzen(ByVal p_PVModul As IPVModul, ByVal p_Wechselrichter As IWechselrichter, ByVal p_LeistungsfaktorCosPhi_absolut As Decimal) As TechnischeGrenzenScout
        Return New TechnischeGrenzenScout(AuslegungsVarianten.ALLGEMEIN, p_PVModul, p_Wechselrichter, m_Einstrahlung_W_pro_qm, m_minTemperatur_grad, m_maxTemperatur_grad, m_minAuslegung_prozent, m_maxAuslegung_prozent)
    End Function

    ''' <summary>
    ''' Returns True only for a wiring that has modules and whose ratio lies inside the window,
    ''' bounds included. Example with 80..110: a wiring at 105 % is stored, one at 112 % returns
    ''' False. The list receives the result of p_ver.Copy rather than p_ver itself.
    ''' </summary>
    Protected Overridable Function addVerschaltung(ByVal p_ver As Galnelio.Verschaltung) As Boolean
        If p_ver Is Nothing Then
            Return False
        End If
        If p_ver.berechneAnzahlPVModule = 0 Then
            Return False
        End If
        ' The list is created before the ratio checks. A wiring that fails only the ratio test
        ' therefore still leaves an empty list, and getHashTable then returns an empty table
        ' instead of Nothing.
        If m_listVerschaltungenTechnischSinnvoll Is Nothing Then
            m_listVerschaltungenTechnischSinnvoll = New List(Of Galnelio.Verschaltung)
        End If
        If p_ver.calcLeistungsverhaeltnis_PpvStc_durch_PdcMax_prozent < m_minAuslegung_prozent Then
            Return False
        End If
        If p_ver.calcLeistungsverhaeltnis_PpvStc_durch_PdcMax_prozent > m_maxAuslegung_prozent Then
            Return False
        End If

        m_listVerschaltungenTechnischSinnvoll.Add(CType(p_ver.Copy, Galnelio.Verschaltung))
        Return True
    End Function

    ''' <summary>
    ''' Sends each item through the Overridable single-wiring overload, so any derived filtering
    ''' applies, and counts the accepted ones. Nothing or an empty list gives 0. Example: wirings at
    ''' 75, 95 and 100 % with the 80..110 window give 2.
    ''' </summary>
    Protected Function addVerschaltung(ByVal p_lst As List(Of Galnelio.Verschaltung)) As Integer
        Dim ret As Integer = 0

        If p_lst Is Nothing OrElse p_lst.Count <= 0 Then
            Return ret
        End If

        For Each ver As Galnelio.Verschaltung In p_lst
            If addVerschaltung(ver) Then
                ret += 1
            End If
        Next

        Return ret
    End Function

    ''' <summary>
    ''' Places one wiring into a ranking in which the key "rank_count" is the slot at rank
    ''' p_position for an effective module count. A free slot takes the wiring's Copy. If the slot
    ''' is taken, the two wirings are compared and the loser moves recursively to rank p_position +
    ''' 1; a loser at p_MaxPosition is dropped. p_htab is ByRef, so a table created here for Nothing
    ''' is handed back to the caller.
    ''' </summary>
    Protected Sub fillHashtable(ByVal p_WunschAnzahlPVModule As Integer, _
                                ByVal p_SymmetrischeEinspeisungErforderlich As Boolean, _
                                ByVal p_position As Integer, _
                                ByVal p_MaxPosition As Integer, _
                                ByRef p_htab As Hashtable, _
                                ByVal p_ver As Galnelio.Verschaltung)

        Dim v As Integer
        Dim KeyString As String

        Dim verGespeichert As Galnelio.Verschaltung

        If p_htab Is Nothing Then
            p_htab = New Hashtable
        End If

        ' v multiplies the module count used in the key. Example: 20 modules on a single-phase
        ' inverter with symmetric feed-in required give v = 3 and the key "0_60", so this wiring
        ' competes with three-phase wirings of 60 modules.
        v = 1
        'Bei symmetrischer Einspeisung werden nicht dreiphasige Wechselrichter dreifach benötigt
        If p_SymmetrischeEinspeisungErforderlich And Not (p_ver.Wechselrichter.AnzahlEinspeisephasen = 3) Then
            v = 3
        End If

        ' This sets the inverter cap percentage on the wiring object itself, before any copy is
        ' stored. It does so only when the inverter has a positive PacMax and
        ' ModPVscout.getAbriegelungsfaktor returns -1, and it also happens for a stored wiring
        ' being pushed down. Example: 7000 W PV and 5000 VA give 7000 × 0.7 / 5000 × 100 = 98.
        If p_ver.Wechselrichter.PacMax_VA > 0 AndAlso ModPVscout.getAbriegelungsfaktor = -1 Then
            p_ver.Abriegelung_Wechselrichter_Prozent = p_ver.calcGesamtPVLeistung_W * 0.7 / CDbl(p_ver.Wechselrichter.PacMax_VA) * 100
        End If

        ' Wirings whose effective module counts differ get different keys and never compete; for
        ' example, rank 2 of 36 effective modules is "2_36".
        KeyString = CType(p_position.ToString & "_" & (p_ver.berechneAnzahlPVModule * v).ToString, String)

        If Not p_htab.ContainsKey(KeyString) Then
            p_htab.Add(KeyString, p_ver.Copy)
        Else
            ' If the stored value is not a Verschaltung, TryCast yields Nothing and the incoming
            ' wiring is dropped without being stored anywhere.
            verGespeichert = TryCast(p_htab.Item(KeyString), Galnelio.Verschaltung)

            If verGespeichert IsNot Nothing Then
                ' When the stored wiring has exactly the wished module count, it is pushed one
                ' position down (or dropped at p_MaxPosition) and the new wiring takes this slot.
                If p_WunschAnzahlPVModule = verGespeichert.berechneAnzahlPVModule Then
                    If p_position < p_MaxPosition Then
                        fillHashtable(p_WunschAnzahlPVModule, p_SymmetrischeEinspeisungErforderlich, p_position + 1, p_MaxPosition, p_htab, verGespeichert)
                    End If
                    ' The replacement happens after the recursion, so the displaced wiring has
                    ' already taken its place further down before this slot changes.
                    p_htab(KeyString) = p_ver.Copy
                ElseIf verGespeichert.calcLeistungsverhaeltnis_PpvStc_durch_PdcMax_prozent < p_ver.calcLeistungsverhaeltnis_PpvStc_durch_PdcMax_prozent Then
                    If p_position < p_MaxPosition Then
                        fillHashtable(p_WunschAnzahlPVModule, p_SymmetrischeEinspeisungErforderlich, p_position + 1, p_MaxPosition, p_htab, verGespeichert)
                    End If
                    p_htab(KeyString) = p_ver.Copy
                ElseIf verGespeichert.berechneAnzahlStraenge > p_ver.berechneAnzahlStraenge Then
                    If p_position < p_MaxPosition Then
                        fillHashtable(p_WunschAnzahlPVModule, p_SymmetrischeEinspeisungErforderlich, p_position + 1, p_MaxPosition, p_htab, verGespeichert)
                    End If
                    p_htab(KeyString) = p_ver.Copy
                ElseIf verGespeichert.berechneDeltaZwischenLaengstenUndKuerzestemString > p_ver.berechneDeltaZwischenLaengstenUndKuerzestemString Then
                    If p_position < p_MaxPosition Then
                        fillHashtable(p_WunschAnzahlPVModule, p_SymmetrischeEinspeisungErforderlich, p_position + 1, p_MaxPosition, p_htab, verGespeichert)
                    End If
                    p_htab(KeyString) = p_ver.Copy
                ElseIf p_position < p_MaxPosition Then
                    fillHashtable(p_WunschAnzahlPVModule, p_SymmetrischeEinspeisungErforderlich, p_position + 1, p_MaxPosition, p_htab, CType(p_ver.Copy, Galnelio.Verschaltung))
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Builds the ranking from the collected list, and changes that list while doing so. Nothing
    ''' entries are removed first. Next, wirings whose inverter passes ModPVscout's type check are
    ''' pruned by string rules and by the minimum string count per module count. Each surviving
    ''' wiring is then ranked from rank 0 by fillHashtable. The method returns Nothing only when no
    ''' list exists yet.
    ''' </summary>
    Public Overridable Function getHashTable(ByVal p_WunschAnzahlPVModule As Integer, ByVal p_SymmetrischeEinspeisungErforderlich As Boolean, ByVal p_MaxPosition As Integer) As Hashtable

        Dim ret As Hashtable
        Dim htabMinAnzahlStraenge As Hashtable

        Dim i As Integer
        Dim j As Integer
        Dim k As Integer
        Dim tnAnzahlPvModule As Integer
        Dim tnAnzahlStraenge As Integer
        Dim v As Galnelio.Verschaltung

        If m_listVerschaltungenTechnischSinnvoll Is Nothing Then
            Return Nothing
        End If

        'ret ist die Hashtable, welche alle möglichen Verschaltungen mit elementen der m_listVerschaltungenTechnischSinnvoll enthält
        ret = New Hashtable

        'leere Einträge entfernen
        For i = m_listVerschaltungenTechnischSinnvoll.Count - 1 To 0 Step -1
            ' Removing from the back means each removal leaves the indexes of the entries not yet
            ' visited unchanged.
            If m_listVerschaltungenTechnischSinnvoll(i) Is Nothing Then
                m_listVerschaltungenTechnischSinnvoll.RemoveAt(i)
            End If
        Next

        'je Anzahl PV-Module die geringste Anzahl Stränge merken
        htabMinAnzahlStraenge = New Hashtable

        ' First pass: records the smallest string count for each module count, looking only at
        ' wirings whose inverter passes the type check; wirings with other inverters are left out
        ' of both passes.
        For j = 0 To m_listVerschaltungenTechnischSinnvoll.Count - 1

            If m_listVerschaltungenTechnischSinnvoll(j) Is Nothing Then
                Continue For
            End If

            If Not ModPVscout.IstSMATripowerWechselrichter(m_listVerschaltungenTechnischSinnvoll(j).Wechselrichter) Then
                Continue For
            End If

            tnAnzahlPvModule = m_listVerschaltungenTechnischSinnvoll(j).berechneAnzahlPVModule
            tnAnzahlStraenge = m_listVerschaltungenTechnischSinnvoll(j).berechneAnzahlStraenge

            ' Compares the values that the indexed overload of berechneAnzahlStraenge returns for
            ' 0 and 1. A wiring rejected here is set to Nothing before it can enter the minimum
            ' table, so it cannot lower the minimum for its module count.
            If tnAnzahlStraenge <= 2 AndAlso m_listVerschaltungenTechnischSinnvoll(j).berechneAnzahlStraenge(0) = _
                         m_listVerschaltungenTechnischSinnvoll(j).berechneAnzahlStraenge(1) Then
                m_listVerschaltungenTechnischSinnvoll(j) = Nothing
            ElseIf tnAnzahlStraenge > 2 AndAlso m_listVerschaltungenTechnischSinnvoll(j).berechneAnzahlStraenge(1) <= 0 Then
                m_listVerschaltungenTechnischSinnvoll(j) = Nothing
            ElseIf Not htabMinAnzahlStraenge.ContainsKey(tnAnzahlPvModule) Then
                htabMinAnzahlStraenge.Add(tnAnzahlPvModule, tnAnzahlStraenge)
            ElseIf tnAnzahlStraenge < htabMinAnzahlStraenge(tnAnzahlPvModule) Then
                htabMinAnzahlStraenge(tnAnzahlPvModule) = tnAnzahlStraenge
            End If
        Next

        'Verschaltungen mit mehr Strängen als nötig verwerfen
        For k = 0 To m_listVerschaltungenTechnischSinnvoll.Count - 1

            If m_listVerschaltungenTechnischSinnvoll(k) Is Nothing Then
                Continue For
            End If

            If Not ModPVscout.IstSMATripowerWechselrichter(m_listVerschaltungenTechnischSinnvoll(k).Wechselrichter) Then
                Continue For
            End If

            If htabMinAnzahlStraenge(m_listVerschaltungenTechnischSinnvoll(k).berechneAnzahlPVModule) <> m_listVerschaltungenTechnischSinnvoll(k).berechneAnzahlStraenge Then
                m_listVerschaltungenTechnischSinnvoll(k) = Nothing
            End If
        Next

        ' Every survivor starts at rank 0 and sinks through fillHashtable. The list order
        ' therefore decides among wirings that tie on every criterion.
        For Each v In m_listVerschaltungenTechnischSinnvoll
            If v Is Nothing Then
                Continue For
            End If

            fillHashtable(p_WunschAnzahlPVModule, p_SymmetrischeEinspeisungErforderlich, 0, p_MaxPosition, ret, v)
        Next

        Return ret

    End Function

    ''' <summary>
    ''' Returns the internal list itself rather than a copy, so callers see, and can change, the
    ''' same entries, including any Nothing left by getHashTable.
    ''' </summary>
    Public Function getListVerschaltungenTechnischSinnvoll() As List(Of Galnelio.Verschaltung)
        Return m_listVerschaltungenTechnischSinnvoll
    End Function

    ''' <summary>
    ''' The parameter has no declared type, so each use goes through DirectCast, which throws when
    ''' the argument is not a Verschaltung. Among the calc functions, only those for one tracker and
    ''' for two freely combined trackers call this. The accessory is set only when the project's
    ''' feed-in rule is EINSPEISEMANAGEMENT, the EEG check accepts the article number and total PV
    ''' power, and a non-Nothing accessory comes back; otherwise any earlier value stays.
    ''' </summary>
    Private Shared Sub setzeEinspeisemgmZusatzartikel(ByVal p_Verschaltung)

        'Abriegelung_Artikel & EinspeisemgmZusatzartikel
        'Fall Sonderfall EEG:
        If ModPVscout.g_projekt.FilterWechselrichter.Einspeiseregelung = Einspeiseregelung.EINSPEISEMANAGEMENT Then

            If ACAnschlussplan.EinspeiseManagementNachEEG.Instance.IstEinspeiseManagementNachEEGMoeglich(DirectCast(p_Verschaltung, Galnelio.Verschaltung).Wechselrichter.Artikelnummer, DirectCast(p_Verschaltung, Galnelio.Verschaltung).calcGesamtPVLeistung_W) Then

                Dim z = ACAnschlussplan.EinspeiseManagementNachEEG.Instance.GetZubehoerArtikelFuerDasEinspeiseManagementNachEEG(DirectCast(p_Verschaltung, Galnelio.Verschaltung).Wechselrichter.Artikelnummer, DirectCast(p_Verschaltung, Galnelio.Verschaltung).calcGesamtPVLeistung_W)

                If Not z Is Nothing Then
                    DirectCast(p_Verschaltung, Galnelio.Verschaltung).EinspeisemgmZusatzartikel = z
                End If
            End If
        End If
    End Sub


    ' Berechnen alle Varianten mit 1 MPPTracker
    Public Shared Function calcVerschaltungenOhneZubehoerMit1MPPTracker(ByVal p_AnzPVModule As Integer, _
                                  ByVal p_PVModul As IPVModul, _
                                  ByRef p_Wechselrichter As IWechselrichter, _
                                  ByVal p_TechnischeGrenzen As TechnischeGrenzenScout, _
                                  ByVal p_LeistungsfaktorCosPhi_absolut As Decimal) As List(Of Galnelio.Verschaltung)

        ' Each tracker-0 block becomes a candidate when its module count lies inside the
        ' inverter's module window and does not exceed p_AnzPVModule. The block list leaves out
        ' the empty block, so every candidate has strings. p_Wechselrichter is ByRef but is never
        ' reassigned here.
        Dim ret As New List(Of Galnelio.Verschaltung)

        Dim Isc_A_max_temperatur_grad_sac_Double As Decimal = p_PVModul.getIsc_A(p_TechnischeGrenzen.maxTemperatur_grad, p_TechnischeGrenzen.Einstrahlung_W_pro_qm)
        Dim Impp_A_max_temperatur_grad_sac_Double As Decimal = p_PVModul.getIMpp_A(p_TechnischeGrenzen.maxTemperatur_grad, p_TechnischeGrenzen.Einstrahlung_W_pro_qm)
        Dim Uoc_VacMin_temperatur_grad_sac_Double As Decimal = p_PVModul.getUoc_V(p_TechnischeGrenzen.minTemperatur_grad, p_TechnischeGrenzen.Einstrahlung_W_pro_qm)

        Dim lstStringBloekeMpp1 As List(Of Global.Datentypen.Anschlussklemme) = Nothing
        ' The terminal count is read without a tracker index here, while the multi-tracker
        ' variants pass one. Together with getMaxAnzStringsProMPPTracker(0), it caps the number of
        ' strings per block.
        lstStringBloekeMpp1 = getStringBlockMoeglichkeitenMPP(False, _
                                                                p_TechnischeGrenzen.minAnzStrings, _
                                                                p_TechnischeGrenzen.getMaxAnzStringsProMPPTracker(0), _
                                                                p_Wechselrichter.getAnzahlAnschlussklemmen(), _
                                                                p_TechnischeGrenzen.minAnzModuleProString, _
                                                                p_TechnischeGrenzen.maxAnzModuleProString)


        ' With no blocks, the result is an empty list, never Nothing; the same holds for all calc
        ' functions.
        If lstStringBloekeMpp1.Count <= 0 Then
            Return ret
        End If

        Dim AnzahlModuleMpp1 As Long

        For Each sb1 As Global.Datentypen.Anschlussklemme In lstStringBloekeMpp1

            If sb1 Is Nothing Then
                Continue For
            End If

            AnzahlModuleMpp1 = sb1.getAnzahlModule

            ' Example: a window of 10..40 modules and p_AnzPVModule = 30; a block of 2 × 14 = 28
            ' passes, while 2 × 16 = 32 fails the third test.
            If AnzahlModuleMpp1 >= p_TechnischeGrenzen.minAnzModuleAmWechselrichter AndAlso AnzahlModuleMpp1 <= p_TechnischeGrenzen.maxAnzModuleAmWechselrichter _
                        AndAlso AnzahlModuleMpp1 <= p_AnzPVModule Then

                Dim tver As New Galnelio.Verschaltung(p_PVModul, p_Wechselrichter, p_LeistungsfaktorCosPhi_absolut, 100)

                ' Each candidate gets a new terminal list before its block is assigned, so blocks
                ' from earlier candidates are not carried over.
                tver.ArrAnschlussklemmen = New Global.Datentypen.Anschlussklemmenliste

                ' The limit check that follows receives ceiling(strings / AnzahlMppTracker) as
                ' strings per tracker; for example, 5 strings on a 2-tracker inverter give 3.
                tver.setStringBlockZuKlemmenDesMppTracker(0, sb1.AnzahlStrings, sb1.AnzahlModuleProString)

                '=========================================================
                ' Setzen von Zusatzartikel für Einspeisemanagement
                setzeEinspeisemgmZusatzartikel(tver)
                '=========================================================

                If TechnischeGrenzenScout.checkAlleTechnischenGrenzenEingehalten(p_TechnischeGrenzen, p_PVModul, tver, CInt(Math.Ceiling(CDbl(tver.berechneAnzahlStraenge) / CDbl(tver.Wechselrichter.AnzahlMppTracker)))) Then
                    ' Adds the Copy of the candidate, not the candidate itself, to the result.
                    ret.Add(CType(tver.Copy, Galnelio.Verschaltung))
                End If

            End If

        Next

        Return ret

    End Function


    ' Berechnen alle Varianten mit 2 MPPTrackern
    Public Function calcVerschaltungenOhneZubehoerMit2MPPTrackern(ByVal p_AnzPVModule As Integer, _
                                      ByVal p_PVModul As IPVModul, _
                                      ByRef p_Wechselrichter As IWechselrichter, _
                                      ByVal p_TechnischeGrenzen As TechnischeGrenzenScout, _
                                      ByVal p_LeistungsfaktorCosPhi_absolut As Decimal) As List(Of Galnelio.Verschaltung)

        ' Instance shortcut to the private core, with the per-tracker minimum check off and both
        ' reductions 0.
        Return calcVerschaltungenOhneZubehoerMit2MPPTrackern(p_AnzPVModule, p_PVModul, p_Wechselrichter, p_TechnischeGrenzen, False, 0, 0, p_LeistungsfaktorCosPhi_absolut)
    End Function

    ''' <summary>
    ''' Passes the reductions on, but with the check flag False, so the core never evaluates the
    ''' per-tracker minimum power test.
    ''' </summary>
    Public Shared Function calcVerschaltungenOhneZubehoerMit2MPPTrackern(ByVal p_AnzPVModule As Integer, _
                                      ByVal p_PVModul As IPVModul, _
                                      ByRef p_Wechselrichter As IWechselrichter, _
                                      ByVal p_TechnischeGrenzen As TechnischeGrenzenScout, _
                                      ByVal p_ReduzierungMinimaleLeistungJeMPPTracker1_prozent As Decimal, _
                                      ByVal p_ReduzierungMinimaleLeistungJeMPPTracker2_prozent As Decimal, _
                                      ByVal p_LeistungsfaktorCosPhi_absolut As Decimal) As List(Of Galnelio.Verschaltung)

        Return calcVerschaltungenOhneZubehoerMit2MPPTrackern(p_AnzPVModule, p_PVModul, p_Wechselrichter, p_TechnischeGrenzen, False, p_ReduzierungMinimaleLeistungJeMPPTracker1_prozent, p_ReduzierungMinimaleLeistungJeMPPTracker2_prozent, p_LeistungsfaktorCosPhi_absolut)
    End Function

    ''' <summary>
    ''' Tracker 0 blocks come without an empty block, and tracker 1 blocks begin with
    ''' Anschlussklemme(0, 0, 0). Layouts using tracker 0 alone are therefore produced as well. The
    ''' outer loop runs over tracker 1, so results come grouped by the tracker 1 block.
    ''' </summary>
    Private Shared Function calcVerschaltungenOhneZubehoerMit2MPPTrackern(ByVal p_AnzPVModule As Integer, _
                                      ByVal p_PVModul As IPVModul, _
                                      ByRef p_Wechselrichter As IWechselrichter, _
                                      ByVal p_TechnischeGrenzen As TechnischeGrenzenScout, _
                                      ByVal p_CheckMinLeistungsVerhaeltnisJeMppTracker As Boolean, _
                                      ByVal p_ReduzierungMinimaleLeistungJeMPPTracker1_prozent As Decimal, _
                                      ByVal p_ReduzierungMinimaleLeistungJeMPPTracker2_prozent As Decimal, _
                                      ByVal p_LeistungsfaktorCosPhi_absolut As Decimal) As List(Of Galnelio.Verschaltung)

        Dim ret As New List(Of Galnelio.Verschaltung)

        Dim Isc_A_max_temperatur_grad_sac_Double As Decimal = p_PVModul.getIsc_A(p_TechnischeGrenzen.maxTemperatur_grad, p_TechnischeGrenzen.Einstrahlung_W_pro_qm)
        Dim Impp_A_max_temperatur_grad_sac_Double As Decimal = p_PVModul.getIMpp_A(p_TechnischeGrenzen.maxTemperatur_grad, p_TechnischeGrenzen.Einstrahlung_W_pro_qm)
        Dim Uoc_VacMin_temperatur_grad_sac_Double As Decimal = p_PVModul.getUoc_V(p_TechnischeGrenzen.minTemperatur_grad, p_TechnischeGrenzen.Einstrahlung_W_pro_qm)

        ' Fraction of the tracker's PdcMax that its modules must reach when the check is on.
        ' Example: minAuslegung 80 and reduction 20 give (80 − 20) / 100 = 0.6.
        Dim Reduzierungsfaktor_MppTracker1 As Decimal = (p_TechnischeGrenzen.minAuslegung_prozent - p_ReduzierungMinimaleLeistungJeMPPTracker1_prozent) / 100D
        Dim Reduzierungsfaktor_MppTracker2 As Decimal = (p_TechnischeGrenzen.minAuslegung_prozent - p_ReduzierungMinimaleLeistungJeMPPTracker2_prozent) / 100D


        Dim lstStringBloekeMpp1 As List(Of Global.Datentypen.Anschlussklemme) = Nothing
        lstStringBloekeMpp1 = getStringBlockMoeglichkeitenMPP(False, _
                                                              p_TechnischeGrenzen.minAnzStrings, _
                                                              p_TechnischeGrenzen.getMaxAnzStringsProMPPTracker(0), _
                                                              p_Wechselrichter.getAnzahlAnschlussklemmen(0), _
                                                              p_TechnischeGrenzen.minAnzModuleProString, _
                                                              p_TechnischeGrenzen.maxAnzModuleProString)

        If lstStringBloekeMpp1.Count <= 0 Then
            Return ret
        End If


        Dim lstStringBloekeMpp2 As List(Of Global.Datentypen.Anschlussklemme) = Nothing
        lstStringBloekeMpp2 = getStringBlockMoeglichkeitenMPP(True, _
                                                              p_TechnischeGrenzen.minAnzStrings, _
                                                              p_TechnischeGrenzen.getMaxAnzStringsProMPPTracker(1), _
                                                              p_Wechselrichter.getAnzahlAnschlussklemmen(1), _
                                                              p_TechnischeGrenzen.minAnzModuleProString, _
                                                              p_TechnischeGrenzen.maxAnzModuleProString)

        If lstStringBloekeMpp2.Count <= 0 Then
            Return ret
        End If


        Dim AnzahlModuleMpp1 As Long
        Dim AnzahlModuleMpp2 As Long
        Dim tAnzahlModuleAmWechselrichter As Long

        For Each sb2 As Global.Datentypen.Anschlussklemme In lstStringBloekeMpp2

            For Each sb1 As Global.Datentypen.Anschlussklemme In lstStringBloekeMpp1

                ' Null blocks are skipped inside the inner loop, so a Nothing in either list only
                ' skips those pairs.
                If sb1 Is Nothing Then
                    Continue For
                End If

                If sb2 Is Nothing Then
                    Continue For
                End If

                AnzahlModuleMpp1 = sb1.getAnzahlModule
                AnzahlModuleMpp2 = sb2.getAnzahlModule

                'Mindestgröße

                If p_CheckMinLeistungsVerhaeltnisJeMppTracker = True Then

                    ' The test is strict, so equality passes. Example: 10 modules × 300 W = 3000 W
                    ' against 5000 W × 0.6 = 3000 W is kept. With the check on and a positive
                    ' PdcMax for tracker 1, the empty block's 0 modules always fail at the next
                    ' test.
                    If (AnzahlModuleMpp1 * p_PVModul.Pmpp_W) < (p_Wechselrichter.getPdcMax_W(0) * Reduzierungsfaktor_MppTracker1) Then
                        Continue For
                    End If


                    If (AnzahlModuleMpp2 * p_PVModul.Pmpp_W) < (p_Wechselrichter.getPdcMax_W(1) * Reduzierungsfaktor_MppTracker2) Then
                        Continue For
                    End If

                End If

                ' The window and p_AnzPVModule apply to the sum over both trackers, not to each
                ' tracker on its own.
                tAnzahlModuleAmWechselrichter = AnzahlModuleMpp1 + AnzahlModuleMpp2
                If tAnzahlModuleAmWechselrichter >= p_TechnischeGrenzen.minAnzModuleAmWechselrichter AndAlso tAnzahlModuleAmWechselrichter <= p_TechnischeGrenzen.maxAnzModuleAmWechselrichter _
                            AndAlso tAnzahlModuleAmWechselrichter <= p_AnzPVModule Then

                    Dim tver As New Galnelio.Verschaltung(p_PVModul, p_Wechselrichter, p_LeistungsfaktorCosPhi_absolut, 100)

                    ' Each candidate starts with a new terminal list, and the two trackers' blocks
                    ' are written to indexes 0 and 1.
                    tver.ArrAnschlussklemmen = New Global.Datentypen.Anschlussklemmenliste
                    tver.setStringBlockZuKlemmenDesMppTracker(0, sb1.AnzahlStrings, sb1.AnzahlModuleProString)
                    tver.setStringBlockZuKlemmenDesMppTracker(1, sb2.AnzahlStrings, sb2.AnzahlModuleProString)

                    '=========================================================
                    ' Setzen von Zusatzartikel für Einspeisemanagement
                    setzeEinspeisemgmZusatzartikel(tver)
                    '=========================================================

                    If TechnischeGrenzenScout.checkAlleTechnischenGrenzenEingehalten(p_TechnischeGrenzen, p_PVModul, tver, CInt(Math.Ceiling(CDbl(tver.berechneAnzahlStraenge) / CDbl(tver.Wechselrichter.AnzahlMppTracker)))) Then
                        ret.Add(CType(tver.Copy, Galnelio.Verschaltung))
                    End If

                End If

            Next
        Next

        Return ret

    End Function


    'Alle Möglichkeiten werden mit gleichen StringLängen berechnet
    Public Shared Function calcVerschaltungenOhneZubehoerMit2MPPTrackernGleicheStringLaengen(ByVal p_AnzPVModule As Integer, _
                                            ByVal p_PVModul As IPVModul, _
                                            ByRef p_Wechselrichter As IWechselrichter, _
                                            ByVal p_TechnischeGrenzen As TechnischeGrenzenScout, _
                                            ByVal p_RueckstromDerPVModuleBeachten As Boolean, _
                                            ByVal p_ArtRueckstromschutz As BeachtungRueckstromschutz, _
                                            ByVal p_LeistungsfaktorCosPhi_absolut As Decimal, _
                                            ByVal p_CheckMinLeistungsVerhaeltnisJeMppTracker As Boolean, _
                                            ByVal p_ReduzierungMinimaleLeistungJeMPPTracker1_prozent As Decimal, _
                                            ByVal p_ReduzierungMinimaleLeistungJeMPPTracker2_prozent As Decimal _
                                                                ) As List(Of Galnelio.Verschaltung)

        ' Puts the same tracker-0 block on both trackers, so one loop is enough and the module
        ' total is twice the block. Example: 2 strings × 12 modules give 48 modules. Here the
        ' caller's check flag is used directly, and no empty block takes part.
        Dim ret As New List(Of Galnelio.Verschaltung)

        Dim Isc_A_max_temperatur_grad_sac_Double As Decimal = p_PVModul.getIsc_A(p_TechnischeGrenzen.maxTemperatur_grad, p_TechnischeGrenzen.Einstrahlung_W_pro_qm)
        Dim Impp_A_max_temperatur_grad_sac_Double As Decimal = p_PVModul.getIMpp_A(p_TechnischeGrenzen.maxTemperatur_grad, p_TechnischeGrenzen.Einstrahlung_W_pro_qm)
        Dim Uoc_VacMin_temperatur_grad_sac_Double As Decimal = p_PVModul.getUoc_V(p_TechnischeGrenzen.minTemperatur_grad, p_TechnischeGrenzen.Einstrahlung_W_pro_qm)


        Dim Reduzierungsfaktor_MppTracker1 As Decimal = (p_TechnischeGrenzen.minAuslegung_prozent - p_ReduzierungMinimaleLeistungJeMPPTracker1_prozent) / 100D
        Dim Reduzierungsfaktor_MppTracker2 As Decimal = (p_TechnischeGrenzen.minAuslegung_prozent - p_ReduzierungMinimaleLeistungJeMPPTracker2_prozent) / 100D

        Dim lstStringBloekeMpp1 As List(Of Global.Datentypen.Anschlussklemme) = Nothing

        lstStringBloekeMpp1 = getStringBlockMoeglichkeitenMPP(False, _
                                                              p_TechnischeGrenzen.minAnzStrings, _
                                                              p_TechnischeGrenzen.getMaxAnzStringsProMPPTracker(0), _
                                                              p_Wechselrichter.getAnzahlAnschlussklemmen(0), _
                                                              p_TechnischeGrenzen.minAnzModuleProString, _
                                                              p_TechnischeGrenzen.maxAnzModuleProString)

        If lstStringBloekeMpp1.Count <= 0 Then
            Return ret
        End If

        Dim AnzahlModuleMpp1 As Long
        Dim AnzahlModuleMpp2 As Long
        Dim tAnzahlModuleAmWechselrichter As Long

        For Each sb1 As Global.Datentypen.Anschlussklemme In lstStringBloekeMpp1

            If sb1 Is Nothing Then
                Continue For
            End If

            AnzahlModuleMpp1 = sb1.getAnzahlModule
            AnzahlModuleMpp2 = sb1.getAnzahlModule

            'Mindestgröße

            If p_CheckMinLeistungsVerhaeltnisJeMppTracker = True Then

                ' Both tests use the same module count, but each compares it with its own
                ' tracker's PdcMax and reduction factor.
                If (AnzahlModuleMpp1 * p_PVModul.Pmpp_W) < (p_Wechselrichter.getPdcMax_W(0) * Reduzierungsfaktor_MppTracker1) Then
                    Continue For
                End If


                If (AnzahlModuleMpp2 * p_PVModul.Pmpp_W) < (p_Wechselrichter.getPdcMax_W(1) * Reduzierungsfaktor_MppTracker2) Then
                    Continue For
                End If

            End If

            ' Example: a block of 2 × 12 gives 24 + 24 = 48, which must lie in the window and not
            ' exceed p_AnzPVModule.
            tAnzahlModuleAmWechselrichter = AnzahlModuleMpp1 + AnzahlModuleMpp2
            If tAnzahlModuleAmWechselrichter >= p_TechnischeGrenzen.minAnzModuleAmWechselrichter AndAlso tAnzahlModuleAmWechselrichter <= p_TechnischeGrenzen.maxAnzModuleAmWechselrichter _
                    AndAlso tAnzahlModuleAmWechselrichter <= p_AnzPVModule Then

                Dim tver As New Galnelio.Verschaltung(p_PVModul, p_Wechselrichter, p_LeistungsfaktorCosPhi_absolut, 100)

                tver.ArrAnschlussklemmen = New Global.Datentypen.Anschlussklemmenliste

                tver.setStringBlockZuKlemmenDesMppTracker(0, sb1.AnzahlStrings, sb1.AnzahlModuleProString)

                tver.setStringBlockZuKlemmenDesMppTracker(1, sb1.AnzahlStrings, sb1.AnzahlModuleProString)

                If TechnischeGrenzenScout.checkAlleTechnischenGrenzenEingehalten(p_TechnischeGrenzen, p_PVModul, tver, CInt(Math.Ceiling(CDbl(tver.berechneAnzahlStraenge) / CDbl(tver.Wechselrichter.AnzahlMppTracker)))) Then
                    ret.Add(CType(tver.Copy, Galnelio.Verschaltung))
                End If

            End If

        Next

        Return ret

    End Function


    ' Berechnen alle Varianten mit 3 MPPTrackern
    Public Shared Function calcVerschaltungenOhneZubehoerMit3MPPTrackern(ByVal p_AnzPVModule As Integer, _
                                   ByVal p_PVModul As IPVModul, _
                                   ByRef p_Wechselrichter As IWechselrichter, _
                                   ByVal p_TechnischeGrenzen As TechnischeGrenzenScout, _
                                   ByVal p_LeistungsfaktorCosPhi_absolut As Decimal) As List(Of Galnelio.Verschaltung)

        ' Shortcut with the per-tracker minimum check off and all three reductions 0.
        Return calcVerschaltungenOhneZubehoerMit3MPPTrackern(p_AnzPVModule, p_PVModul, p_Wechselrichter, p_TechnischeGrenzen, False, 0, 0, 0, p_LeistungsfaktorCosPhi_absolut)
    End Function

    Public Shared Function calcVerschaltungenOhneZubehoerMit3MPPTrackern(ByVal p_AnzPVModule As Integer, _
                                      ByVal p_PVModul As IPVModul, _
                                      ByRef p_Wechselrichter As IWechselrichter, _
                                      ByVal p_TechnischeGrenzen As TechnischeGrenzenScout, _
                                      ByVal p_ReduzierungMinimaleLeistungJeMPPTracker1_prozent As Decimal, _
                                      ByVal p_ReduzierungMinimaleLeistungJeMPPTracker2_prozent As Decimal, _
                                      ByVal p_ReduzierungMinimaleLeistungJeMPPTracker3_prozent As Decimal, _
                                      ByVal p_LeistungsfaktorCosPhi_absolut As Decimal) As List(Of Galnelio.Verschaltung)

        ' Passes the reductions on with the check flag False, so the core skips the per-tracker
        ' minimum test.
        Return calcVerschaltungenOhneZubehoerMit3MPPTrackern(p_AnzPVModule, p_PVModul, p_Wechselrichter, p_TechnischeGrenzen, False, p_ReduzierungMinimaleLeistungJeMPPTracker1_prozent, p_ReduzierungMinimaleLeistungJeMPPTracker2_prozent, p_ReduzierungMinimaleLeistungJeMPPTracker3_prozent, p_LeistungsfaktorCosPhi_absolut)
    End Function

    ''' <summary>
    ''' Tries every triple, with tracker 2 outermost and tracker 0 innermost; the lists for trackers
    ''' 1 and 2 start with the empty block. The work grows as the product of the list sizes; for
    ''' example, 30 × 31 × 31 = 28,830 candidates before filtering.
    ''' </summary>
    Private Shared Function calcVerschaltungenOhneZubehoerMit3MPPTrackern(ByVal p_AnzPVModule As Integer, _
                                       ByVal p_PVModul As IPVModul, _
                                       ByRef p_Wechselrichter As IWechselrichter, _
                                       ByVal p_TechnischeGrenzen As TechnischeGrenzenScout, _
                                       ByVal p_CheckMinLeistungsVerhaeltnisJeMppTracker As Boolean, _
                                       ByVal p_ReduzierungMinimaleLeistungJeMPPTracker1_prozent As Decimal, _
                                       ByVal p_ReduzierungMinimaleLeistungJeMPPTracker2_prozent As Decimal, _
                                       ByVal p_ReduzierungMinimaleLeistungJeMPPTracker3_prozent As Decimal, _
                                       ByVal p_LeistungsfaktorCosPhi_absolut As Decimal) As List(Of Galnelio.Verschaltung)

        Dim ret As New List(Of Galnelio.Verschaltung)

        Dim Isc_A_max_temperatur_grad_sac_Double As Decimal = p_PVModul.getIsc_A(p_TechnischeGrenzen.maxTemperatur_grad, p_TechnischeGrenzen.Einstrahlung_W_pro_qm)
        Dim Impp_A_max_temperatur_grad_sac_Double As Decimal = p_PVModul.getIMpp_A(p_TechnischeGrenzen.maxTemperatur_grad, p_TechnischeGrenzen.Einstrahlung_W_pro_qm)
        Dim Uoc_VacMin_temperatur_grad_sac_Double As Decimal = p_PVModul.getUoc_V(p_TechnischeGrenzen.minTemperatur_grad, p_TechnischeGrenzen.Einstrahlung_W_pro_qm)


        ' The same fraction as in the two-tracker core, computed once for each of the three
        ' trackers.
        Dim Reduzierungsfaktor_MppTracker1 As Decimal = (p_TechnischeGrenzen.minAuslegung_prozent - p_ReduzierungMinimaleLeistungJeMPPTracker1_prozent) / 100D
        Dim Reduzierungsfaktor_MppTracker2 As Decimal = (p_TechnischeGrenzen.minAuslegung_prozent - p_ReduzierungMinimaleLeistungJeMPPTracker2_prozent) / 100D
        Dim Reduzierungsfaktor_MppTracker3 As Decimal = (p_TechnischeGrenzen.minAuslegung_prozent - p_ReduzierungMinimaleLeistungJeMPPTracker3_prozent) / 100D

        Dim lstStringBloekeMpp1 As List(Of Global.Datentypen.Anschlussklemme) = Nothing

        lstStringBloekeMpp1 = getStringBlockMoeglichkeitenMPP(False, _
                                                              p_TechnischeGrenzen.minAnzStrings, _
                                                              p_TechnischeGrenzen.getMaxAnzStringsProMPPTracker(0), _
                                                              p_Wechselrichter.getAnzahlAnschlussklemmen(0), _
                                                              p_TechnischeGrenzen.minAnzModuleProString, _
                                                              p_TechnischeGrenzen.maxAnzModuleProString)

        If lstStringBloekeMpp1.Count <= 0 Then
            Return ret
        End If

        Dim lstStringBloekeMpp2 As List(Of Global.Datentypen.Anschlussklemme) = Nothing

        lstStringBloekeMpp2 = getStringBlockMoeglichkeitenMPP(True, _
                                                              p_TechnischeGrenzen.minAnzStrings, _
                                                              p_TechnischeGrenzen.getMaxAnzStringsProMPPTracker(1), _
                                                              p_Wechselrichter.getAnzahlAnschlussklemmen(1), _
                                                              p_TechnischeGrenzen.minAnzModuleProString, _
                                                              p_TechnischeGrenzen.maxAnzModuleProString)

        If lstStringBloekeMpp2.Count <= 0 Then
            Return ret
        End If

        Dim lstStringBloekeMpp3 As List(Of Global.Datentypen.Anschlussklemme) = Nothing

        lstStringBloekeMpp3 = getStringBlockMoeglichkeitenMPP(True, _
                                                              p_TechnischeGrenzen.minAnzStrings, _
                                                              p_TechnischeGrenzen.getMaxAnzStringsProMPPTracker(2), _
                                                              p_Wechselrichter.getAnzahlAnschlussklemmen(2), _
                                                              p_TechnischeGrenzen.minAnzModuleProString, _
                                                              p_TechnischeGrenzen.maxAnzModuleProString)

        If lstStringBloekeMpp2.Count <= 0 Then
            Return ret
        End If

        Dim AnzahlModuleMpp1 As Long
        Dim AnzahlModuleMpp2 As Long
        Dim AnzahlModuleMpp3 As Long
        Dim tAnzahlModuleAmWechselrichter As Long

        ' The result is ordered by the tracker 2 block, then the tracker 1 block, then the tracker
        ' 0 block.
        For Each sb3 As Global.Datentypen.Anschlussklemme In lstStringBloekeMpp3

            For Each sb2 As Global.Datentypen.Anschlussklemme In lstStringBloekeMpp2

                For Each sb1 As Global.Datentypen.Anschlussklemme In lstStringBloekeMpp1

                    If sb1 Is Nothing Then
                        Continue For
                    End If

                    If sb2 Is Nothing Then
                        Continue For
                    End If

                    If sb3 Is Nothing Then
                        Continue For
                    End If

                    AnzahlModuleMpp1 = sb1.getAnzahlModule
                    AnzahlModuleMpp2 = sb2.getAnzahlModule
                    AnzahlModuleMpp3 = sb3.getAnzahlModule


                    'Mindestgröße

                    If p_CheckMinLeistungsVerhaeltnisJeMppTracker = True Then

                        If (AnzahlModuleMpp1 * p_PVModul.Pmpp_W) < (p_Wechselrichter.getPdcMax_W(0) * Reduzierungsfaktor_MppTracker1) Then
                            Continue For
                        End If


                        If (AnzahlModuleMpp2 * p_PVModul.Pmpp_W) < (p_Wechselrichter.getPdcMax_W(1) * Reduzierungsfaktor_MppTracker2) Then
                            Continue For
                        End If

                        If (AnzahlModuleMpp3 * p_PVModul.Pmpp_W) < (p_Wechselrichter.getPdcMax_W(2) * Reduzierungsfaktor_MppTracker3) Then
                            Continue For
                        End If

                    End If

                    ' Example: blocks of 2 × 12, 1 × 12 and the empty block give 24 + 12 + 0 = 36
                    ' modules for the window test.
                    tAnzahlModuleAmWechselrichter = AnzahlModuleMpp1 + AnzahlModuleMpp2 + AnzahlModuleMpp3

                    If tAnzahlModuleAmWechselrichter >= p_TechnischeGrenzen.minAnzModuleAmWechselrichter AndAlso tAnzahlModuleAmWechselrichter <= p_TechnischeGrenzen.maxAnzModuleAmWechselrichter _
                                AndAlso tAnzahlModuleAmWechselrichter <= p_AnzPVModule Then

                        Dim tver As New Galnelio.Verschaltung(p_PVModul, p_Wechselrichter, p_LeistungsfaktorCosPhi_absolut, 100)

                        tver.ArrAnschlussklemmen = New Global.Datentypen.Anschlussklemmenliste

                        tver.setStringBlockZuKlemmenDesMppTracker(0, sb1.AnzahlStrings, sb1.AnzahlModuleProString)
                        tver.setStringBlockZuKlemmenDesMppTracker(1, sb2.AnzahlStrings, sb2.AnzahlModuleProString)
                        ' All three trackers are written to the fresh terminal list before the
                        ' limit check sees the wiring.
                        tver.setStringBlockZuKlemmenDesMppTracker(2, sb3.AnzahlStrings, sb3.AnzahlModuleProString)

                        If TechnischeGrenzenScout.checkAlleTechnischenGrenzenEingehalten(p_TechnischeGrenzen, p_PVModul, tver, CInt(Math.Ceiling(CDbl(tver.berechneAnzahlStraenge) / CDbl(tver.Wechselrichter.AnzahlMppTracker)))) Then
                            ret.Add(CType(tver.Copy, Galnelio.Verschaltung))
                        End If

                    End If
                Next
            Next
        Next


        Return ret

    End Function

    'Alle Möglichkeiten werden mit gleichen StringLängen berechnet
    Public Shared Function calcVerschaltungenOhneZubehoerMit3MPPTrackernGleicheStringLaengen(ByVal p_AnzPVModule As Integer, _
                                   ByVal p_PVModul As IPVModul, _
                                   ByRef p_Wechselrichter As IWechselrichter, _
                                   ByVal p_TechnischeGrenzen As TechnischeGrenzenScout, _
                                   ByVal p_CheckMinLeistungsVerhaeltnisJeMppTracker As Boolean, _
                                   ByVal p_ReduzierungMinimaleLeistungJeMPPTracker1_prozent As Decimal, _
                                   ByVal p_ReduzierungMinimaleLeistungJeMPPTracker2_prozent As Decimal, _
                                   ByVal p_ReduzierungMinimaleLeistungJeMPPTracker3_prozent As Decimal, _
                                   ByVal p_LeistungsfaktorCosPhi_absolut As Decimal) As List(Of Galnelio.Verschaltung)


        ' Puts one tracker-0 block on all three trackers, so the total is three times the block;
        ' for example, 2 × 10 gives 60 modules. Only the tracker-0 list is built, and the empty
        ' block is not in it.
        Dim ret As New List(Of Galnelio.Verschaltung)

        Dim Isc_A_max_temperatur_grad_sac_Double As Decimal = p_PVModul.getIsc_A(p_TechnischeGrenzen.maxTemperatur_grad, p_TechnischeGrenzen.Einstrahlung_W_pro_qm)
        Dim Impp_A_max_temperatur_grad_sac_Double As Decimal = p_PVModul.getIMpp_A(p_TechnischeGrenzen.maxTemperatur_grad, p_TechnischeGrenzen.Einstrahlung_W_pro_qm)
        Dim Uoc_VacMin_temperatur_grad_sac_Double As Decimal = p_PVModul.getUoc_V(p_TechnischeGrenzen.minTemperatur_grad, p_TechnischeGrenzen.Einstrahlung_W_pro_qm)

        Dim Reduzierungsfaktor_MppTracker1 As Decimal = (p_TechnischeGrenzen.minAuslegung_prozent - p_ReduzierungMinimaleLeistungJeMPPTracker1_prozent) / 100D
        Dim Reduzierungsfaktor_MppTracker2 As Decimal = (p_TechnischeGrenzen.minAuslegung_prozent - p_ReduzierungMinimaleLeistungJeMPPTracker2_prozent) / 100D
        Dim Reduzierungsfaktor_MppTracker3 As Decimal = (p_TechnischeGrenzen.minAuslegung_prozent - p_ReduzierungMinimaleLeistungJeMPPTracker3_prozent) / 100D

        Dim lstStringBloekeMpp1 As List(Of Global.Datentypen.Anschlussklemme) = Nothing

        lstStringBloekeMpp1 = getStringBlockMoeglichkeitenMPP(False, _
                                                              p_TechnischeGrenzen.minAnzStrings, _
                                                              p_TechnischeGrenzen.getMaxAnzStringsProMPPTracker(0), _
                                                              p_Wechselrichter.getAnzahlAnschlussklemmen(0), _
                                                              p_TechnischeGrenzen.minAnzModuleProString, _
                                                              p_TechnischeGrenzen.maxAnzModuleProString)

        If lstStringBloekeMpp1.Count <= 0 Then
            Return ret
        End If

        Dim AnzahlModuleMpp1 As Long
        Dim AnzahlModuleMpp2 As Long
        Dim AnzahlModuleMpp3 As Long
        Dim tAnzahlModuleAmWechselrichter As Long

        For Each sb3 As Global.Datentypen.Anschlussklemme In lstStringBloekeMpp1

            If sb3 Is Nothing Then
                Continue For
            End If

            AnzahlModuleMpp1 = sb3.getAnzahlModule
            AnzahlModuleMpp2 = sb3.getAnzahlModule
            AnzahlModuleMpp3 = sb3.getAnzahlModule

            'Mindestgröße

            If p_CheckMinLeistungsVerhaeltnisJeMppTracker = True Then

                ' All three tests use the same count, each against its own tracker's PdcMax and
                ' factor, so the tracker with the largest required power decides.
                If (AnzahlModuleMpp1 * p_PVModul.Pmpp_W) < (p_Wechselrichter.getPdcMax_W(0) * Reduzierungsfaktor_MppTracker1) Then
                    Continue For
                End If

                If (AnzahlModuleMpp2 * p_PVModul.Pmpp_W) < (p_Wechselrichter.getPdcMax_W(1) * Reduzierungsfaktor_MppTracker2) Then
                    Continue For
                End If

                If (AnzahlModuleMpp3 * p_PVModul.Pmpp_W) < (p_Wechselrichter.getPdcMax_W(2) * Reduzierungsfaktor_MppTracker3) Then
                    Continue For
                End If

            End If

            tAnzahlModuleAmWechselrichter = AnzahlModuleMpp1 + AnzahlModuleMpp2 + AnzahlModuleMpp3

            If tAnzahlModuleAmWechselrichter >= p_TechnischeGrenzen.minAnzModuleAmWechselrichter AndAlso tAnzahlModuleAmWechselrichter <= p_TechnischeGrenzen.maxAnzModuleAmWechselrichter _
                        AndAlso tAnzahlModuleAmWechselrichter <= p_AnzPVModule Then

                Dim tver As New Galnelio.Verschaltung(p_PVModul, p_Wechselrichter, p_LeistungsfaktorCosPhi_absolut, 100)

                tver.ArrAnschlussklemmen = New Global.Datentypen.Anschlussklemmenliste

                tver.setStringBlockZuKlemmenDesMppTracker(0, sb3.AnzahlStrings, sb3.AnzahlModuleProString)
                tver.setStringBlockZuKlemmenDesMppTracker(1, sb3.AnzahlStrings, sb3.AnzahlModuleProString)
                tver.setStringBlockZuKlemmenDesMppTracker(2, sb3.AnzahlStrings, sb3.AnzahlModuleProString)

                If TechnischeGrenzenScout.checkAlleTechnischenGrenzenEingehalten(p_TechnischeGrenzen, p_PVModul, tver, CInt(Math.Ceiling(CDbl(tver.berechneAnzahlStraenge) / CDbl(tver.Wechselrichter.AnzahlMppTracker)))) Then
                    ret.Add(CType(tver.Copy, Galnelio.Verschaltung))
                End If

            End If
        Next


        Return ret

    End Function

    ''' <summary>
    ''' Lists blocks with the string count outermost and modules per string innermost; the
    ''' constructor receives modules per string first, then the string count. Example: strings
    ''' 1..Min(3, 2) = 2 and modules 10..12 give (10,1), (11,1), (12,1), (10,2), (11,2), (12,2). The
    ''' empty block, if requested, comes first.
    ''' </summary>
    Private Shared Function getStringBlockMoeglichkeitenMPP(ByVal p_LeererStringBlockHinzufuegen As Boolean, _
                                                      ByVal p_minAnzStrings As Integer, ByVal p_maxAnzStrings As Integer, _
                                                      ByVal p_AnzKlemmenAmMPP As Integer, _
                                                      ByVal p_minAnzModuleProString As Integer, _
                                                      ByVal p_maxAnzModuleProString As Integer) As List(Of Global.Datentypen.Anschlussklemme)
        Dim ret As New List(Of Global.Datentypen.Anschlussklemme)

        ' optional wird ein Leer Stringblock Objekt hinzugefügt
        If p_LeererStringBlockHinzufuegen = True Then
            ret.Add(New Global.Datentypen.Anschlussklemme(0, 0, 0))
        End If

        ' When the lower bound exceeds the upper, the loop runs zero times, so the list is empty
        ' or holds only the empty block, and the calc functions then return an empty result.
        For i As Integer = p_minAnzStrings To Math.Min(p_maxAnzStrings, p_AnzKlemmenAmMPP)
            For j As Integer = p_minAnzModuleProString To p_maxAnzModuleProString
                ret.Add(New Global.Datentypen.Anschlussklemme(j, i, 0))
            Next
        Next

        Return ret
    End Function
    ''' <summary>
    ''' The same enumeration without the terminal count, so string counts run all the way to
    ''' p_maxAnzStrings.
    ''' </summary>
    Private Shared Function getStringBlockMoeglichkeitenMPP(ByVal p_LeererStringBlockHinzufuegen As Boolean, _
                                                           ByVal p_minAnzStrings As Integer, ByVal p_maxAnzStrings As Integer, _
                                                           ByVal p_minAnzModuleProString As Integer, _
                                                           ByVal p_maxAnzModuleProString As Integer) As List(Of Global.Datentypen.Anschlussklemme)
        Dim ret As New List(Of Global.Datentypen.Anschlussklemme)

        ' optional wird ein Leer Stringblock Objekt hinzugefügt
        If p_LeererStringBlockHinzufuegen = True Then
            ret.Add(New Global.Datentypen.Anschlussklemme(0, 0, 0))
        End If

        For i As Integer = p_minAnzStrings To p_maxAnzStrings
            For j As Integer = p_minAnzModuleProString To p_maxAnzModuleProString
                ret.Add(New Global.Datentypen.Anschlussklemme(j, i, 0))
            Next
        Next

        Return ret
    End Function


    'Beschreiben den prozentualen Wert der Reduzierung der Minimale Leistung pro MppTracker
    Public Shared Function getReduzierungMinimaleLeistungJeMPPTracker_prozent(ByVal p_PVModul As IPVModul, ByVal p_EntsprichtAnzahlPVModule As Integer, ByVal p_PdcMaxMppTracker_W As Decimal, ByVal p_MininmalesAuslegungsverhaeltnis_prozent As Decimal) As Decimal
        ' A missing module or a zero in either divisor gives 0 instead of a division by zero.
        If p_PVModul Is Nothing OrElse (p_MininmalesAuslegungsverhaeltnis_prozent = 0 Or p_PdcMaxMppTracker_W = 0) Then
            Return Decimal.Zero
        End If

        Dim ret As Decimal = 100D / (p_PdcMaxMppTracker_W * p_MininmalesAuslegungsverhaeltnis_prozent)
        ret = ret * (p_PVModul.Pmpp_W * CDec(p_EntsprichtAnzahlPVModule))


        Return ret * 100
    End Function

End Class
End Namespace
