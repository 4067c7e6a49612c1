' Part of the partial Verschaltung class: the code assigns a plan's strings to the inverter's
' input terminals and picks module distributors, DC isolators and Y connectors from catalogue
' lookups. Ratings are compared with the module's open-circuit voltage at the minimum module
' temperature and its short-circuit current at the maximum module temperature, multiplied by
' modules per string or strings per input. The three private methods fill the shared
' Anschlussklemmenliste and then set Freischalterliste, Modulverteilerliste or YSteckerliste from
' it. The two public methods spread a block of strings round-robin over one MPP tracker's
' terminals and report how many terminals a tracker has.
Option Strict On
Imports System.Xml.Serialization
Imports Datentypen

Namespace Galnelio
Partial Public Class Verschaltung
    Implements IXmlSerializable, Galnelio.[Interface].Strangverschaltung.IVerschaltung

#Region "Fields"

#End Region

#Region "Methods"

    ''' <summary>
    ''' setzt die Anschlussklemmen des Wechselrichters, wenn keine Modulverteiler benötigt werden
    ''' </summary>
    ''' <param name="p_anzPVModuleProString"></param>
    ''' <param name="p_anzStrings"></param>
    ''' <remarks></remarks>
    Private Sub setzeanschlussklemmenHerstellerUnabhängigwennkeineMVbenoetigt(ByVal p_anzPVModuleProString As Integer, ByVal p_anzStrings As Integer, ByVal p_DCFreischalterErforderlich As Boolean)
        ' Any exception is caught and discarded, so a failure part way leaves whatever terminal
        ' entries were already added and sets no isolator stage.
        Try
            If Me.Anschlussklemmenliste Is Nothing Then
                Me.Anschlussklemmenliste = New Anschlussklemmenliste
            End If
            ' With an isolator, every string is bundled onto terminal 0 and every other terminal
            ' is recorded as empty. Without one, each string gets a terminal of its own.
            If p_DCFreischalterErforderlich Then
                ' Each Add passes the inverter's terminal count minus one, the terminal index, the
                ' modules per string, the strings on that terminal and tracker index 0.
                Me.Anschlussklemmenliste.Add(Me.Wechselrichter.Anschlussklemmen - 1, 0, p_anzPVModuleProString, p_anzStrings, 0)
                For i As Integer = 1 To Me.Wechselrichter.Anschlussklemmen - 1
                    Me.Anschlussklemmenliste.Add(Me.Wechselrichter.Anschlussklemmen - 1, i, 0, 0, 0)
                Next
            Else
                ' Example: 3 strings on a 6-terminal inverter give terminals 0 to 2 one string
                ' each, and the next loop gives terminals 3 to 5 zero strings. If there are more
                ' strings than terminals, the second loop does not run.
                For j As Integer = 0 To p_anzStrings - 1
                    Me.Anschlussklemmenliste.Add(Me.Wechselrichter.Anschlussklemmen - 1, j, p_anzPVModuleProString, 1, 0)
                Next

                'Rest ab Anzahl Strings Anschlussklemmen auf null
                For iAnschlussklemme As Integer = p_anzStrings To Me.Wechselrichter.Anschlussklemmen - 1
                    Me.Anschlussklemmenliste.Add(Me.Wechselrichter.Anschlussklemmen - 1, iAnschlussklemme, 0, 0, 0)
                Next
            End If

            ' The isolator is sized from terminal 0. Voltage is the cold Uoc times the modules on
            ' terminal 0, and current is the hot Isc times the list's total AnzahlStrings.
            If p_DCFreischalterErforderlich Then
                ' If terminal 0 has no entry, no lookup is made and Freischalterliste is left as
                ' it was.
                If Not Me.Anschlussklemmenliste(0) Is Nothing Then
                    Dim dcFreischalter As Global.PVscout.Artikel.Freischalter = CType(ModPVscout.getDCFreischalterAusDB( _
                        CSng(Me.PVModul.getUoc_V(ModPVscout.getMinTemperaturModulUoc_grad(), 1000D, False) * Me.Anschlussklemmenliste(0).AnzahlPVModule), _
                        CSng(Me.PVModul.getIsc_A(ModPVscout.getMaxTemperaturModul_grad(), 1000D, False) * Me.Anschlussklemmenliste.AnzahlStrings), _
                        p_anzStrings, False, False), Global.PVscout.Artikel.Freischalter)
                    ' When the catalogue has no matching isolator, the m_arrAnschlussklemmen field
                    ' is set to Nothing instead of creating an isolator stage.
                    If dcFreischalter IsNot Nothing Then
                        Me.Freischalterliste = New Galnelio.Stufe.Freischalter(dcFreischalter, 1)
                    Else
                        Me.m_arrAnschlussklemmen = Nothing
                    End If
                End If
            End If

        Catch ex As Exception
        End Try


    End Sub

    ''' <summary>
    ''' setzt die Modulverteiler wenn kein DC-Freischalter vorhanden ist, der zu der Auslegung passt, bei allen Wechselrichtern
    ''' </summary>
    ''' <param name="p_anzPVModuleProString">i: Die Anzahl der PV Module pro String im Strang, der hinter den Modulverteilern abgeht und an den Wechselrichter angeschlossen wird</param>
    ''' <param name="p_anzStrings">i: die gesamt Anzahl an Strings im Strang, die an den Wechselrichter angeschlossen werden</param>
    ''' <param name="p_anzStraengeAufAlleModulverteiler">i: Die Anzahl der gesamt zur auf alle zur Verfügung stehenden Modulverteiler aufzuteilenden Strings</param>
    ''' <remarks></remarks>
    Private Sub setzeModulverteilerWennKeinDCFreischalterVorhanden(ByVal p_anzPVModuleProString As Integer, ByVal p_anzStrings As Integer, ByVal p_anzStraengeAufAlleModulverteiler As Integer, ByVal p_DCFreischalterErforderlich As Boolean)
        ' As above, exceptions are swallowed and partial results remain.
        Try
            Const maxPruefungsIntrvall As Integer = 18
            ' The candidate input capacities are 18 down to 2 in steps of two, nine values in all.
            Dim arrPruefAnzahlmoeglicherAnschluesse As Integer() = {maxPruefungsIntrvall, maxPruefungsIntrvall - 2, maxPruefungsIntrvall - (2 * 2), maxPruefungsIntrvall - (2 * 3), maxPruefungsIntrvall - (2 * 4), maxPruefungsIntrvall - (2 * 5), maxPruefungsIntrvall - (2 * 6), maxPruefungsIntrvall - (2 * 7), maxPruefungsIntrvall - (2 * 8)}
            Dim i As Integer = 0
            ' i is the number of terminals and distributors being tried, counting up from 1. The
            ' Exit For statements below only leave the capacity loop. The outer loop stops early
            ' only when DoKlemmenunabhaengierenNachtraegeliches is true; otherwise the next i runs
            ' again, adds more entries and reassigns Modulverteilerliste.
            For i = 1 To Me.Wechselrichter.Anschlussklemmen
                For Each alleMoeglichenAnzahleinGespiegeltemRing As Integer In arrPruefAnzahlmoeglicherAnschluesse
                    ' The list is created lazily on the first pass.
                    If Me.Anschlussklemmenliste Is Nothing Then
                        Me.Anschlussklemmenliste = New Anschlussklemmenliste
                    End If

                    'die Strangzahl pro Modulverteiler
                    Dim strangzahlProModulverteiler As Decimal = Math.Ceiling(CDec(p_anzStraengeAufAlleModulverteiler) / i)

                    ' Both sides of And are evaluated. Because capacities are tried largest first,
                    ' if 18 fails the ratio test then every smaller capacity fails too. Example:
                    ' 20 strings fail at i = 1 (20/18 > 1) but pass at i = 2 with 10 strings per
                    ' distributor, if 10 × Isc is within the inverter's maximum input current.
                    If strangzahlProModulverteiler * Me.PVModul.Isc_A <= Me.Wechselrichter.MaxEingangsstrom And p_anzStraengeAufAlleModulverteiler / alleMoeglichenAnzahleinGespiegeltemRing <= i Then
                        Dim gespiegelt As Boolean = False
                        If strangzahlProModulverteiler * i * Me.PVModul.Impp_A > 10 And Me.Strang.IsGespiegelteAnschlussklemmenverteilung Then
                            gespiegelt = True
                        End If
                        ' The lookup argument depends only on strings per distributor, not on the
                        ' capacity being tried. The capacity only changes the ratio test above.
                        Dim geeigneterModulverteiler As Galnelio.Artikel.Modulverteiler = CType(ModPVscout.getModulverteilermitMinAnzEingaenge(CInt(strangzahlProModulverteiler)), Galnelio.Artikel.Modulverteiler)
                        ' The distributor's ratings are checked against the temperature-corrected
                        ' current of its strings and the voltage of one string.
                        If geeigneterModulverteiler IsNot Nothing _
                            AndAlso (geeigneterModulverteiler.EingangstromMax >= CDbl(Me.PVModul.getIsc_A(ModPVscout.getMaxTemperaturModul_grad(), 1000D, False) * strangzahlProModulverteiler) _
                            And geeigneterModulverteiler.EingangsspannungMax >= CDbl(Me.PVModul.getUoc_V(ModPVscout.getMinTemperaturModulUoc_grad(), 1000D, False) * p_anzPVModuleProString)) Then

                            Dim hinzugefuegteStraenge As Integer = 0
                            ' Strings are dealt out as the remaining strings divided by the
                            ' remaining terminals, rounded up. Example: 7 strings over 3 terminals
                            ' give 3, then ceil(4/2) = 2, then ceil(2/1) = 2, which totals 7.
                            For intAnschluss As Integer = 0 To i - 1
                                Try
                                    If Not i = 1 Then
                                        Me.Anschlussklemmenliste.Add(Me.Wechselrichter.Anschlussklemmen - 1, intAnschluss, p_anzPVModuleProString, CInt(Math.Ceiling((p_anzStrings - hinzugefuegteStraenge) / (i - intAnschluss))), 0)
                                        hinzugefuegteStraenge += CInt(Math.Ceiling((p_anzStrings - hinzugefuegteStraenge) / (i - intAnschluss)))
                                    Else
                                        Me.Anschlussklemmenliste.Add(Me.Wechselrichter.Anschlussklemmen - 1, intAnschluss, p_anzPVModuleProString, p_anzStrings, 0)
                                    End If
                                Catch ex As Exception
                                    ' A failure on one terminal is only written to debug output,
                                    ' and the remaining terminals are still filled.
                                    Debug.WriteLine("" & ex.Message & Chr(10) & ex.StackTrace)
                                End Try
                            Next

                            ' Terminals from i up to the last one are recorded with no strings.
                            For cunt As Integer = i To Me.Wechselrichter.Anschlussklemmen - 1
                                Me.Anschlussklemmenliste.Add(Me.Wechselrichter.Anschlussklemmen - 1, cunt, 0, 0, 0)
                            Next
                            ' The distributor stage records the chosen article with quantity i.
                            Me.Modulverteilerliste = New Galnelio.Stufe.Modulverteiler(geeigneterModulverteiler, i)

                            If p_DCFreischalterErforderlich Then
                                ' Without a terminal-0 entry, the capacity search ends with the
                                ' distributor stage set but no isolator.
                                If Me.Anschlussklemmenliste(0) Is Nothing Then
                                    Exit For
                                End If
                                ' This lookup passes i as the input count and True as the last
                                ' flag, where the method without distributors passes the string
                                ' count and False.
                                Dim DCFreischalter As Global.PVscout.Artikel.Freischalter = CType(ModPVscout.getDCFreischalterAusDB( _
                                    CSng(Me.PVModul.getUoc_V(ModPVscout.getMinTemperaturModulUoc_grad(), 1000D, False) * Me.Anschlussklemmenliste(0).AnzahlPVModule), _
                                    CSng(Me.PVModul.getIsc_A(ModPVscout.getMaxTemperaturModul_grad(), 1000D, False) * Me.Anschlussklemmenliste.AnzahlStrings), _
                                    i, False, True), Global.PVscout.Artikel.Freischalter)

                                ' The first isolator found creates the stage. Later passes of the
                                ' outer loop append a copy and raise the quantity by one.
                                If Not DCFreischalter Is Nothing Then
                                    'das erste Mal übergeben dann hinzufügen, sozusagen Inizialisieren
                                    If Me.Freischalterliste Is Nothing Then
                                        Me.Freischalterliste = New Galnelio.Stufe.Freischalter(DCFreischalter, 1)
                                    Else
                                        'beim nächsten ModulverteilerDurchgang dann weiterpacken in die Liste
                                        Me.Freischalterliste.Weitere.Add(DCFreischalter.Kopie)
                                        Me.Freischalterliste.addAnzahl(1)
                                    End If

                                    ' Without mirrored terminal distribution and with 5 or more
                                    ' strings in total, the m_arrAnschlussklemmen field is cleared
                                    ' even though an isolator was found.
                                    If Not Me.Strang.IsGespiegelteAnschlussklemmenverteilung AndAlso Me.Anschlussklemmenliste.AnzahlStrings >= 5 Then
                                        Me.m_arrAnschlussklemmen = Nothing
                                    End If
                                End If
                                Exit For
                            End If
                            ' The first distributor that passes the rating check ends the capacity
                            ' search for this i.
                            Exit For
                        End If
                    End If
                Next
                If Me.DoKlemmenunabhaengierenNachtraegeliches Then
                    Exit For
                End If
            Next
        Catch ex As Exception
        End Try

    End Sub


    ''' <summary>
    ''' hängt den Freischalter dran wenn der Wechselrichter am DC-Eingang gleichzeitig der Strang-Wechselrichter ist, wenn ein Modulverteiler dran gehängt ist
    ''' </summary>
    ''' <param name="p_anzPVModuleProString"></param>
    ''' <param name="p_anzStrings"></param>
    ''' <param name="p_anzStraengeAufAlleModulverteiler"></param>
    ''' <remarks></remarks>
    Private Sub setDCFreischalterbeiStrangWechselrichter(ByVal p_anzPVModuleProString As Integer, ByVal p_anzStrings As Integer, ByVal p_anzStraengeAufAlleModulverteiler As Integer)
        ' Exceptions are swallowed, including those from a missing terminal list.
        Try
            ' i stays 1 throughout. intHalb therefore starts as the full string count, and the
            ' terminal loop below takes a single pass that puts all strings on terminal 0.
            Dim i As Integer = 1

            ' The stage is reset so that only an isolator chosen in this call is recorded.
            ' YSteckerliste is not reset and keeps earlier entries.
            Me.Freischalterliste = Nothing
            ' The first catalogue isolator that passes every check is used, in the order
            ' getFreischalterDatabase returns them.
            For Each freischalter As Global.PVscout.Artikel.Freischalter In ModPVscout.getFreischalterDatabase
                If Not (freischalter.IstZentralerFreischalter Or freischalter.IstSR_Filteranlage) Then
                    Dim intHalb As Decimal = Math.Ceiling(CDec(p_anzStraengeAufAlleModulverteiler) / i)
                    Dim y_stecker As Galnelio.Artikel.Verbindung = Nothing
                    Dim y_buchse As Galnelio.Artikel.Verbindung = Nothing
                    Dim yLaengen As Integer = 0
                    Dim yVerwenden As Boolean = False
                    ' Y connectors are considered only when the strings outnumber the isolator's
                    ' MPP trackers.
                    If p_anzStraengeAufAlleModulverteiler / freischalter.AnzMPPTracker > i Then
                        y_stecker = CType(freischalter.Verbindungen.getVerbindung(Galnelio.Typ.Stecker.ABZWEIGSTECKER), Galnelio.Artikel.Verbindung)
                        y_buchse = CType(freischalter.Verbindungen.getVerbindung(Galnelio.Typ.Stecker.ABZWEIGBUCHSE), Galnelio.Artikel.Verbindung)
                        yLaengen = 0
                        If Not y_stecker Is Nothing AndAlso Not y_buchse Is Nothing Then
                            ' Pairing strings with Y connectors halves the input count. Example: 6
                            ' strings give yLaengen 3 and intHalb 3, and 5 strings give yLaengen 2
                            ' and intHalb 3.
                            If intHalb Mod 2 = 0 Then
                                yLaengen = CInt(p_anzStraengeAufAlleModulverteiler / 2)
                                intHalb = CInt(intHalb / 2)
                            Else
                                yLaengen = CInt((p_anzStraengeAufAlleModulverteiler - 1) / 2)
                                intHalb = yLaengen + 1
                            End If
                            ' Y-connectors are kept for this isolator only if the halved count then
                            ' fits the isolator's trackers.
                            If intHalb / freischalter.AnzMPPTracker <= i Then
                                yVerwenden = True
                            End If
                        End If

                    End If

                    ' The same intHalb/AnzMPPTracker <= i test decides yVerwenden, so whenever
                    ' this block is entered after the Y parts were evaluated, Y connectors are
                    ' used. Inverter current is checked with nominal Isc, and isolator current
                    ' with the hot Isc.
                    If intHalb * Me.PVModul.Isc_A <= Me.Wechselrichter.MaxEingangsstrom And _
                        intHalb / freischalter.AnzMPPTracker <= i AndAlso _
                        Not freischalter Is Nothing AndAlso _
                        (freischalter.EingangsstromMax >= CDbl(Me.PVModul.getIsc_A(ModPVscout.getMaxTemperaturModul_grad(), 1000D, False) * intHalb) And _
                        freischalter.EingangsspannungMax >= CDbl(Me.PVModul.getUoc_V(ModPVscout.getMinTemperaturModulUoc_grad(), 1000D, False) * p_anzPVModuleProString)) Then
                        Dim links As Integer = 0
                        For rechts As Integer = 0 To i - 1
                            Try
                                If Not i = 1 Then
                                    ' This branch runs only when i is not 1, which cannot happen
                                    ' while i stays 1.
                                    Me.Anschlussklemmenliste.Add(Me.Wechselrichter.Anschlussklemmen - 1, rechts, p_anzPVModuleProString, CInt(Math.Ceiling((p_anzStrings - links) / (i - rechts))), 0)
                                    links += CInt(Math.Ceiling((p_anzStrings - links) / (i - rechts)))
                                Else
                                    Me.Anschlussklemmenliste.Add(Me.Wechselrichter.Anschlussklemmen - 1, rechts, p_anzPVModuleProString, p_anzStrings, 0)
                                End If
                            Catch ex As Exception
                                Debug.WriteLine("" & ex.Message & Chr(10) & ex.StackTrace)
                            End Try
                        Next
                        ' All terminals after the first are recorded as empty.
                        For cunt As Integer = i To Me.Wechselrichter.Anschlussklemmen - 1
                            Me.Anschlussklemmenliste.Add(Me.Wechselrichter.Anschlussklemmen - 1, cunt, 0, 0, 0)
                        Next
                        ' Clones of the isolator's own Y plug and socket are added, with yLaengen
                        ' as the quantity.
                        If yVerwenden Then
                            If Me.YSteckerliste Is Nothing Then
                                Me.YSteckerliste = New Galnelio.Stufe.YStecker
                            End If
                            Me.YSteckerliste.addStecker(CType(y_stecker.Clone, Galnelio.Artikel.Verbindung))
                            Me.YSteckerliste.addBuchse(CType(y_buchse.Clone, Galnelio.Artikel.Verbindung))
                            Me.YSteckerliste.addAnzahl(yLaengen)
                        End If
                        ' A stage with quantity 1 is created, or a copy of the isolator is
                        ' appended and the quantity is raised by one.
                        If Me.Freischalterliste Is Nothing Then
                            Me.Freischalterliste = New Galnelio.Stufe.Freischalter(freischalter, 1)
                        Else
                            'nachpacken wenn die Liste schon vorhanden ist
                            Me.Freischalterliste.Weitere.Add(freischalter.Kopie)
                            Me.Freischalterliste.addAnzahl(1)
                        End If

                        ' The search ends at the first suitable isolator. If none fits,
                        ' Freischalterliste stays Nothing.
                        Exit For
                    End If
                End If
            Next
        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' verteilt die Strings des MPP-Trackers auf die Klemmen des MPP-Trackers
    ''' </summary>
    ''' <param name="p_MPPTrackerIndex"></param>
    ''' <param name="p_AnzStringsAmMPPTracker"></param>
    ''' <param name="p_AnzStringLaengeAmMPPTracker"></param>
    ''' <returns>
    ''' false: es wurden zu viele Strings auf den MPP-Tracker geschaltet
    ''' true: die Anzahl der Strings passt
    ''' </returns>
    ''' <remarks></remarks>
    Public Function setStringBlockZuKlemmenDesMppTracker(ByVal p_MPPTrackerIndex As Integer, ByVal p_AnzStringsAmMPPTracker As Integer, ByVal p_AnzStringLaengeAmMPPTracker As Integer) As Boolean Implements Galnelio.[Interface].Strangverschaltung.IVerschaltung.setStringBlockZuKlemmenDesMppTracker
        ' The fit flag is computed before distributing, and the strings are placed even when there
        ' are more strings than the tracker has terminals.
        Dim blnAnzahlPassend As Boolean = p_AnzStringsAmMPPTracker <= Me.getAnzahlAnschlussklemen(p_MPPTrackerIndex)
        Dim _intAnschlussKlemmenStart As Integer = 0
        Dim _intAnschlussKlemmenEnde As Integer = 0
        ' The start and end terminal indices of the tracker are returned through the ByRef
        ' arguments.
        setStartUndEndeIndexDerKlemmen(p_MPPTrackerIndex, _intAnschlussKlemmenStart, _intAnschlussKlemmenEnde)

        Dim intAnschlussKlemme As Integer = _intAnschlussKlemmenStart
        Dim intStringZaehler As Integer = p_AnzStringsAmMPPTracker
        ' Strings are dealt round-robin. Example: 5 strings on terminals 2 to 3 go to 2, 3, 2, 3,
        ' 2, so terminal 2 is visited three times. A count of 0 adds nothing.
        Do While intStringZaehler > 0
            ' The string count passed is one more than getAnzahlReststrings reports for the
            ' terminal. The full terminal count and the tracker index are also passed.
            Me.Anschlussklemmenliste.Add(Me.Wechselrichter.Anschlussklemmen, intAnschlussKlemme, p_AnzStringLaengeAmMPPTracker, 1 + Me.getAnzahlReststrings(intAnschlussKlemme), p_MPPTrackerIndex)
            intStringZaehler -= 1
            ' After the end index, the next string wraps back to the start index.
            If intAnschlussKlemme <> _intAnschlussKlemmenEnde Then
                intAnschlussKlemme += 1
            Else
                intAnschlussKlemme = _intAnschlussKlemmenStart
            End If
        Loop

        Return blnAnzahlPassend

    End Function

    ''' <summary>
    ''' Gibt die Anzahl der Anschlussklemmen zurück, die für den Strang benutzt werden.
    ''' </summary>
    ''' <param name="p_MPPTrackerIndex">
    '''     <0 --> Zugriffsfehler
    '''     >= 0 --> korrekt
    ''' </param>
    ''' <returns>0 im Fehlerfalle </returns>
    ''' <remarks></remarks>
    Public Function getAnzahlAnschlussklemen(ByVal p_MPPTrackerIndex As Integer) As Integer Implements Galnelio.[Interface].Strangverschaltung.IVerschaltung.getAnzahlAnschlussklemen
        Dim ReturnValue As Integer
        Try


            ' Every failure case returns 0: no inverter, no tracker list, an index past either
            ' end, or any exception. A 0 result cannot tell an error apart from a tracker with no
            ' terminals.
            If Me.Wechselrichter Is Nothing Then
                ReturnValue = 0
            ElseIf CType(Me.Wechselrichter, Galnelio.Artikel.Wechselrichter).ListMPPTracker Is Nothing Then
                ReturnValue = 0
            ElseIf p_MPPTrackerIndex > DirectCast(Me.Wechselrichter, Galnelio.Artikel.Wechselrichter).ListMPPTracker.Count - 1 Then
                ReturnValue = 0
            ElseIf p_MPPTrackerIndex < 0 Then
                ReturnValue = 0
            Else
                ' If the inverter is not a Galnelio.Artikel.Wechselrichter, the cast throws and
                ' the Catch returns 0.
                ReturnValue = CType(Me.Wechselrichter, Galnelio.Artikel.Wechselrichter).ListMPPTracker(p_MPPTrackerIndex).AnzahlAnschlussklemmen
            End If
        Catch ex As Exception
            ReturnValue = 0
        End Try
        Return ReturnValue
    End Function
#End Region

End Class
End Namespace
