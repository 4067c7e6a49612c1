' Builds, from one technically possible interconnection, a variant that routes strings through
' module distributors looked up in the database, and appends it to the caller's result list. With
' one MPP tracker, all strings are split over 1 up to AnzahlMPPTracker distributors until a lookup
' succeeds. With several trackers, each tracker either gets one string per inverter input or has
' its strings combined by distributors. The new Verschaltung copies module and inverter from the
' input and gets a fresh terminal list. The optional background worker is polled throughout, and a
' pending cancellation leaves before anything is appended.
Imports Datentypen
Imports System.Xml.Serialization
Imports Galnelio.Interface.Elektrik
Imports Galnelio.Interface.Strangverschaltung

Namespace Galnelio
Partial Public Class Verschaltung
    Implements IXmlSerializable
    Implements IVerschaltung

#Region "Methoden"
    ''' <summary>
    ''' Aufbau von Verschaltung mit Modulverteiler
    ''' </summary>
    Friend Shared Sub SetzteEinstufigeModulVerteiler(ByRef p_ListeVerschaltungenMitZubehoer As List(Of Verschaltung), ByVal p_TechnischMoeglicheVerschaltung As Object, ByVal p_bgWorker As Object)

        Dim m_AnzahlMPPTracker As Integer
        Dim m_AnzahlModuleproString As Integer
        Dim m_AnzahlModulverteiler As Integer
        Dim m_AnzahlStraengeGesamt As Integer
        Dim m_ModulverteilerEbene1 As IModulverteiler
        Dim m_Verschaltung As Verschaltung
        Dim m_Teiler As Integer
        Dim m_AnzahlStraengeproModulverteiler As Integer
        Dim m_ZaehlerTracker As Integer
        Dim m_Verschalten As Boolean
        Dim m_AnzahlEingaengeproTracker() As Integer
        Dim m_AnzahlModulverteilerWR As Integer
        Dim m_ZaehlerEingang As Integer
        Dim m_MaxStraengeproModulverteiler As Integer
        Dim m_MaxStraengeZusammengefasst As Integer
        Dim m_MaxAnzahlModulverteiler As Integer
        Dim m_ModulverteilerEbene2 As IModulverteiler
        Dim m_ModulverteilerEbene3 As IModulverteiler
        Dim m_VerschaltungEbene1 As Verschaltung
        Dim m_AnzahlStraenge As Integer
        Dim m_ZaehlerMPPTracker As Integer
        Dim m_i As Integer
        Dim m_ZaehlerModulverteilerEbene1 As Integer
        Dim m_AnzahlZusammengefassteStraengeEbene1 As Integer
        Dim m_ZaehlerStrangVerschaltungEbene1 As Integer

        ' p_bgWorker is typed Object, so CancellationPending is called late-bound; a cancelled run
        ' returns with the result list unchanged.
        If Not p_bgWorker Is Nothing Then
            If p_bgWorker.CancellationPending() Then
                Exit Sub
            End If
        End If

        ' The branch depends on how many entries the inverter's ListMPPTracker holds, while the
        ' loop below runs up to the separate AnzahlMPPTracker property.
        If DirectCast(DirectCast(p_TechnischMoeglicheVerschaltung, Verschaltung).Wechselrichter, Artikel.Wechselrichter).ListMPPTracker.Count = 1 Then
            'Wechselrichter mit einem MPP-Tracker
            'Einlesen der Daten aus dem Generator
            m_AnzahlStraengeGesamt = DirectCast(p_TechnischMoeglicheVerschaltung, Verschaltung).Anschlussklemmenliste.StrangAnzahl
            ' The first terminal entry supplies the module count per string for every distributed
            ' string, so all strings are treated as equally long.
            m_AnzahlModuleproString = CType(DirectCast(p_TechnischMoeglicheVerschaltung, Verschaltung).Anschlussklemmenliste.ToArray(), Object())(0).AnzahlModule
            m_AnzahlMPPTracker = DirectCast(p_TechnischMoeglicheVerschaltung, Verschaltung).Wechselrichter.AnzahlMPPTracker

            ' A new object is filled instead of the input, so p_TechnischMoeglicheVerschaltung
            ' keeps its own terminal list for other callers.
            m_Verschaltung = New Verschaltung()
            m_Verschaltung.Modul = DirectCast(p_TechnischMoeglicheVerschaltung, Verschaltung).Modul
            m_Verschaltung.Wechselrichter = DirectCast(p_TechnischMoeglicheVerschaltung, Verschaltung).Wechselrichter 'Verschaltung den Wechselrichter zuweisen
            ' The Nothing check ensures Add below has a list to write into.
            If m_Verschaltung.Anschlussklemmenliste Is Nothing Then
                m_Verschaltung.Anschlussklemmenliste = New Anschlussklemmenliste()
            End If
            m_AnzahlModulverteiler = 0
            m_ModulverteilerEbene1 = Nothing

            ' Tries 1, 2, … distributors in turn and keeps the first count for which the database
            ' returns a fitting distributor.
            For m_Teiler = 1 To m_AnzahlMPPTracker
                If p_bgWorker IsNot Nothing Then
                    If p_bgWorker.CancellationPending() Then
                        Exit Sub
                    End If
                End If

                ' Strings per distributor, rounded up so the distributors cover all strings: 7
                ' strings with m_Teiler = 2 gives Ceiling(3.5) = 4.
                m_AnzahlStraengeproModulverteiler = CInt(Math.Ceiling(m_AnzahlStraengeGesamt / m_Teiler))
                ' The lookup is asked for a distributor with the computed number of strings for
                ' the given module; Nothing means no fitting one was found, and the next divisor
                ' is tried.
                m_ModulverteilerEbene1 = CType(ModPVscout.getModulverteilerAusDB(m_AnzahlStraengeproModulverteiler, False, m_Verschaltung.Modul, 1), IModulverteiler)
                If m_ModulverteilerEbene1 IsNot Nothing Then
                    'Stränge auf die Tracker verteilen
                    For m_ZaehlerTracker = 0 To m_AnzahlMPPTracker - 1
                        ' Fills the trackers in order: full groups first, then the remainder, then
                        ' empty entries. With 7 strings and 4 per group, tracker 0 gets 4, tracker
                        ' 1 gets 3, and any further trackers get 0. m_AnzahlStraengeGesamt is
                        ' reduced only here, so failed lookups do not consume strings.
                        If m_AnzahlStraengeGesamt >= m_AnzahlStraengeproModulverteiler Then
                            m_Verschaltung.Anschlussklemmenliste.Add(m_AnzahlMPPTracker, m_ZaehlerTracker, m_AnzahlModuleproString, m_AnzahlStraengeproModulverteiler, 0)
                            m_AnzahlStraengeGesamt = m_AnzahlStraengeGesamt - m_AnzahlStraengeproModulverteiler
                        ElseIf m_AnzahlStraengeGesamt < m_AnzahlStraengeproModulverteiler AndAlso m_AnzahlStraengeGesamt > 0 Then
                            m_Verschaltung.Anschlussklemmenliste.Add(m_AnzahlMPPTracker, m_ZaehlerTracker, m_AnzahlModuleproString, m_AnzahlStraengeGesamt, 0)
                            m_AnzahlStraengeGesamt = 0
                        Else
                            ' Every tracker gets an entry even without strings, so the terminal
                            ' list always has one entry per tracker index.
                            m_Verschaltung.Anschlussklemmenliste.Add(m_AnzahlMPPTracker, m_ZaehlerTracker, 0, 0, 0)
                        End If
                        ' The distributor count equals the divisor that succeeded, not the number
                        ' of trackers that actually received strings.
                        m_AnzahlModulverteiler = m_Teiler
                        If p_bgWorker IsNot Nothing Then
                            If p_bgWorker.CancellationPending() Then
                                Exit Sub
                            End If
                        End If
                    Next
                    ' Stops after the first successful divisor, so fewer, larger distributors are
                    ' preferred over more, smaller ones.
                    Exit For
                End If

                If p_bgWorker IsNot Nothing Then
                    If p_bgWorker.CancellationPending() Then
                        Exit Sub
                    End If
                End If
            Next

            ' If no divisor yielded a distributor, m_ModulverteilerEbene1 is still Nothing from
            ' the last lookup, and no variant is recorded.
            If m_ModulverteilerEbene1 IsNot Nothing Then
                m_Verschaltung.AddeModulverteiler(New Stufe.Modulverteiler(DirectCast(m_ModulverteilerEbene1, Artikel.Modulverteiler), m_AnzahlModulverteiler))
                ' The list is passed ByRef, so creating it here makes it visible to the caller
                ' when it was Nothing.
                If p_ListeVerschaltungenMitZubehoer Is Nothing Then
                    p_ListeVerschaltungenMitZubehoer = New List(Of Verschaltung)()
                End If
                'Daten für Auswertung sichern
                p_ListeVerschaltungenMitZubehoer.Add(m_Verschaltung)
            End If
        Else
            'Wechselrichter mit mehreren MPP-Trackern
            m_AnzahlEingaengeproTracker = CType(DirectCast(p_TechnischMoeglicheVerschaltung, Verschaltung).Wechselrichter.AnzahlECklemmenproMPPT, Integer()) 'Anzahl Eingänge pro Tracker
            ' The flag is set to True just before its test, so the multi-tracker block always
            ' runs.
            m_Verschalten = True
            If m_Verschalten Then
                m_VerschaltungEbene1 = New Verschaltung() 'Anlegen einer Verschaltung für die hieraus resultierenden Module
                m_VerschaltungEbene1.Wechselrichter = DirectCast(p_TechnischMoeglicheVerschaltung, Verschaltung).Wechselrichter 'Verschaltung den Wechselrichter zuweisen
                m_VerschaltungEbene1.Modul = DirectCast(p_TechnischMoeglicheVerschaltung, Verschaltung).Modul
                If m_VerschaltungEbene1.Anschlussklemmenliste Is Nothing Then
                    m_VerschaltungEbene1.Anschlussklemmenliste = New Anschlussklemmenliste()
                End If

                ' m_ZaehlerEingang numbers the inverter inputs continuously across all trackers,
                ' not per tracker.
                m_ZaehlerEingang = 0
                m_ModulverteilerEbene2 = Nothing
                m_AnzahlModulverteilerWR = 0
                ' The MinValue starts make the first value compared replace them.
                ' m_MaxStraengeproModulverteiler later selects the distributor type for the whole
                ' variant.
                m_MaxStraengeZusammengefasst = Integer.MinValue
                m_MaxStraengeproModulverteiler = Integer.MinValue
                m_MaxAnzahlModulverteiler = Integer.MinValue

                For m_ZaehlerMPPTracker = 0 To m_AnzahlEingaengeproTracker.GetLength(0) - 1
                    If p_bgWorker IsNot Nothing Then
                        If p_bgWorker.CancellationPending() Then
                            Exit Sub
                        End If
                    End If

                    ' The string count is taken from the input's terminal entry with the tracker's
                    ' index, so that list is expected to have at least one entry per tracker.
                    m_AnzahlStraenge = DirectCast(p_TechnischMoeglicheVerschaltung, Verschaltung).Anschlussklemmenliste.Item(m_ZaehlerMPPTracker).AnzahlStraenge
                    ' Direct connection needs all three: the strings fit the tracker's inputs,
                    ' there is at least one string, and the inverter allows single-string
                    ' connection. Otherwise strings are combined.
                    If m_AnzahlStraenge <= m_AnzahlEingaengeproTracker(m_ZaehlerMPPTracker) AndAlso m_AnzahlStraenge > 0 AndAlso CBool(DirectCast(p_TechnischMoeglicheVerschaltung, Verschaltung).Wechselrichter.Einzelstranganschluss) Then
                        'Jeder Strang erhält einen eigenen Eingang am Wechselrichter
                        For m_i = 0 To m_AnzahlEingaengeproTracker(m_ZaehlerMPPTracker) - 1
                            ' Each input gets one string while strings remain. The remaining
                            ' inputs get empty entries, so this tracker adds exactly as many
                            ' entries as it has inputs.
                            If m_AnzahlStraenge > 0 Then
                                m_VerschaltungEbene1.Anschlussklemmenliste.Add(DirectCast(p_TechnischMoeglicheVerschaltung, Verschaltung).Wechselrichter.AnzahlMPPTracker, m_ZaehlerEingang, DirectCast(p_TechnischMoeglicheVerschaltung, Verschaltung).Anschlussklemmenliste.Item(m_ZaehlerMPPTracker).AnzahlModule, 1, m_ZaehlerMPPTracker)
                                m_AnzahlStraenge = m_AnzahlStraenge - 1
                            Else
                                m_VerschaltungEbene1.Anschlussklemmenliste.Add(DirectCast(p_TechnischMoeglicheVerschaltung, Verschaltung).Wechselrichter.AnzahlMPPTracker, m_ZaehlerEingang, 0, 0, m_ZaehlerMPPTracker)
                                m_AnzahlStraenge = 0
                            End If
                            m_ZaehlerEingang = m_ZaehlerEingang + 1
                        Next
                    Else
                        'Stränge werden über Modulverteiler zusammengefasst
                        For m_ZaehlerModulverteilerEbene1 = 0 To m_AnzahlEingaengeproTracker(m_ZaehlerMPPTracker) - 1
                            If p_bgWorker IsNot Nothing Then
                                If p_bgWorker.CancellationPending() Then
                                    Exit Sub
                                End If
                            End If

                            ' Tries 1, 2, … distributors per tracker. With 5 strings: index 0 asks
                            ' for 5 per distributor, and index 1 asks for Ceiling(5/2) = 3.
                            m_AnzahlZusammengefassteStraengeEbene1 = CInt(Math.Ceiling(m_AnzahlStraenge / (m_ZaehlerModulverteilerEbene1 + 1)))
                            If m_MaxStraengeZusammengefasst < m_AnzahlZusammengefassteStraengeEbene1 Then
                                m_MaxStraengeZusammengefasst = m_AnzahlZusammengefassteStraengeEbene1
                            End If
                            If m_MaxAnzahlModulverteiler < m_ZaehlerModulverteilerEbene1 + 1 Then
                                m_MaxAnzahlModulverteiler = m_ZaehlerModulverteilerEbene1 + 1
                            End If

                            ' Once a tracker's strings are used up, no lookup is made, and the
                            ' ElseIf below adds empty entries for the remaining inputs.
                            If m_AnzahlStraenge > 0 Then
                                m_ModulverteilerEbene2 = CType(ModPVscout.getModulverteilerAusDB(m_AnzahlZusammengefassteStraengeEbene1, False, m_VerschaltungEbene1.Modul, 1), IModulverteiler)
                            Else
                                m_ModulverteilerEbene2 = Nothing
                            End If

                            ' Only a successful lookup raises the maximum group size, which
                            ' decides the distributor type chosen after the tracker loop.
                            If m_ModulverteilerEbene2 IsNot Nothing Then
                                If m_MaxStraengeproModulverteiler < m_AnzahlZusammengefassteStraengeEbene1 Then
                                    m_MaxStraengeproModulverteiler = m_AnzahlZusammengefassteStraengeEbene1
                                End If
                                If m_AnzahlStraenge > 0 Then
                                    ' Creates one entry per distributor of this try, each on its
                                    ' own input. Every entry counts as a distributor, and
                                    ' afterwards the remaining strings are 0. Later tries then
                                    ' fall through to empty entries, so a successful tracker again
                                    ' adds exactly its input count.
                                    For m_ZaehlerStrangVerschaltungEbene1 = 0 To m_ZaehlerModulverteilerEbene1
                                        If p_bgWorker IsNot Nothing Then
                                            If p_bgWorker.CancellationPending() Then
                                                Exit Sub
                                            End If
                                        End If

                                        ' Full groups take m_AnzahlZusammengefassteStraengeEbene1
                                        ' strings, and the last group takes the remainder. With 5
                                        ' strings over 2 distributors this gives 3 and 2.
                                        If m_AnzahlStraenge >= m_AnzahlZusammengefassteStraengeEbene1 Then
                                            m_VerschaltungEbene1.Anschlussklemmenliste.Add(DirectCast(p_TechnischMoeglicheVerschaltung, Verschaltung).Wechselrichter.AnzahlMPPTracker, m_ZaehlerEingang, DirectCast(p_TechnischMoeglicheVerschaltung, Verschaltung).Anschlussklemmenliste.Item(m_ZaehlerMPPTracker).AnzahlModule, m_AnzahlZusammengefassteStraengeEbene1, m_ZaehlerMPPTracker)
                                            m_AnzahlStraenge = m_AnzahlStraenge - m_AnzahlZusammengefassteStraengeEbene1
                                            m_AnzahlModulverteilerWR = m_AnzahlModulverteilerWR + 1
                                        ElseIf m_AnzahlStraenge < m_AnzahlZusammengefassteStraengeEbene1 AndAlso m_AnzahlZusammengefassteStraengeEbene1 > 0 Then
                                            m_VerschaltungEbene1.Anschlussklemmenliste.Add(DirectCast(p_TechnischMoeglicheVerschaltung, Verschaltung).Wechselrichter.AnzahlMPPTracker, m_ZaehlerEingang, DirectCast(p_TechnischMoeglicheVerschaltung, Verschaltung).Anschlussklemmenliste.Item(m_ZaehlerMPPTracker).AnzahlModule, m_AnzahlStraenge, m_ZaehlerMPPTracker)
                                            m_AnzahlStraenge = 0
                                            m_AnzahlModulverteilerWR = m_AnzahlModulverteilerWR + 1
                                        End If
                                        ' The input counter advances for every distributor entry
                                        ' of this try.
                                        m_ZaehlerEingang = m_ZaehlerEingang + 1

                                        If p_bgWorker IsNot Nothing Then
                                            If p_bgWorker.CancellationPending() Then
                                                Exit Sub
                                            End If
                                        End If
                                    Next
                                End If
                            ElseIf m_AnzahlStraenge = 0 Then
                                ' An empty entry keeps the input numbering aligned when this
                                ' tracker has no strings left.
                                m_VerschaltungEbene1.Anschlussklemmenliste.Add(DirectCast(p_TechnischMoeglicheVerschaltung, Verschaltung).Wechselrichter.AnzahlMPPTracker, m_ZaehlerEingang, 0, 0, m_ZaehlerMPPTracker)
                                m_ZaehlerEingang = m_ZaehlerEingang + 1
                            End If

                            If p_bgWorker IsNot Nothing Then
                                If p_bgWorker.CancellationPending() Then
                                    Exit Sub
                                End If
                            End If
                        Next
                    End If

                    If p_bgWorker IsNot Nothing Then
                        If p_bgWorker.CancellationPending() Then
                            Exit Sub
                        End If
                    End If
                Next

                ' A single distributor type, sized for the largest group found over all trackers,
                ' is looked up for the whole variant.
                m_ModulverteilerEbene3 = CType(ModPVscout.getModulverteilerAusDB(m_MaxStraengeproModulverteiler, False, m_VerschaltungEbene1.Modul, 1), IModulverteiler)
                ' The variant is kept only if it has as many terminal entries as the input. A
                ' tracker whose strings never found a distributor adds no entries and so makes the
                ' counts differ.
                If m_VerschaltungEbene1.Anschlussklemmenliste.Count = DirectCast(p_TechnischMoeglicheVerschaltung, Verschaltung).Anschlussklemmenliste.Count Then
                    If m_ModulverteilerEbene3 IsNot Nothing Then
                        ' A variant in which every string went to its own input counts no
                        ' distributors and is not recorded here.
                        If m_AnzahlModulverteilerWR > 0 Then
                            m_VerschaltungEbene1.AddeModulverteiler(New Stufe.Modulverteiler(DirectCast(m_ModulverteilerEbene3, Artikel.Modulverteiler), m_AnzahlModulverteilerWR))
                            If p_ListeVerschaltungenMitZubehoer Is Nothing Then
                                p_ListeVerschaltungenMitZubehoer = New List(Of Verschaltung)()
                            End If
                            'Daten für Auswertung sichern
                            p_ListeVerschaltungenMitZubehoer.Add(m_VerschaltungEbene1)
                        End If
                    End If
                End If
            End If
        End If

    End Sub

#End Region


End Class
End Namespace
