' Fills in default cable runs for one Verschaltung of the project's default combination, and
' supplies the presence checks that decide which devices take part. The entry routine reads the
' Verschaltung at the given index and leaves it alone when it already has cable runs. Otherwise it
' walks the fixed chain WR, DCF, MV1, MV2, YST and PV (the modules), skipping each device the
' checks report as absent. Every hop between two consecutive present devices goes to
' sucheUndSetzeDefaultKabelStrecke with the same default length plus a count and list taken from
' the hop's target. All three check functions share one rule: an object counts only when it is not
' Nothing, its Wert is set and its Nummer is positive.
Imports Galnelio.Auslegung
Imports Galnelio.DachZeichnung
Imports Galnelio.Lastberechnung
Imports Galnelio.Typ
Imports Galnelio.Wirtschaftlichkeit

Namespace Global
Partial Public Module ModPVscout

#Region "Globale Variablen"
#End Region

#Region "Edit Auslegung"

    ''' <summary>
    ''' Chooses one of twelve device chains from the presence of MV1, MV2, DCF and YST, then
    ''' requests each hop in order from the WR end to the modules. MV2 is only tested once MV1 is
    ''' present, so an MV2 without an MV1 never gets a run. The index must address an existing entry
    ''' of getVerschaltungen(False).
    ''' </summary>
    Private Sub frmMain_userVerkabelung_setzteDefaultVerkabelung(ByVal sender As System.Object, ByVal p_VerschaltungsIndex As Integer)
        Dim kabelListe As Galnelio.Artikel.Kabel() = Nothing
        Dim strecke As PVscout.Artikel.KabelStrecke = Nothing
        ' Passed unchanged as the length argument of every hop requested below; no branch computes
        ' a different length.
        Dim defaultStringLength As Decimal = 10

        Dim verschaltung As Verschaltung

        'Vorhandene Verkabelung nicht überschreiben
        If Not g_projekt.defaultKombination.getVerschaltungen(False)(p_VerschaltungsIndex).Verkabelung Is Nothing Then
            ' A Verkabelung that exists but whose KabelStrecken is Nothing does not stop the
            ' routine, so it still receives defaults. Only a non-Nothing KabelStrecken counts as
            ' existing cabling.
            If Not g_projekt.defaultKombination.getVerschaltungen(False)(p_VerschaltungsIndex).Verkabelung.KabelStrecken Is Nothing Then Exit Sub
        End If

        ' Only the chosen combination (defaultKombination, the one the cabling page shows) is
        ' read. Other combinations never get default cabling from this routine.
        verschaltung = g_projekt.defaultKombination.getVerschaltungen(False)(p_VerschaltungsIndex)

        ' Nesting order is MV1, MV2, DCF, YST. Each hop passes its target device's Nummer and
        ' AnzahlList. The final hop to PV is the exception: it passes AnschlussklemmeDCF.Anzahl
        ' and getListStrangVerteilung() instead.
        If modulverteilerExist(verschaltung.MV1) Then
            If modulverteilerExist(verschaltung.MV2) Then
                ' DCF is tested with freischalterExist. YST is tested through ystExist, which
                ' applies the same rule to verschaltung.YST.
                If freischalterExist(verschaltung.DCF) Then
                    ' Full chain with every device present: five hops, WR to DCF, DCF to MV1, MV1
                    ' to MV2, MV2 to YST and YST to PV.
                    If ystExist(verschaltung) Then
                        'WR zu DCF
                        sucheUndSetzeDefaultKabelStrecke(p_VerschaltungsIndex, PerepherieIndex.WR, PerepherieIndex.DCF, defaultStringLength, verschaltung.DCF.Nummer, verschaltung.DCF.AnzahlList)
                        'DCF zu MV
                        sucheUndSetzeDefaultKabelStrecke(p_VerschaltungsIndex, PerepherieIndex.DCF, PerepherieIndex.MV1, defaultStringLength, verschaltung.MV1.Nummer, verschaltung.MV1.AnzahlList)
                        'MV zu MV
                        sucheUndSetzeDefaultKabelStrecke(p_VerschaltungsIndex, PerepherieIndex.MV1, PerepherieIndex.MV2, defaultStringLength, verschaltung.MV2.Nummer, verschaltung.MV2.AnzahlList)
                        'MV zu YST
                        If g_projekt.defaultKombination.getVerschaltungen(False)(p_VerschaltungsIndex).AnschlussklemmeDCF.Anzahl Mod 2 <> 0 Then
                            ' An odd AnschlussklemmeDCF.Anzahl passes one more Y-connector than
                            ' YST.Nummer. For example, with 5 terminals and YST.Nummer 2, three
                            ' runs are requested. The same parity rule appears in every branch
                            ' that has a YST.
                            sucheUndSetzeDefaultKabelStrecke(p_VerschaltungsIndex, PerepherieIndex.MV2, PerepherieIndex.YST, defaultStringLength, verschaltung.YST.Nummer + 1, verschaltung.YST.AnzahlList)
                        Else
                            ' An even terminal count passes YST.Nummer unchanged. For example, 4
                            ' terminals with YST.Nummer 2 pass 2.
                            sucheUndSetzeDefaultKabelStrecke(p_VerschaltungsIndex, PerepherieIndex.MV2, PerepherieIndex.YST, defaultStringLength, verschaltung.YST.Nummer, verschaltung.YST.AnzahlList)
                        End If
                        'YST zu Modul
                        sucheUndSetzeDefaultKabelStrecke(p_VerschaltungsIndex, PerepherieIndex.YST, PerepherieIndex.PV, defaultStringLength, verschaltung.AnschlussklemmeDCF.Anzahl, verschaltung.AnschlussklemmeDCF.getListStrangVerteilung())
                    Else
                        'WR zu DCF
                        sucheUndSetzeDefaultKabelStrecke(p_VerschaltungsIndex, PerepherieIndex.WR, PerepherieIndex.DCF, defaultStringLength, verschaltung.DCF.Nummer, verschaltung.DCF.AnzahlList)
                        'DCF zu MV
                        sucheUndSetzeDefaultKabelStrecke(p_VerschaltungsIndex, PerepherieIndex.DCF, PerepherieIndex.MV1, defaultStringLength, verschaltung.MV1.Nummer, verschaltung.MV1.AnzahlList)
                        'MV zu MV
                        sucheUndSetzeDefaultKabelStrecke(p_VerschaltungsIndex, PerepherieIndex.MV1, PerepherieIndex.MV2, defaultStringLength, verschaltung.MV2.Nummer, verschaltung.MV2.AnzahlList)
                        'MV zu Modul
                        sucheUndSetzeDefaultKabelStrecke(p_VerschaltungsIndex, PerepherieIndex.MV2, PerepherieIndex.PV, defaultStringLength, verschaltung.AnschlussklemmeDCF.Anzahl, verschaltung.AnschlussklemmeDCF.getListStrangVerteilung())
                    End If
                Else
                    ' Both distributors are present but there is no DCF, so the chain starts with
                    ' WR to MV1 directly. This gives four hops with a YST or three without.
                    If ystExist(verschaltung) Then
                        'WR zu MV
                        sucheUndSetzeDefaultKabelStrecke(p_VerschaltungsIndex, PerepherieIndex.WR, PerepherieIndex.MV1, defaultStringLength, verschaltung.MV1.Nummer, verschaltung.MV1.AnzahlList)
                        'MV zu MV
                        sucheUndSetzeDefaultKabelStrecke(p_VerschaltungsIndex, PerepherieIndex.MV1, PerepherieIndex.MV2, defaultStringLength, verschaltung.MV2.Nummer, verschaltung.MV2.AnzahlList)
                        'MV zu YST
                        If verschaltung.AnschlussklemmeDCF.Anzahl Mod 2 <> 0 Then
                            sucheUndSetzeDefaultKabelStrecke(p_VerschaltungsIndex, PerepherieIndex.MV2, PerepherieIndex.YST, defaultStringLength, verschaltung.YST.Nummer + 1, verschaltung.YST.AnzahlList)
                        Else
                            sucheUndSetzeDefaultKabelStrecke(p_VerschaltungsIndex, PerepherieIndex.MV2, PerepherieIndex.YST, defaultStringLength, verschaltung.YST.Nummer, verschaltung.YST.AnzahlList)
                        End If
                        'YST zu Modul
                        sucheUndSetzeDefaultKabelStrecke(p_VerschaltungsIndex, PerepherieIndex.YST, PerepherieIndex.PV, defaultStringLength, verschaltung.AnschlussklemmeDCF.Anzahl, verschaltung.AnschlussklemmeDCF.getListStrangVerteilung())
                    Else
                        'WR zu MV
                        sucheUndSetzeDefaultKabelStrecke(p_VerschaltungsIndex, PerepherieIndex.WR, PerepherieIndex.MV1, defaultStringLength, verschaltung.MV1.Nummer, verschaltung.MV1.AnzahlList)
                        'MV zu MV
                        sucheUndSetzeDefaultKabelStrecke(p_VerschaltungsIndex, PerepherieIndex.MV1, PerepherieIndex.MV2, defaultStringLength, verschaltung.MV2.Nummer, verschaltung.MV2.AnzahlList)
                        'MV zu Modul
                        sucheUndSetzeDefaultKabelStrecke(p_VerschaltungsIndex, PerepherieIndex.MV2, PerepherieIndex.PV, defaultStringLength, verschaltung.AnschlussklemmeDCF.Anzahl, verschaltung.AnschlussklemmeDCF.getListStrangVerteilung())
                    End If
                End If
            Else
                ' MV2 is absent, so MV1 is the last distributor. The YST hop or the module hop
                ' therefore starts from MV1 instead of MV2.
                If freischalterExist(verschaltung.DCF) Then
                    If ystExist(verschaltung) Then
                        'WR zu DCF
                        sucheUndSetzeDefaultKabelStrecke(p_VerschaltungsIndex, PerepherieIndex.WR, PerepherieIndex.DCF, defaultStringLength, verschaltung.DCF.Nummer, verschaltung.DCF.AnzahlList)
                        'DCF zu MV
                        sucheUndSetzeDefaultKabelStrecke(p_VerschaltungsIndex, PerepherieIndex.DCF, PerepherieIndex.MV1, defaultStringLength, verschaltung.MV1.Nummer, verschaltung.MV1.AnzahlList)
                        'MV zu YST
                        If verschaltung.AnschlussklemmeDCF.Anzahl Mod 2 <> 0 Then
                            sucheUndSetzeDefaultKabelStrecke(p_VerschaltungsIndex, PerepherieIndex.MV1, PerepherieIndex.YST, defaultStringLength, verschaltung.YST.Nummer + 1, verschaltung.YST.AnzahlList)
                        Else
                            sucheUndSetzeDefaultKabelStrecke(p_VerschaltungsIndex, PerepherieIndex.MV1, PerepherieIndex.YST, defaultStringLength, verschaltung.YST.Nummer, verschaltung.YST.AnzahlList)
                        End If
                        'YST zu Modul
                        sucheUndSetzeDefaultKabelStrecke(p_VerschaltungsIndex, PerepherieIndex.YST, PerepherieIndex.PV, defaultStringLength, verschaltung.AnschlussklemmeDCF.Anzahl, verschaltung.AnschlussklemmeDCF.getListStrangVerteilung())
                    Else
                        'WR zu DCF
                        sucheUndSetzeDefaultKabelStrecke(p_VerschaltungsIndex, PerepherieIndex.WR, PerepherieIndex.DCF, defaultStringLength, verschaltung.DCF.Nummer, verschaltung.DCF.AnzahlList)
                        'DCF zu MV
                        sucheUndSetzeDefaultKabelStrecke(p_VerschaltungsIndex, PerepherieIndex.DCF, PerepherieIndex.MV1, defaultStringLength, verschaltung.MV1.Nummer, verschaltung.MV1.AnzahlList)
                        'MV zu Modul
                        sucheUndSetzeDefaultKabelStrecke(p_VerschaltungsIndex, PerepherieIndex.MV1, PerepherieIndex.PV, defaultStringLength, verschaltung.AnschlussklemmeDCF.Anzahl, verschaltung.AnschlussklemmeDCF.getListStrangVerteilung())
                    End If
                Else
                    ' With neither DCF nor MV2, take MV1.Nummer 2, YST.Nummer 2 and 5 terminals.
                    ' The calls pass 2 for WR to MV1, 3 for MV1 to YST (odd count, so 2 + 1) and 5
                    ' for YST to PV.
                    If ystExist(verschaltung) Then
                        'WR zu MV
                        sucheUndSetzeDefaultKabelStrecke(p_VerschaltungsIndex, PerepherieIndex.WR, PerepherieIndex.MV1, defaultStringLength, verschaltung.MV1.Nummer, verschaltung.MV1.AnzahlList)
                        'MV zu YST
                        If verschaltung.AnschlussklemmeDCF.Anzahl Mod 2 <> 0 Then
                            sucheUndSetzeDefaultKabelStrecke(p_VerschaltungsIndex, PerepherieIndex.MV1, PerepherieIndex.YST, defaultStringLength, verschaltung.YST.Nummer + 1, verschaltung.YST.AnzahlList)
                        Else
                            sucheUndSetzeDefaultKabelStrecke(p_VerschaltungsIndex, PerepherieIndex.MV1, PerepherieIndex.YST, defaultStringLength, verschaltung.YST.Nummer, verschaltung.YST.AnzahlList)
                        End If
                        'YST zu Modul
                        sucheUndSetzeDefaultKabelStrecke(p_VerschaltungsIndex, PerepherieIndex.YST, PerepherieIndex.PV, defaultStringLength, verschaltung.AnschlussklemmeDCF.Anzahl, verschaltung.AnschlussklemmeDCF.getListStrangVerteilung())
                    Else
                        'WR zu MV
                        sucheUndSetzeDefaultKabelStrecke(p_VerschaltungsIndex, PerepherieIndex.WR, PerepherieIndex.MV1, defaultStringLength, verschaltung.MV1.Nummer, verschaltung.MV1.AnzahlList)
                        'MV zu Modul
                        sucheUndSetzeDefaultKabelStrecke(p_VerschaltungsIndex, PerepherieIndex.MV1, PerepherieIndex.PV, defaultStringLength, verschaltung.AnschlussklemmeDCF.Anzahl, verschaltung.AnschlussklemmeDCF.getListStrangVerteilung())
                    End If
                End If
            End If
        Else
            ' No MV1: this branch never consults MV2, and DCF or WR links straight to YST or to
            ' the modules.
            If freischalterExist(verschaltung.DCF) Then
                If ystExist(verschaltung) Then
                    'WR zu DCF
                    sucheUndSetzeDefaultKabelStrecke(p_VerschaltungsIndex, PerepherieIndex.WR, PerepherieIndex.DCF, defaultStringLength, verschaltung.DCF.Nummer, verschaltung.DCF.AnzahlList)
                    'DCF zu YST
                    If verschaltung.AnschlussklemmeDCF.Anzahl Mod 2 <> 0 Then
                        ' Without distributors, the YST hop starts at DCF, still with the
                        ' odd-count +1 rule.
                        sucheUndSetzeDefaultKabelStrecke(p_VerschaltungsIndex, PerepherieIndex.DCF, PerepherieIndex.YST, defaultStringLength, verschaltung.YST.Nummer + 1, verschaltung.YST.AnzahlList)
                    Else
                        sucheUndSetzeDefaultKabelStrecke(p_VerschaltungsIndex, PerepherieIndex.DCF, PerepherieIndex.YST, defaultStringLength, verschaltung.YST.Nummer, verschaltung.YST.AnzahlList)
                    End If
                    'YST zu Modul
                    sucheUndSetzeDefaultKabelStrecke(p_VerschaltungsIndex, PerepherieIndex.YST, PerepherieIndex.PV, defaultStringLength, verschaltung.AnschlussklemmeDCF.Anzahl, verschaltung.AnschlussklemmeDCF.getListStrangVerteilung())
                Else
                    'WR zu DCF
                    sucheUndSetzeDefaultKabelStrecke(p_VerschaltungsIndex, PerepherieIndex.WR, PerepherieIndex.DCF, defaultStringLength, verschaltung.DCF.Nummer, verschaltung.DCF.AnzahlList)
                    'DCF zu Modul
                    sucheUndSetzeDefaultKabelStrecke(p_VerschaltungsIndex, PerepherieIndex.DCF, PerepherieIndex.PV, defaultStringLength, verschaltung.AnschlussklemmeDCF.Anzahl, verschaltung.AnschlussklemmeDCF.getListStrangVerteilung())
                End If
            Else
                ' Neither a distributor nor a DCF exists. With no YST either, a single WR to PV
                ' hop carrying the terminal count is the only run requested.
                If ystExist(verschaltung) Then
                    'WR zu YST
                    If verschaltung.AnschlussklemmeDCF.Anzahl Mod 2 <> 0 Then
                        ' The YST hop starts at WR itself, because no DCF or distributor sits in
                        ' between.
                        sucheUndSetzeDefaultKabelStrecke(p_VerschaltungsIndex, PerepherieIndex.WR, PerepherieIndex.YST, defaultStringLength, verschaltung.YST.Nummer + 1, verschaltung.YST.AnzahlList)
                    Else
                        sucheUndSetzeDefaultKabelStrecke(p_VerschaltungsIndex, PerepherieIndex.WR, PerepherieIndex.YST, defaultStringLength, verschaltung.YST.Nummer, verschaltung.YST.AnzahlList)
                    End If
                    'YST zu Modul
                    sucheUndSetzeDefaultKabelStrecke(p_VerschaltungsIndex, PerepherieIndex.YST, PerepherieIndex.PV, defaultStringLength, verschaltung.AnschlussklemmeDCF.Anzahl, verschaltung.AnschlussklemmeDCF.getListStrangVerteilung())
                Else
                    'WR zu Modul
                    sucheUndSetzeDefaultKabelStrecke(p_VerschaltungsIndex, PerepherieIndex.WR, PerepherieIndex.PV, defaultStringLength, verschaltung.AnschlussklemmeDCF.Anzahl, verschaltung.AnschlussklemmeDCF.getListStrangVerteilung())
                End If
            End If
        End If

        verschaltung = Nothing

    End Sub

