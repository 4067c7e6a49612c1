' Derives, from one technically feasible wiring, an alternative wiring in which pairs of strings
' share an inverter input through Y connectors, and appends it to the caller's list of wirings
' with accessories. For an inverter with one MPP tracker, all strings are packed two per input in
' ascending input order. For several trackers, each tracker's strings are placed on that tracker's
' inputs, with input numbers running on across trackers. The branch plug and socket are then
' looked up from the database by connection system, and the result is kept only when at least one
' Y connector is used and both parts were found. The cancellation flag of a background worker is
' polled throughout, and cancelling leaves the list untouched.
Option Strict Off
Option Explicit On

Imports System.Xml.Serialization

Imports Galnelio.Artikel
Imports Galnelio.Artikel.Kabel

Imports Datentypen

Imports Galnelio.Typ
Imports Galnelio.Typ.Serienverschaltung

Imports Galnelio.Interface.Strangverschaltung

Namespace Galnelio
Partial Public Class Verschaltung

    Implements IXmlSerializable, IVerschaltung

#Region "Eigenschaften"

#End Region

#Region "Methoden"

    ''' <summary>
    ''' The list is ByRef so that a Nothing list can be created here and handed back; it is only
    ''' created when something is added. p_TechnischMoeglicheVerschaltung must be a Verschaltung
    ''' whose Wechselrichter is a Wechselrichter. p_bgWorker may be Nothing or any object with a
    ''' CancellationPending property, which is read by late binding because Option Strict is Off. An
    ''' inverter with zero MPP trackers matches neither branch, so the call returns with no effect.
    ''' </summary>
    Friend Shared Sub SetzeYSteckerEinstufig(ByRef p_ListeVerschaltungenMitZubehoer As List(Of Verschaltung), _
                                        ByVal p_TechnischMoeglicheVerschaltung As Object, _
                                        ByVal p_bgWorker As Object)

            Dim anschlussYStrang1 As Typ.Anschluss
            Dim intAnzahlStrang As Integer
            Dim intKlemmenNummer As Integer
            Dim intStrangzahlRest As Integer
            Dim intAnzahlYSteckerYStrang1 As Integer
            Dim VerschaltungWithVerbindungssytemYStrang1 As Verschaltung
            Dim intEingangCount As Integer
            Dim boolVerschaltungMoeglich As Boolean
            Dim intMaxModulZahlProString As Integer()
            Dim intMPPCount As Integer
            Dim anschlussYStrang2 As Typ.Anschluss
            Dim intAnzahlYSteckerYStrang2 As Integer
            Dim intEingangIndex As Integer
            Dim VerschaltungWithVerbindungssytemYStrang2 As Verschaltung
            Dim intStrangzahl As Integer
            Dim MPPTrackerCount As Integer

            ' Checked before any work is done, so a cancelled search builds nothing.
            If Not p_bgWorker Is Nothing Then
                If p_bgWorker.CancellationPending = True Then
                    Exit Sub
                End If
            End If

            If CType(CType(p_TechnischMoeglicheVerschaltung, Verschaltung).Wechselrichter, Wechselrichter).ListMPPTracker.Count = 1 Then
                ' Wechselrichter mit einem MPP Tracker: je zwei Stränge über einen Y-Stecker auf einen Eingang
                intStrangzahlRest = CType(p_TechnischMoeglicheVerschaltung, Verschaltung).Anschlussklemmen.getAnzahlStraenge()
                ' Throws if Anschlussklemmen is empty, so at least one terminal is required. The
                ' strings of all terminal entries are added up, and all of them are wired under the
                ' first terminal's Nummer.
                intKlemmenNummer = CType(p_TechnischMoeglicheVerschaltung, Verschaltung).Anschlussklemmen.ToArray()(0).AnzahlModuleProString
                ' AnzahlStrang serves as the number of inverter inputs here; it bounds the loop
                ' below and is passed to every SetzeAnschluss call in this branch.
                intAnzahlStrang = CType(p_TechnischMoeglicheVerschaltung, Verschaltung).Wechselrichter.AnzahlStrang

                ' Reichen die Eingänge auch mit Y-Steckern nicht aus, ist keine Verschaltung möglich
                If Math.Ceiling(intStrangzahlRest / 2) > intAnzahlStrang Then
                    ' With two strings per input, the inputs needed are ceil(strings / 2). For
                    ' example, 7 strings need 4 inputs and are rejected on an inverter with 3,
                    ' while 6 strings on 3 inputs pass.
                    Exit Sub
                End If

                ' The new Verschaltung takes only the inverter and connection system from the
                ' input wiring; its terminal list is rebuilt from scratch below.
                VerschaltungWithVerbindungssytemYStrang1 = New Verschaltung
                VerschaltungWithVerbindungssytemYStrang1.Verbindungssystem = CType(p_TechnischMoeglicheVerschaltung, Verschaltung).Verbindungssystem
                VerschaltungWithVerbindungssytemYStrang1.Wechselrichter = CType(p_TechnischMoeglicheVerschaltung, Verschaltung).Wechselrichter
                ' Guarantees a terminal list to call SetzeAnschluss on, whether or not the
                ' constructor already creates one.
                If VerschaltungWithVerbindungssytemYStrang1.Anschlussklemmen Is Nothing Then
                    VerschaltungWithVerbindungssytemYStrang1.Anschlussklemmen = New Anschlussklemmenliste
                End If

                ' Counts the inputs fed by two strings, which equals the number of Y connectors
                ' needed.
                intAnzahlYSteckerYStrang1 = 0

                ' Anzahl der vorhandenen Eingänge
                For intEingangCount = 0 To intAnzahlStrang - 1
                    If Not p_bgWorker Is Nothing Then
                        If p_bgWorker.CancellationPending = True Then
                            Exit Sub
                        End If
                    End If

                    ' Inputs are filled greedily in order. With 5 strings and 3 inputs, input 0
                    ' gets 2 (rest 3), input 1 gets 2 (rest 1) and input 2 gets 1, which gives 2 Y
                    ' connectors. Every occupied input receives the first terminal's
                    ' AnzahlModuleProString, and the last argument is always 0 here, where the
                    ' multi-tracker branch passes the tracker index.
                    If intStrangzahlRest >= 2 Then
                        ' Zwei Stränge über Y-Stecker auf den Eingang
                        VerschaltungWithVerbindungssytemYStrang1.Anschlussklemmen.SetzeAnschluss(intAnzahlStrang, intEingangCount, intKlemmenNummer, 2, 0)
                        intStrangzahlRest -= 2
                        intAnzahlYSteckerYStrang1 += 1
                    ElseIf intStrangzahlRest = 1 Then
                        ' Ein Strang direkt auf den Eingang
                        VerschaltungWithVerbindungssytemYStrang1.Anschlussklemmen.SetzeAnschluss(intAnzahlStrang, intEingangCount, intKlemmenNummer, 1, 0)
                        intStrangzahlRest -= 1
                    Else
                        ' Eingang bleibt frei
                        VerschaltungWithVerbindungssytemYStrang1.Anschlussklemmen.SetzeAnschluss(intAnzahlStrang, intEingangCount, 0, 0, 0)
                    End If

                    ' Checked again after each input, so a cancel takes effect within one input's
                    ' work and the partial wiring is discarded.
                    If Not p_bgWorker Is Nothing Then
                        If p_bgWorker.CancellationPending = True Then
                            Exit Sub
                        End If
                    End If
                Next

                ' The connection system is cloned and cast to Typ.Anschluss to serve as the lookup
                ' key for the branch plug (ABZWEIGSTECKER) and branch socket (ABZWEIGBUCHSE).
                anschlussYStrang1 = CType(VerschaltungWithVerbindungssytemYStrang1.Verbindungssystem.Clone(), Typ.Anschluss)
                ' In this branch the YStecker is built even when the count is 0; the count test
                ' below then keeps such a wiring out of the list.
                VerschaltungWithVerbindungssytemYStrang1.YStecker = New Stufe.YStecker(CType(ModPVscout.getVerbindungAusDB(anschlussYStrang1, Typ.Stecker.ABZWEIGSTECKER), Artikel.Verbindung), CType(ModPVscout.getVerbindungAusDB(anschlussYStrang1, Typ.Stecker.ABZWEIGBUCHSE), Artikel.Verbindung), intAnzahlYSteckerYStrang1)

                ' Y-Stecker ohne Stecker oder Buchse ist unbrauchbar
                If VerschaltungWithVerbindungssytemYStrang1.YStecker IsNot Nothing _
                    AndAlso (VerschaltungWithVerbindungssytemYStrang1.YStecker.SteckerVerbindung Is Nothing _
                    OrElse VerschaltungWithVerbindungssytemYStrang1.YStecker.BuchseVerbindung Is Nothing) Then
                    ' Clearing the YStecker also skips the ElseIf, so this wiring is not added.
                    VerschaltungWithVerbindungssytemYStrang1.YStecker = Nothing
                ElseIf intAnzahlYSteckerYStrang1 > 0 Then
                    ' Liste instanzieren
                    If p_ListeVerschaltungenMitZubehoer Is Nothing Then
                        p_ListeVerschaltungenMitZubehoer = New List(Of Verschaltung)
                    End If

                    ' Verschaltung in Liste für mit Zubehör aufnehmen
                    p_ListeVerschaltungenMitZubehoer.Add(VerschaltungWithVerbindungssytemYStrang1)
                End If

            ElseIf CType(CType(p_TechnischMoeglicheVerschaltung, Verschaltung).Wechselrichter, Wechselrichter).ListMPPTracker.Count > 1 Then
                ' Wechselrichter mit zwei oder mehr MPP Trackern
                intMaxModulZahlProString = CType(CType(p_TechnischMoeglicheVerschaltung, Verschaltung).Wechselrichter.AnzahlMaxModuleProString, Integer())

                ' AnzahlMaxModuleProString is read as one entry per MPP tracker and compared
                ' against string counts, so each entry acts as that tracker's number of inputs;
                ' the array length sets how many trackers are processed.
                boolVerschaltungMoeglich = True

                ' Prüfung: Reichen die Eingänge jedes MPP Trackers mit Y-Steckern aus?
                For intMPPCount = 0 To intMaxModulZahlProString.GetLength(0) - 1
                    If Not p_bgWorker Is Nothing Then
                        If p_bgWorker.CancellationPending = True Then
                            Exit Sub
                        End If
                    End If

                    ' Terminal entry i is read as the strings of tracker i, so the terminal list
                    ' needs at least as many entries as the array. A tracker with 2 inputs and 5
                    ' strings needs ceil(2.5) = 3 inputs and fails; with 4 strings it passes.
                    If Math.Ceiling(CType(p_TechnischMoeglicheVerschaltung, Verschaltung).Anschlussklemmen.Item(intMPPCount).AnzahlStrings / 2) > intMaxModulZahlProString(intMPPCount) Then
                        boolVerschaltungMoeglich = False
                        ' A single tracker that cannot take its strings rejects the whole wiring,
                        ' and the remaining trackers are not examined.
                        Exit Sub
                    End If

                    If Not p_bgWorker Is Nothing Then
                        If p_bgWorker.CancellationPending = True Then
                            Exit Sub
                        End If
                    End If
                Next

                If boolVerschaltungMoeglich Then
                    VerschaltungWithVerbindungssytemYStrang2 = New Verschaltung
                    VerschaltungWithVerbindungssytemYStrang2.Wechselrichter = CType(p_TechnischMoeglicheVerschaltung, Verschaltung).Wechselrichter
                    VerschaltungWithVerbindungssytemYStrang2.Verbindungssystem = CType(p_TechnischMoeglicheVerschaltung, Verschaltung).Verbindungssystem
                    If VerschaltungWithVerbindungssytemYStrang2.Anschlussklemmen Is Nothing Then
                        VerschaltungWithVerbindungssytemYStrang2.Anschlussklemmen = New Anschlussklemmenliste
                    End If

                    ' intEingangIndex runs across all trackers. With 3 and 2 inputs, tracker 0
                    ' uses inputs 0 to 2 and tracker 1 uses 3 and 4.
                    intEingangIndex = 0
                    intAnzahlYSteckerYStrang2 = 0

                    ' Anzahl der vorhandenen MPP Tracker
                    For MPPTrackerCount = 0 To intMaxModulZahlProString.GetLength(0) - 1
                        If Not p_bgWorker Is Nothing Then
                            If p_bgWorker.CancellationPending = True Then
                                Exit Sub
                            End If
                        End If

                        intStrangzahl = CType(p_TechnischMoeglicheVerschaltung, Verschaltung).Anschlussklemmen.Item(MPPTrackerCount).AnzahlStrings

                        ' Strings are wired singly only when they fit one per input, there is at
                        ' least one, and the inverter settings allow single connection; every
                        ' other case, including an empty tracker, goes to the pairing loop. With 2
                        ' strings on 3 inputs, they go to inputs 0 and 1 when single connection is
                        ' allowed, and share input 0 through one Y connector when it is not.
                        If intStrangzahl <= intMaxModulZahlProString(MPPTrackerCount) _
                            AndAlso intStrangzahl > 0 _
                            AndAlso VerschaltungWithVerbindungssytemYStrang2.Wechselrichter.Einstellungen.EinzelanschlussMoeglich Then
                            ' Jeder Strang auf einen eigenen Eingang
                            For intEingangCount = 0 To intMaxModulZahlProString(MPPTrackerCount) - 1
                                If intStrangzahl > 0 Then
                                    ' Each occupied input gets the tracker's
                                    ' AnzahlModuleProString, a string count of 1 and the tracker
                                    ' index.
                                    VerschaltungWithVerbindungssytemYStrang2.Anschlussklemmen.SetzeAnschluss(VerschaltungWithVerbindungssytemYStrang2.Wechselrichter.AnzahlStrang, intEingangIndex, CType(p_TechnischMoeglicheVerschaltung, Verschaltung).Anschlussklemmen.Item(MPPTrackerCount).AnzahlModuleProString, 1, MPPTrackerCount)
                                    intStrangzahl -= 1
                                Else
                                    ' Spare inputs still receive the tracker's
                                    ' AnzahlModuleProString but a string count of 0, whereas the
                                    ' pairing loop passes 0 for both.
                                    VerschaltungWithVerbindungssytemYStrang2.Anschlussklemmen.SetzeAnschluss(VerschaltungWithVerbindungssytemYStrang2.Wechselrichter.AnzahlStrang, intEingangIndex, CType(p_TechnischMoeglicheVerschaltung, Verschaltung).Anschlussklemmen.Item(MPPTrackerCount).AnzahlModuleProString, 0, MPPTrackerCount)
                                    intStrangzahl = 0
                                End If

                                ' Advanced for every input, occupied or not, so each tracker uses
                                ' up exactly its entry's worth of input numbers.
                                intEingangIndex += 1
                            Next
                        Else
                            ' Stränge paarweise über Y-Stecker auf die Eingänge
                            For intEingangCount = 0 To intMaxModulZahlProString(MPPTrackerCount) - 1
                                If Not p_bgWorker Is Nothing Then
                                    If p_bgWorker.CancellationPending = True Then
                                        Exit Sub
                                    End If
                                End If

                                If intStrangzahl > 0 Then
                                    If intStrangzahl > 1 Then
                                        ' Pairs are taken first, so an odd count leaves its single
                                        ' string on the last occupied input; 5 strings on 3 inputs
                                        ' become 2, 2 and 1, with 2 Y connectors.
                                        VerschaltungWithVerbindungssytemYStrang2.Anschlussklemmen.SetzeAnschluss(VerschaltungWithVerbindungssytemYStrang2.Wechselrichter.AnzahlStrang, intEingangIndex, CType(p_TechnischMoeglicheVerschaltung, Verschaltung).Anschlussklemmen.Item(MPPTrackerCount).AnzahlModuleProString, 2, MPPTrackerCount)
                                        intStrangzahl -= 2
                                        intAnzahlYSteckerYStrang2 += 1
                                    Else
                                        VerschaltungWithVerbindungssytemYStrang2.Anschlussklemmen.SetzeAnschluss(VerschaltungWithVerbindungssytemYStrang2.Wechselrichter.AnzahlStrang, intEingangIndex, CType(p_TechnischMoeglicheVerschaltung, Verschaltung).Anschlussklemmen.Item(MPPTrackerCount).AnzahlModuleProString, 1, MPPTrackerCount)
                                        intStrangzahl -= 1
                                    End If
                                Else
                                    ' Empty inputs, including all inputs of a tracker with no
                                    ' strings, are recorded with 0 modules and 0 strings under the
                                    ' tracker index.
                                    VerschaltungWithVerbindungssytemYStrang2.Anschlussklemmen.SetzeAnschluss(VerschaltungWithVerbindungssytemYStrang2.Wechselrichter.AnzahlStrang, intEingangIndex, 0, 0, MPPTrackerCount)
                                End If

                                intEingangIndex += 1

                                If Not p_bgWorker Is Nothing Then
                                    If p_bgWorker.CancellationPending = True Then
                                        Exit Sub
                                    End If
                                End If
                            Next
                        End If

                        If Not p_bgWorker Is Nothing Then
                            If p_bgWorker.CancellationPending = True Then
                                Exit Sub
                            End If
                        End If
                    Next

                    ' The same lookup key as in the single-tracker branch; the YStecker count here
                    ' is summed over all trackers.
                    anschlussYStrang2 = CType(VerschaltungWithVerbindungssytemYStrang2.Verbindungssystem.Clone(), Typ.Anschluss)

                    ' Unlike the single-tracker branch, no YStecker is built when no input uses
                    ' one. A wiring in which every tracker was wired singly is therefore not
                    ' added.
                    If intAnzahlYSteckerYStrang2 > 0 Then
                        ModPVscout.getVerbindungAusDB(anschlussYStrang2, Typ.Stecker.ABZWEIGSTECKER)
                        VerschaltungWithVerbindungssytemYStrang2.YStecker = New Stufe.YStecker(CType(ModPVscout.getVerbindungAusDB(anschlussYStrang2, Typ.Stecker.ABZWEIGSTECKER), Artikel.Verbindung), CType(ModPVscout.getVerbindungAusDB(anschlussYStrang2, Typ.Stecker.ABZWEIGBUCHSE), Artikel.Verbindung), intAnzahlYSteckerYStrang2)
                    Else
                        VerschaltungWithVerbindungssytemYStrang2.YStecker = Nothing
                    End If

                    ' Y-Stecker ohne Stecker oder Buchse ist unbrauchbar
                    If VerschaltungWithVerbindungssytemYStrang2.YStecker IsNot Nothing _
                        AndAlso (VerschaltungWithVerbindungssytemYStrang2.YStecker.SteckerVerbindung Is Nothing _
                        OrElse VerschaltungWithVerbindungssytemYStrang2.YStecker.BuchseVerbindung Is Nothing) Then
                        ' A missing plug or socket in the database discards the Y-connector
                        ' alternative for this wiring entirely.
                        VerschaltungWithVerbindungssytemYStrang2.YStecker = Nothing
                    ElseIf intAnzahlYSteckerYStrang2 > 0 Then
                        ' Liste instanzieren
                        If p_ListeVerschaltungenMitZubehoer Is Nothing Then
                            p_ListeVerschaltungenMitZubehoer = New List(Of Verschaltung)
                        End If

                        ' Verschaltung in Liste für mit Zubehör aufnehmen
                        p_ListeVerschaltungenMitZubehoer.Add(VerschaltungWithVerbindungssytemYStrang2)
                    End If
                End If
            End If

    End Sub

#End Region

End Class
End Namespace
