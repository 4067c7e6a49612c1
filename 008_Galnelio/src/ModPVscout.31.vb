' Looks up catalog articles for a PV design: module distributors, inverters and DC disconnect
' switches, each taken from the list that the matching database getter returns. Every lookup skips
' entries whose Aktiv flag is false. It returns the result of Clone() rather than the list entry
' itself, or Nothing when the list is Nothing or no entry qualifies. The distributor lookups scan
' the whole list to find a best fit, while the inverter and switch lookups stop at the first match
' in list order.
Partial Public Module ModPVscout

#Region "Lese DB's"

    ''' <summary>
    ''' Picks the qualifying distributor with the fewest inputs that still has at least
    ''' p_minAnzEingaenge. Qualifying means ma_Standardmodul above zero when a string fuse is needed
    ''' and exactly zero otherwise, with matching string monitoring.
    ''' </summary>
    <System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)> Public Function getModulverteilerAusDBfuerFronius(p_minAnzEingaenge As Integer, p_Stangsicherungbenoetigt As Boolean, p_stranueberwachung As Boolean) As Galnelio.Artikel.Modulverteiler
        Dim erg As Galnelio.Artikel.Modulverteiler = Nothing, curModulverteiler As Galnelio.Artikel.Modulverteiler

        If getModulverteilerDatabase() IsNot Nothing Then
            For Each curModulverteiler In getModulverteilerDatabase()
                If curModulverteiler.Aktiv Then
                    If p_Stangsicherungbenoetigt Then
                        If curModulverteiler.ma_Standardmodul > 0 And p_minAnzEingaenge <= curModulverteiler.maxAnzahlEingaenge _
                                And curModulverteiler.Stringueberwachung = p_stranueberwachung Then
                            ' The first match seeds erg so that the following comparison has a
                            ' value to compare against.
                            If erg Is Nothing Then
                                erg = CType(curModulverteiler.Clone(), Galnelio.Artikel.Modulverteiler)
                            End If
                            ' Using <= makes the later entry win a tie. For a need of 3 with
                            ' candidates of 4, 8 and 4 inputs, the second 4-input entry is
                            ' returned.
                            If curModulverteiler.maxAnzahlEingaenge <= erg.maxAnzahlEingaenge Then
                                erg = CType(curModulverteiler.Clone(), Galnelio.Artikel.Modulverteiler)
                            End If
                        End If
                    Else
                        If curModulverteiler.ma_Standardmodul = 0 And p_minAnzEingaenge <= curModulverteiler.maxAnzahlEingaenge _
                                And curModulverteiler.Stringueberwachung = p_stranueberwachung Then
                            If erg Is Nothing Then
                                erg = CType(curModulverteiler.Clone(), Galnelio.Artikel.Modulverteiler)
                            End If
                            ' Strict < keeps the earliest entry on a tie. The same candidates of
                            ' 4, 8 and 4 inputs return the first 4-input entry.
                            If curModulverteiler.maxAnzahlEingaenge < erg.maxAnzahlEingaenge Then
                                erg = CType(curModulverteiler.Clone(), Galnelio.Artikel.Modulverteiler)
                            End If
                        End If
                    End If
                End If
            Next
        End If
        Return erg
    End Function
    ''' <summary>
    ''' Unlike the function above, this one has no minimum input count. It picks the entry from
    ''' p_Hersteller with matching string monitoring that has the most inputs.
    ''' </summary>
    <System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)> Public Function getModulverteilerAusDBVonHerstellerFronius(p_Hersteller As String, p_Stingueberwachung As Boolean) As Galnelio.Artikel.Modulverteiler
        Dim erg As Galnelio.Artikel.Modulverteiler = Nothing, curModulverteiler As Galnelio.Artikel.Modulverteiler

        If getModulverteilerDatabase() IsNot Nothing Then
            For Each curModulverteiler In getModulverteilerDatabase()
                If curModulverteiler.Aktiv Then
                    If curModulverteiler.Hersteller = p_Hersteller _
                            AndAlso curModulverteiler.Stringueberwachung = p_Stingueberwachung Then
                        If erg Is Nothing Then
                            erg = CType(curModulverteiler.Clone(), Galnelio.Artikel.Modulverteiler)
                        End If
                        ' Strict > keeps the first of several entries that share the largest input
                        ' count.
                        If curModulverteiler.maxAnzahlEingaenge > erg.maxAnzahlEingaenge Then
                            erg = CType(curModulverteiler.Clone(), Galnelio.Artikel.Modulverteiler)
                        End If
                    End If
                End If
            Next
        End If
        Return erg
    End Function
    ''' <summary>
    ''' Returns a clone of the first active inverter whose Artikelnummer equals p_Artikelnummer, so
    ''' duplicate article numbers resolve to the earliest list entry.
    ''' </summary>
    <System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)> Public Function getWechselrichterAusDB(p_Artikelnummer As String) As PVscout.Artikel.Wechselrichter
        Dim curWechselrichter As PVscout.Artikel.Wechselrichter = Nothing
        Dim awr As System.Collections.Generic.List(Of PVscout.Artikel.Wechselrichter)

        awr = getWechselrichterDatabase()

        If awr IsNot Nothing Then
            For Each curWechselrichter In awr
                ' Entries that are Nothing are skipped so the property reads below do not fail on
                ' them.
                If curWechselrichter IsNot Nothing Then
                    If curWechselrichter.Aktiv AndAlso curWechselrichter.Artikelnummer = p_Artikelnummer Then
                        Return CType(curWechselrichter.Clone(), PVscout.Artikel.Wechselrichter)
                    End If
                End If
            Next
        End If

        Return Nothing
    End Function

    ''' <summary>
    ''' The voltage, current and string limits are minimums, but the first qualifying entry in list
    ''' order is returned, not the closest fit. Typ is compared directly with the surge-protection
    ''' flag, and WR_Reduziert with p_MitReduzierug.
    ''' </summary>
    <System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)> Public Function getDCFreischalterAusDB(p_UoMaxPVGenerator_V As Single, p_IscMaxPVGenerator_A As Single, p_StrangAnzahl As Integer, p_Ueberspannungsschutz As Boolean, p_MitReduzierung As Boolean) As Galnelio.Artikel.Freischalter
        Dim awr As System.Collections.Generic.List(Of PVscout.Artikel.Freischalter)
        Dim erg As Galnelio.Artikel.Freischalter = Nothing, curfreischalter As Galnelio.Artikel.Freischalter

        awr = getFreischalterDatabase()

        If awr IsNot Nothing Then
            For Each curfreischalter In awr
                If curfreischalter.Aktiv Then
                    If curfreischalter.UdcMax_V >= p_UoMaxPVGenerator_V _
                        And curfreischalter.ImaxGesamt_A >= p_IscMaxPVGenerator_A _
                        And curfreischalter.StranganzahlMax >= p_StrangAnzahl _
                        And curfreischalter.Typ = p_Ueberspannungsschutz _
                        And curfreischalter.WR_Reduziert = p_MitReduzierung Then

                        erg = CType(curfreischalter.Clone(), Galnelio.Artikel.Freischalter)
                        Return erg

                    End If
                End If
            Next
        End If

        Return Nothing
    End Function

#End Region


End Module