#End Region
#Region "Auslegungsdaten"

    ''' <summary>
    ''' Prüfung auf Freischalter.
    ''' Falls kein Freischalter existiert, False.
    ''' Ist ein Freischalter mit gültiger Nummer vorhanden, True.
    ''' </summary>
    ''' <param name="p_obj">Freischaltergerät</param>
    ''' <remarks></remarks>
    Private Function freischalterExist(ByVal p_obj As Object) As Boolean
        ' p_obj is late bound, so Wert and Nummer are looked up at run time; any object passed
        ' here must expose both members.
        If p_obj Is Nothing Then Return False
        If p_obj.Wert Is Nothing Then Return False
        ' Nummer 0 or below counts as absent. A device with Nummer 0 therefore adds no hop, and
        ' the caller takes the branch that skips it.
        If p_obj.Nummer <= 0 Then Return False

        Return True

    End Function

    ''' <summary>
    ''' Prüfung auf Modulverteiler.
    ''' Falls kein Modulverteiler existiert, False.
    ''' Ist ein Modulverteiler mit gültiger Nummer vorhanden, True.
    ''' </summary>
    ''' <param name="p_obj">Modulverteiler</param>
    ''' <remarks></remarks>
    Private Function modulverteilerExist(ByVal p_obj As Object) As Boolean
        ' Same three checks as freischalterExist, applied by the caller to MV1 and MV2. Because
        ' each check returns at the first failure, Nummer is never read when Wert is Nothing.
        If p_obj Is Nothing Then Return False
        If p_obj.Wert Is Nothing Then Return False
        If p_obj.Nummer <= 0 Then Return False

        Return True

    End Function

    ''' <summary>
    ''' Prüfung auf Y-Stecker der Verschaltung (YST), nach derselben Regel wie freischalterExist.
    ''' </summary>
    ''' <param name="p_Verschaltung">Verschaltung</param>
    Private Function ystExist(ByVal p_Verschaltung As Object) As Boolean
        ' Guards the Verschaltung itself before its YST member is read late bound. The
        ' Freischalter rule then decides, so a YST with no Wert or a Nummer of 0 is treated as
        ' absent, and the caller takes the branch without a YST hop.
        If p_Verschaltung Is Nothing Then Return False
        Return freischalterExist(p_Verschaltung.YST)

    End Function
#End Region

End Module
End Namespace
