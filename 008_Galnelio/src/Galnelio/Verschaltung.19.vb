' Builds single-stage accessory variants for a technically possible PV wiring. Strings are bundled
' onto inverter inputs through module distributors and Y connectors, sized from distributors
' looked up in the database. The resulting wiring is appended to the caller's list only when every
' part was found. With one tracker, the code tries more and more used inputs until a distributor
' fits. With several trackers it does the same per tracker, or wires one string per input when
' direct connection is allowed, while a running counter numbers terminals across trackers. Both
' paths poll the background worker and drop the half-built wiring on cancel. Two queries sum
' strings and read modules per string for one tracker.
Imports System.Xml.Serialization
Imports Galnelio.Helper
Imports Galnelio.Interface.Elektrik
Imports Galnelio.Interface.Strangverschaltung
Imports Galnelio.Interface.Wechselrichter
Imports Galnelio.Stufe

Namespace Galnelio
Partial Public Class Verschaltung
    Implements IXmlSerializable
    Implements IVerschaltung


    ''' <summary>
    ''' Both Object parameters are accessed late-bound, so a missing member fails only at runtime.
    ''' The list is ByRef so a list created here reaches the caller; when no complete variant
    ''' results, the list is left unchanged, possibly still Nothing.
    ''' </summary>
    Friend Shared Sub SetzteEinstufigeModulVerteilerUndEinstufigenYstecker(ByRef p_ListeVerschaltungenMitZubehoer As List(Of Verschaltung), ByVal p_TechnischMoeglicheVerschaltung As Object, ByVal p_bgWorker As Object)

        Dim l_AnschlussHinWr As Typ.Anschluss
        Dim l_AnzahlEingaenge As Integer
        Dim l_AnzahlModuleProStrang As Integer
        Dim l_AnzahlEingaengeMitStraengen As Integer
        Dim l_AnzahlStraenge As Integer
        Dim l_AnzahlYStecker As Integer
        Dim l_ModulverteilerZubehoer As IModulverteiler
        Dim l_Verschaltung As Verschaltung
        Dim l_AnzahlGenutzteEingaenge As Integer
        Dim l_AnzahlModulverteilerEingaenge As Integer
        Dim l_StraengeProEingang As Integer
        Dim l_Eingang As Integer
        Dim l_MehrereMppt As Boolean
        Dim l_EingaengeProMppt As Integer()
        Dim l_AnschlussHinWrMppt As Typ.Anschluss
        Dim l_AnzahlModulverteilerMppt As Integer
        Dim l_AnzahlYSteckerMppt As Integer
        Dim l_ZaehlerEingang As Integer
        Dim l_MaxModulverteilerEingaenge As Integer
        Dim l_MaxStraengeProEingang As Integer
        Dim l_ModulverteilerMppt As IModulverteiler
        Dim l_ModulverteilerZubehoerMppt As IModulverteiler
        Dim l_VerschaltungMppt As Verschaltung
        Dim l_StraengeMppt As Integer
        Dim l_mpptVonString As Integer
        Dim l_EingangMppt As Integer
        Dim l_AnzahlBelegteEingaenge As Integer
        Dim l_ModulverteilerEingaengeMppt As Integer
        Dim l_StraengeProEingangMppt As Integer
        Dim l_ZaehlerStrangProString As Integer

        ' Checked before anything is built, so a cancelled run leaves the caller's list untouched.
        If p_bgWorker IsNot Nothing AndAlso p_bgWorker.CancellationPending Then
            Return
        End If

        ' Only a count of exactly one takes this path; any other tracker count, including zero,
        ' goes to the per-tracker branch.
        If CType(p_TechnischMoeglicheVerschaltung.Wechselrichter, Artikel.Wechselrichter).ListMPPTracker.Count = 1 Then

            l_AnzahlStraenge = p_TechnischMoeglicheVerschaltung.Anschlussklemmenliste.AnzahlStraenge
            ' Modules per string come from the first incoming terminal only and are copied onto
            ' every filled terminal below.
            l_AnzahlModuleProStrang = p_TechnischMoeglicheVerschaltung.Anschlussklemmenliste.Anschlussklemmen(0).AnzahlModuleProStrang
            l_AnzahlEingaenge = p_TechnischMoeglicheVerschaltung.Wechselrichter.AnzahlEingaenge

            ' The new wiring is appended only at the end, so every early Return below discards it
            ' without changing the list.
            l_Verschaltung = New Verschaltung()
            l_Verschaltung.Modul = p_TechnischMoeglicheVerschaltung.Modul
            l_Verschaltung.Wechselrichter = p_TechnischMoeglicheVerschaltung.Wechselrichter
            If l_Verschaltung.Anschlussklemmenliste Is Nothing Then
                l_Verschaltung.Anschlussklemmenliste = New Global.Datentypen.Anschlussklemmenliste()
            End If

            l_AnzahlEingaengeMitStraengen = 0
            l_ModulverteilerZubehoer = Nothing
            l_AnzahlYStecker = 0

            ' Tries 1, 2, … used inputs; fewer inputs mean more strings per input and a larger
            ' distributor, and the first count for which the database returns a distributor wins.
            For l_AnzahlGenutzteEingaenge = 1 To l_AnzahlEingaenge

                If p_bgWorker IsNot Nothing AndAlso p_bgWorker.CancellationPending Then
                    Return
                End If

                ' Example: 5 strings on 2 inputs. One input gives 5 strings and a 3-input
                ' distributor; if none exists, two inputs give 3 strings each and a 2-input
                ' distributor.
                l_StraengeProEingang = CInt(Math.Ceiling(l_AnzahlStraenge / l_AnzahlGenutzteEingaenge))
                l_AnzahlModulverteilerEingaenge = CInt(Math.Ceiling(l_StraengeProEingang / 2))
                l_ModulverteilerZubehoer = CType(ModPVscout.getModulverteilerAusDB(l_AnzahlModulverteilerEingaenge, False, l_Verschaltung.Modul, 2), IModulverteiler)

                If l_ModulverteilerZubehoer IsNot Nothing Then

                    'Iteration: Strings an Modulverteiler anschliessen
                    For l_Eingang = 0 To l_AnzahlEingaenge - 1

                        If p_bgWorker IsNot Nothing AndAlso p_bgWorker.CancellationPending Then
                            Return
                        End If

                        ' Every inverter input gets one terminal entry: the full share while
                        ' enough strings remain, then the remainder, then empty entries with zero
                        ' modules and strings. Y connectors add floor(strings/2) per input, so 3
                        ' strings give 1 and 2 strings give 1.
                        If l_AnzahlStraenge >= l_StraengeProEingang Then
                            l_Verschaltung.Anschlussklemmenliste.Add(l_AnzahlEingaenge, l_Eingang, l_AnzahlModuleProStrang, l_StraengeProEingang, 0)
                            l_AnzahlStraenge -= l_StraengeProEingang
                            l_AnzahlYStecker += CInt(Math.Floor(l_StraengeProEingang / 2))
                        ElseIf l_AnzahlStraenge > 0 Then
                            l_Verschaltung.Anschlussklemmenliste.Add(l_AnzahlEingaenge, l_Eingang, l_AnzahlModuleProStrang, l_AnzahlStraenge, 0)
                            l_AnzahlYStecker += CInt(Math.Floor(l_AnzahlStraenge / 2))
                            l_AnzahlStraenge = 0
                        Else
                            l_Verschaltung.Anschlussklemmenliste.Add(l_AnzahlEingaenge, l_Eingang, 0, 0, 0)
                        End If

                        ' Holds the input count of the successful pass, later used as the
                        ' distributor quantity; every iteration writes the same value.
                        l_AnzahlEingaengeMitStraengen = l_AnzahlGenutzteEingaenge

                        If p_bgWorker IsNot Nothing AndAlso p_bgWorker.CancellationPending Then
                            Return
                        End If
                    Next

                    ' Leaving after the first success keeps entries from being added again. If no
                    ' pass finds a distributor, no entries exist and the last lookup result,
                    ' Nothing, blocks the append.
                    Exit For
                End If

                If p_bgWorker IsNot Nothing AndAlso p_bgWorker.CancellationPending Then
                    Return
                End If
            Next

            'Modulverteiler und Ystecker setzen
            l_AnschlussHinWr = l_Verschaltung.Modul.Anschluss
            ' Plug and socket are both looked up by the module's connector type; either may come
            ' back Nothing, which the next condition checks.
            l_Verschaltung.YStecker = New Stufe.YStecker(CType(ModPVscout.getVerbindungAusDB(l_AnschlussHinWr, Typ.Stecker.ABZWEIGSTECKER), Artikel.Verbindung), CType(ModPVscout.getVerbindungAusDB(l_AnschlussHinWr, Typ.Stecker.ABZWEIGBUCHSE), Artikel.Verbindung), l_AnzahlYStecker)

            ' A Y count of zero means no input carries two or more strings, so such a wiring is
            ' not offered even when a distributor was found.
            If l_ModulverteilerZubehoer IsNot Nothing AndAlso l_Verschaltung.YStecker IsNot Nothing AndAlso l_Verschaltung.YStecker.Stecker IsNot Nothing AndAlso l_Verschaltung.YStecker.Buchse IsNot Nothing AndAlso l_AnzahlYStecker > 0 AndAlso l_AnzahlEingaengeMitStraengen > 0 Then
                l_Verschaltung.Modulverteiler = New Stufe.Modulverteiler(DirectCast(l_ModulverteilerZubehoer, Artikel.Modulverteiler), l_AnzahlEingaengeMitStraengen)
                If p_ListeVerschaltungenMitZubehoer Is Nothing Then
                    p_ListeVerschaltungenMitZubehoer = New List(Of Verschaltung)
                End If
                p_ListeVerschaltungenMitZubehoer.Add(l_Verschaltung)
            End If

        Else

            ' Its length drives the tracker loop, and the incoming terminal list is read with the
            ' same index, so that list is expected to hold one entry per tracker.
            l_EingaengeProMppt = CType(p_TechnischMoeglicheVerschaltung.Wechselrichter.AnzahlEingaengeProMppt, Integer())
            l_MehrereMppt = True

            If l_MehrereMppt Then

                l_VerschaltungMppt = New Verschaltung()
                l_VerschaltungMppt.Wechselrichter = p_TechnischMoeglicheVerschaltung.Wechselrichter
                l_VerschaltungMppt.Modul = p_TechnischMoeglicheVerschaltung.Modul
                If l_VerschaltungMppt.Anschlussklemmenliste Is Nothing Then
                    l_VerschaltungMppt.Anschlussklemmenliste = New Global.Datentypen.Anschlussklemmenliste()
                End If

                ' Numbers terminals continuously across trackers: if tracker 0 has 2 inputs,
                ' tracker 1 starts at input 2.
                l_ZaehlerEingang = 0
                l_ModulverteilerMppt = Nothing
                l_AnzahlModulverteilerMppt = 0
                l_AnzahlYSteckerMppt = 0
                ' MinValue seeds let the first real value of each maximum win.
                l_MaxStraengeProEingang = Integer.MinValue
                l_MaxModulverteilerEingaenge = Integer.MinValue

                For l_mpptVonString = 0 To l_EingaengeProMppt.GetLength(0) - 1

                    If p_bgWorker IsNot Nothing AndAlso p_bgWorker.CancellationPending Then
                        Return
                    End If

                    l_StraengeMppt = p_TechnischMoeglicheVerschaltung.Anschlussklemmenliste.Item(l_mpptVonString).AnzahlStraenge

                    ' Direct wiring applies only when the tracker has at least one string, no more
                    ' strings than inputs, and the inverter allows direct connection.
                    If l_StraengeMppt <= l_EingaengeProMppt(l_mpptVonString) AndAlso l_StraengeMppt > 0 AndAlso p_TechnischMoeglicheVerschaltung.Wechselrichter.Eingaenge.DirektanschlussMoeglich Then

                        ' One string per input, the rest empty: 2 strings on 3 inputs give 1, 1,
                        ' 0. No distributor or Y connector is counted here.
                        For l_EingangMppt = 0 To l_EingaengeProMppt(l_mpptVonString) - 1
                            If l_StraengeMppt > 0 Then
                                l_VerschaltungMppt.Anschlussklemmenliste.Add(p_TechnischMoeglicheVerschaltung.Wechselrichter.AnzahlEingaenge, l_ZaehlerEingang, p_TechnischMoeglicheVerschaltung.Anschlussklemmenliste.Item(l_mpptVonString).AnzahlModuleProStrang, 1, l_mpptVonString)
                                l_StraengeMppt -= 1
                            Else
                                l_VerschaltungMppt.Anschlussklemmenliste.Add(p_TechnischMoeglicheVerschaltung.Wechselrichter.AnzahlEingaenge, l_ZaehlerEingang, 0, 0, l_mpptVonString)
                                l_StraengeMppt = 0
                            End If
                            l_ZaehlerEingang += 1
                        Next

                    Else

                        ' Tries k+1 used inputs without exiting. Passes before a success add
                        ' nothing. After a success the strings reach zero, so each later pass adds
                        ' one empty entry and the tracker ends with one entry per input. If no
                        ' pass succeeds, the tracker gets no entries.
                        For l_AnzahlBelegteEingaenge = 0 To l_EingaengeProMppt(l_mpptVonString) - 1

                            If p_bgWorker IsNot Nothing AndAlso p_bgWorker.CancellationPending Then
                                Return
                            End If

                            ' Example: 5 strings, 2 inputs. Pass 0 gives 5 strings and a 3-input
                            ' distributor. Pass 1 gives 3 strings and a 2-input distributor,
                            ' filling inputs with 3 and 2 and adding 2 Y connectors.
                            l_StraengeProEingangMppt = CInt(Math.Ceiling(l_StraengeMppt / (l_AnzahlBelegteEingaenge + 1)))
                            l_ModulverteilerEingaengeMppt = CInt(Math.Ceiling(l_StraengeProEingangMppt / 2))

                            ' The string maximum covers every pass tried, including passes
                            ' whose distributor search failed; the distributor maximum only
                            ' passes that found one.
                            If l_MaxStraengeProEingang < l_StraengeProEingangMppt Then
                                l_MaxStraengeProEingang = l_StraengeProEingangMppt
                            End If

                            ' Once this tracker's strings are used up, no lookup is made and the
                            ' pass falls through to an empty entry.
                            If l_StraengeMppt > 0 Then
                                l_ModulverteilerMppt = CType(ModPVscout.getModulverteilerAusDB(l_ModulverteilerEingaengeMppt, False, l_VerschaltungMppt.Modul, 2), IModulverteiler)
                            Else
                                l_ModulverteilerMppt = Nothing
                            End If

                            If l_ModulverteilerMppt IsNot Nothing Then
                                ' Only passes that found a distributor count here; the largest
                                ' size chosen on any tracker sizes the single article looked up
                                ' after the loop.
                                If l_MaxModulverteilerEingaenge < l_ModulverteilerEingaengeMppt Then
                                    l_MaxModulverteilerEingaenge = l_ModulverteilerEingaengeMppt
                                End If
                                If l_StraengeMppt > 0 Then

                                    'Iteration: Strings an Modulverteiler anschliessen
                                    For l_ZaehlerStrangProString = 0 To l_AnzahlBelegteEingaenge

                                        If p_bgWorker IsNot Nothing AndAlso p_bgWorker.CancellationPending Then
                                            Return
                                        End If

                                        ' Each filled input counts as one distributor. This
                                        ' includes a remainder of a single string, which adds no Y
                                        ' connector.
                                        If l_StraengeMppt >= l_StraengeProEingangMppt Then
                                            l_VerschaltungMppt.Anschlussklemmenliste.Add(p_TechnischMoeglicheVerschaltung.Wechselrichter.AnzahlEingaenge, l_ZaehlerEingang, p_TechnischMoeglicheVerschaltung.Anschlussklemmenliste.Item(l_mpptVonString).AnzahlModuleProStrang, l_StraengeProEingangMppt, l_mpptVonString)
                                            l_StraengeMppt -= l_StraengeProEingangMppt
                                            l_AnzahlModulverteilerMppt += 1
                                            l_AnzahlYSteckerMppt += CInt(Math.Floor(l_StraengeProEingangMppt / 2))
                                        Else
                                            l_VerschaltungMppt.Anschlussklemmenliste.Add(p_TechnischMoeglicheVerschaltung.Wechselrichter.AnzahlEingaenge, l_ZaehlerEingang, p_TechnischMoeglicheVerschaltung.Anschlussklemmenliste.Item(l_mpptVonString).AnzahlModuleProStrang, l_StraengeMppt, l_mpptVonString)
                                            l_AnzahlYSteckerMppt += CInt(Math.Floor(l_StraengeMppt / 2))
                                            l_StraengeMppt = 0
                                            l_AnzahlModulverteilerMppt += 1
                                        End If

                                        l_ZaehlerEingang += 1

                                        If p_bgWorker IsNot Nothing AndAlso p_bgWorker.CancellationPending Then
                                            Return
                                        End If
                                    Next

                                End If
                            ElseIf l_StraengeMppt = 0 Then
                                ' Adds an empty entry for passes after a success, or for each
                                ' input of a tracker that had no strings at all.
                                l_VerschaltungMppt.Anschlussklemmenliste.Add(p_TechnischMoeglicheVerschaltung.Wechselrichter.AnzahlEingaenge, l_ZaehlerEingang, 0, 0, l_mpptVonString)
                                l_ZaehlerEingang += 1
                            End If

                            If p_bgWorker IsNot Nothing AndAlso p_bgWorker.CancellationPending Then
                                Return
                            End If
                        Next

                    End If

                    If p_bgWorker IsNot Nothing AndAlso p_bgWorker.CancellationPending Then
                        Return
                    End If
                Next

                'Modulverteiler und Ystecker setzen
                l_AnschlussHinWrMppt = l_VerschaltungMppt.Modul.Anschluss
                l_VerschaltungMppt.YStecker = New Stufe.YStecker(CType(ModPVscout.getVerbindungAusDB(l_AnschlussHinWrMppt, Typ.Stecker.ABZWEIGSTECKER), Artikel.Verbindung), CType(ModPVscout.getVerbindungAusDB(l_AnschlussHinWrMppt, Typ.Stecker.ABZWEIGBUCHSE), Artikel.Verbindung), l_AnzahlYSteckerMppt)
                ' One distributor article serves all trackers, sized to the largest per-input
                ' need. If no tracker found one, the lookup receives Integer.MinValue.
                l_ModulverteilerZubehoerMppt = CType(ModPVscout.getModulverteilerAusDB(l_MaxModulverteilerEingaenge, False, l_VerschaltungMppt.Modul, 2), IModulverteiler)

                ' The quantity is the number of distributor-fed inputs summed over all trackers.
                If l_ModulverteilerZubehoerMppt IsNot Nothing AndAlso l_VerschaltungMppt.YStecker IsNot Nothing AndAlso l_VerschaltungMppt.YStecker.Stecker IsNot Nothing AndAlso l_VerschaltungMppt.YStecker.Buchse IsNot Nothing AndAlso l_AnzahlYSteckerMppt > 0 AndAlso l_AnzahlModulverteilerMppt > 0 Then
                    l_VerschaltungMppt.Modulverteiler = New Stufe.Modulverteiler(DirectCast(l_ModulverteilerZubehoerMppt, Artikel.Modulverteiler), l_AnzahlModulverteilerMppt)
                    If p_ListeVerschaltungenMitZubehoer Is Nothing Then
                        p_ListeVerschaltungenMitZubehoer = New List(Of Verschaltung)
                    End If
                    p_ListeVerschaltungenMitZubehoer.Add(l_VerschaltungMppt)
                End If

            End If

        End If

    End Sub

    ''' <summary>
    ''' Sums strings over every terminal assigned to the given tracker. It returns 0 when the list
    ''' or its array is missing or nothing matches; Nothing entries are skipped.
    ''' </summary>
    Public Function GetAnzahlStraengeAnMppTracker(ByVal p_Mppt As Integer) As Integer
        Dim l_AnzahlStraenge As Integer

        If Me.Anschlussklemmenliste Is Nothing Then
            Return 0
        End If
        If Me.Anschlussklemmenliste.Anschlussklemmen Is Nothing Then
            Return 0
        End If

        l_AnzahlStraenge = 0
        ' Bounds come from the array length while entries are read through Item, so both must
        ' describe the same terminals.
        For l_Index As Integer = 0 To Me.Anschlussklemmenliste.Anschlussklemmen.Length - 1
            If Me.Anschlussklemmenliste.Item(l_Index) IsNot Nothing AndAlso Me.Anschlussklemmenliste.Item(l_Index).Mppt = p_Mppt Then
                l_AnzahlStraenge += Me.Anschlussklemmenliste.Item(l_Index).AnzahlStraenge
            End If
        Next

        Return l_AnzahlStraenge
    End Function

    ''' <summary>
    ''' Returns the module count of the first terminal on the tracker, or 0 when none matches. In
    ''' wirings built above, a tracker's filled terminals precede its empty ones, so the first match
    ''' carries the real count unless the tracker has no strings.
    ''' </summary>
    Public Function GetAnzahlModuleProStrangAnMppTracker(ByVal p_Mppt As Integer) As Integer
        If Me.Anschlussklemmenliste Is Nothing Then
            Return 0
        End If
        If Me.Anschlussklemmenliste.Anschlussklemmen Is Nothing Then
            Return 0
        End If

        For Each l_Anschlussklemme As Global.Datentypen.Anschlussklemme In Me.Anschlussklemmenliste.Anschlussklemmen
            If l_Anschlussklemme IsNot Nothing AndAlso l_Anschlussklemme.Mppt = p_Mppt Then
                Return l_Anschlussklemme.AnzahlModuleProStrang
            End If
        Next

        Return 0
    End Function

End Class
End Namespace
