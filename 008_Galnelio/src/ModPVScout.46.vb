' Handles the end of an inverter sizing run and supplies the comparers and default-article lookups
' around it. The completion handler reads the combinations left in m_neueKombis, stores them in
' g_projekt, and sets or clears status monitor messages for three cases: success, no result, and
' SolarEdge P_3TH optimizers that did not stay in the wirings. It then detaches both worker
' handlers and returns the main dialog from its waiting state. The comparers take Object
' arguments, cast them to Kombination.Data and return a negative value when x should come first.
' The default getters return an entry from a database list, or Nothing when the list is missing or
' the lookup throws.
Option Strict Off
Option Explicit On

Imports System.ComponentModel
Imports System.Xml.Serialization

Imports Galnelio
Imports Galnelio.Artikel
Imports Galnelio.Wechselrichterauswahl
Imports Galnelio.Projektdaten
Imports Galnelio.Projektdaten.Projekt
Imports Galnelio.Controls
Imports Galnelio.Forms
Imports Galnelio.WetterdatenSynthese
Imports Galnelio.Verschattung
Imports Galnelio.Auslegung
Imports Galnelio.Auslegung.WechselrichterBemessung
Imports Galnelio.Auslegung.Kombination
Imports Galnelio.Auslegung.Kombination.Data
Imports Galnelio.Wirtschaftlichkeit
Imports Galnelio.Webservice
Imports Galnelio.Wirtschaftlichkeit.SpeicherHelper
Imports Galnelio.Lastberechnung
Imports Galnelio.Forms.ProjektSelectionForm
Imports Galnelio.Forms.KreisDiagramForm

Imports Galnelio.Dachzeichnung
Imports Galnelio.Auslegung.MehrereDaecher
Imports Galnelio.Wirtschaftlichkeit.Wirtschaftlichkeitgesamt
Imports Galnelio.DynamicBackgroundWorker
Imports Galnelio.Auslegung.MehrereDaecher.UebergabeParameter
Imports Galnelio.Auslegung.ModulPositionierung.Modulanordnung
Imports System.Text

Partial Public Module ModPVscout


#Region "Wechselrichterauslegung"

    ''' <summary>
    ''' Result of the sizing run, read by the completion handler; Nothing, a Nothing list or an
    ''' empty list all count as "no design found".
    ''' </summary>
    Private m_neueKombis As Galnelio.Auslegung.Kombination.DataList

    'Daten für Moduluedervarianzstatusmonitor
    Private m_ModulvarianzInitDach As List(Of DachInfo)
    ''' <summary>
    ''' Both roof lists are handed to setStatusmonitorModulvarianz, and only when the sizing
    ''' produced no combination.
    ''' </summary>
    Private m_ModulvarianzGeaendertesDach As List(Of DachInfo)


#End Region

    ''' <summary>
    ''' Keyed lists filled only by initPerformaceMembersCompareKombination; both fields hold Nothing
    ''' until it runs.
    ''' </summary>
    Private m_EinstrahlungsHaeufigkeitenarray As Dictionary(Of String, List(Of Integer))
    Private m_Temperatrurarray As Dictionary(Of String, List(Of Double))


    ''' <summary>
    ''' Every path ends in the Finally block, so the handlers are detached and the waiting state is
    ''' cleared even when an exception is thrown and swallowed by the empty Catch.
    ''' </summary>
    Private Sub auslegungsBackgroundWorker_RunWorkerCompleted(p_sender As Object, p_e As Object)
        Try

            If m_neueKombis IsNot Nothing AndAlso m_neueKombis.getKombinationen IsNot Nothing Then
                ' The new list replaces the stored results, and the selected design is set to
                ' Nothing, so the project holds the new results with none chosen yet.
                Projekt.setAuslegungsResultate(g_projekt, m_neueKombis.getKombinationen)
                Projekt.setSelectetAuslegung(g_projekt, Nothing)

                ' The channel is reset before the OK message is added, so the success text goes
                ' onto a freshly reset channel.
                StatusMonitor.EventHandling.resetStatusMonitorSub(up(), StatusMonitor.Message.DUMMY.Channel)
                addMsg(up(), New StatusMonitor.Objekt(getLangTextById(320472), StatusMonitor.Farbe.OK, StatusMonitor.Show.NOTALWAYS))
            End If

            ' One message object is built and passed to addMsg or to remMsg, depending on the
            ' outcome.
            Dim auslegungfailedmessage As New StatusMonitor.Objekt(StatusMonitor.Message.AUSLEGUNG_NOTFOUND, StatusMonitor.Farbe.NOTOK, StatusMonitor.Show.NOTALWAYS)

            'Falls keine Auslegung gefunden wurde.
            If m_neueKombis Is Nothing OrElse m_neueKombis.getKombinationen Is Nothing OrElse m_neueKombis.getKombinationen.Count <= 0 Then
                ' An existing but empty list (Count 0) takes this failure branch just like Nothing
                ' does.
                Projekt.addWarnings()
                addMsg(up(), auslegungfailedmessage)

                setStatusmonitorModulvarianz(m_ModulvarianzInitDach, m_ModulvarianzGeaendertesDach)
            Else
                remMsg(up(), auslegungfailedmessage)
            End If

            'Wurden Solaredge 3-phasing Optimizer verwendet?
            Dim solaredge3partyOptimizerOn As Boolean = False

            ' The optimizer check only applies when the project's DC optimizer setting exists and
            ' its type is P_3TH; for any other type the flag stays False and the message is
            ' removed below.
            If getDCOptimizerEinstellung(g_projekt) IsNot Nothing AndAlso getSolarEdgeDCOptimizertyp(getDCOptimizerEinstellung(g_projekt)) = Typ.SolarEdgeDCOptimizertyp.P_3TH Then

                If m_neueKombis IsNot Nothing AndAlso m_neueKombis.getKombinationen IsNot Nothing AndAlso m_neueKombis.getKombinationen.Count > 0 Then
                    ' The loop runs only when the P_3TH article can be loaded from the database
                    ' and at least one combination exists.
                    Dim sedcopt As DCOptimizer = DirectCast(DatabaseAktualisieren.getInstance().getArtikelByModel(Typ.DCOptimizerModel.SOLAREDGE_P_3TH), DCOptimizer)
                    If sedcopt IsNot Nothing Then
                        For Each kombi As Galnelio.Auslegung.Kombination.Data In m_neueKombis.getKombinationen
                            For Each tmpVerschaltung As Galnelio.Auslegung.Verschaltung In kombi.getVerschaltungen(False)
                                ' A single wiring without an optimizer assignment, or with an
                                ' assignment but no optimizer, is enough. For example, two
                                ' combinations with three wirings each, where one wiring lacks an
                                ' optimizer, set the flag.
                                If tmpVerschaltung.getOptimizerBelegung() Is Nothing OrElse tmpVerschaltung.getOptimizerBelegung().getDCOptimizer() Is Nothing Then
                                    'Optimizer wurde verwendet, liegt aber nicht mehr in den Verschaltungen.
                                    solaredge3partyOptimizerOn = True
                                End If
                            Next
                        Next
                    End If
                End If
            End If

            Dim solaredge3partyOptimizerRemoved As New StatusMonitor.Objekt(StatusMonitor.Message.SOLAREDGE_3PARTY_OPTIMIZER_VERWORFEN, StatusMonitor.Farbe.NOTOK, StatusMonitor.Show.NOTALWAYS)

            ' The message is removed when the flag is False, so a warning from an earlier run does
            ' not stay shown.
            If solaredge3partyOptimizerOn Then
                addMsg(up(), solaredge3partyOptimizerRemoved)
            Else
                remMsg(up(), solaredge3partyOptimizerRemoved)
            End If

        Catch ex As Exception

        Finally
            'Auslegung wurde beendet, der Auslegungsbackgroundworker wird nicht mehr benötigt
            RemoveHandler getAuslegungsBackgroundWorker().DoWork, AddressOf auslegungsBackgroundWorker_DoWork
            ' With events, a handler added twice is called twice, so detaching both here keeps a
            ' later run that attaches them again from running them more than once.
            RemoveHandler getAuslegungsBackgroundWorker().RunWorkerCompleted, AddressOf auslegungsBackgroundWorker_RunWorkerCompleted

            ' The main dialog leaves its waiting state, and the end of the combination calculation
            ' is signalled, whether or not the sizing succeeded.
            g_dlgMain.resetWaiting()
            BerechnungDerKominationenBeendet(g_dlgMain)
            StatusMonitor.EventHandling.resetStatusMonitorSub(up(), StatusMonitor.Message.DUMMY.Channel)
        End Try

    End Sub

#Region "invertersizing"


    ''' <summary>
    ''' Whether a combination (Kombination.Data) of the comparers below has a PV storage, and which.
    ''' </summary>
    Private Function hatPvSpeicher(ByVal p_Kombination As Object) As Boolean
        ' The argument must be a Kombination.Data; any other type makes DirectCast throw an
        ' InvalidCastException.
        Return DirectCast(p_Kombination, Galnelio.Auslegung.Kombination.Data).hatPvSpeicher()
    End Function

    Private Function getPvSpeicher(ByVal p_Kombination As Object) As Galnelio.Artikel.PvSpeicher
        Return DirectCast(p_Kombination, Galnelio.Auslegung.Kombination.Data).getSpeicher()
    End Function

    ''' <summary>
    ''' Combinations with storage sort ahead of those without. If both have storage, or neither
    ''' does, the PR comparer decides. When both have storage, the name check leads to the same PR
    ''' call whether the names differ or not. Example: x with storage and y without gives -1, so x
    ''' comes first.
    ''' </summary>
    Private Function CompareKombiNachSpeicherUndPR(x As Object, y As Object) As Integer

        If hatPvSpeicher(x) AndAlso hatPvSpeicher(y) Then
            If getPvSpeicher(x).getName() <> getPvSpeicher(y).getName() Then
                Return CompareKombiNachPR(x, y)
            End If
        End If

        ' Bei gleicher Anzahl PV-Speicher muss die PR entscheiden
        If hatPvSpeicher(x) AndAlso hatPvSpeicher(y) Then
            Return CompareKombiNachPR(x, y)
        End If

        If Not hatPvSpeicher(x) AndAlso Not hatPvSpeicher(y) Then
            Return CompareKombiNachPR(x, y)
        End If

        ' Only the mixed cases reach this point, and they are decided by storage alone, with no PR
        ' comparison.
        If hatPvSpeicher(x) AndAlso Not hatPvSpeicher(y) Then
            Return -1
        End If

        If Not hatPvSpeicher(x) AndAlso hatPvSpeicher(y) Then
            Return 1
        End If

        Return 0

    End Function

    ''' <summary>
    ''' Sortiert die Kombinationen nach Anzahl Speicher und Linienverluste
    ''' </summary>
    ''' <param name="x"></param>
    ''' <param name="y"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function CompareKombiNachSpeicherUndLV(x As Object, y As Object) As Integer

        ' Works the same way as the PR comparer, but ties are decided by the LV comparer. Storage
        ' combinations come first; otherwise the line-loss comparison decides.
        If hatPvSpeicher(x) AndAlso hatPvSpeicher(y) Then
            If getPvSpeicher(x).getName() <> getPvSpeicher(y).getName() Then
                Return CompareKombiNachLV(x, y)
            End If
        End If

        If hatPvSpeicher(x) AndAlso hatPvSpeicher(y) Then
            Return CompareKombiNachLV(x, y)
        End If

        If Not hatPvSpeicher(x) AndAlso Not hatPvSpeicher(y) Then
            Return CompareKombiNachLV(x, y)
        End If

        If hatPvSpeicher(x) AndAlso Not hatPvSpeicher(y) Then
            Return -1
        End If

        If Not hatPvSpeicher(x) AndAlso hatPvSpeicher(y) Then
            Return 1
        End If

        Return 0

    End Function

    ''' <summary>
    ''' Sortiert nach Linienverluste und Anzahl Wechselrichter, LV scaliert
    ''' </summary>
    ''' <param name="x"></param>
    ''' <param name="y"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function CompareKombiNachLVUndAnzWR(x As Object, y As Object) As Integer

        ' Totals for the tie-break are gathered only when both combinations have optimizers.
        ' Otherwise they stay at zero, and only the line losses and the annual yield are compared.
        Dim maxAuslastungX As Double = 0
        Dim maxAuslastungY As Double = 0
        Dim wechselrichterX As New List(Of String)
        Dim wechselrichterY As New List(Of String)
        Dim anzahlOptimizerX As Integer = 0
        Dim anzahlOptimizerY As Integer = 0
        Dim preisOptimizerX As Double = 0
        Dim preisOptimizerY As Double = 0

        ' Both combinations must have at least one wiring, because index 0 is read. Only the first
        ' wiring is tested for an optimizer assignment, and the loops then read the assignment of
        ' every wiring.
        If DirectCast(x, Galnelio.Auslegung.Kombination.Data).getVerschaltungen(False)(0).getOptimizerBelegung() IsNot Nothing AndAlso DirectCast(y, Galnelio.Auslegung.Kombination.Data).getVerschaltungen(False)(0).getOptimizerBelegung() IsNot Nothing Then
            ' The inverter list collects distinct names, so three wirings on two identical
            ' inverters and one other inverter count as 2.
            For Each tmpVerschaltung As Galnelio.Auslegung.Verschaltung In DirectCast(x, Galnelio.Auslegung.Kombination.Data).getVerschaltungen(False)
                preisOptimizerX += tmpVerschaltung.getOptimizerBelegung().getDCOptimizer().getPreis()
                anzahlOptimizerX += tmpVerschaltung.getOptimizerBelegung().getAnzahl()
                maxAuslastungX = Math.Max(maxAuslastungX, tmpVerschaltung.getAuslastung())
                If Not wechselrichterX.Contains(tmpVerschaltung.getWechselrichter().getName()) Then
                    wechselrichterX.Add(tmpVerschaltung.getWechselrichter().getName())
                End If
            Next

            For Each tmpVerschaltung As Galnelio.Auslegung.Verschaltung In DirectCast(y, Galnelio.Auslegung.Kombination.Data).getVerschaltungen(False)
                preisOptimizerY += tmpVerschaltung.getOptimizerBelegung().getDCOptimizer().getPreis()
                anzahlOptimizerY += tmpVerschaltung.getOptimizerBelegung().getAnzahl()
                maxAuslastungY = Math.Max(maxAuslastungY, tmpVerschaltung.getAuslastung())
                If Not wechselrichterY.Contains(tmpVerschaltung.getWechselrichter().getName()) Then
                    wechselrichterY.Add(tmpVerschaltung.getWechselrichter().getName())
                End If
            Next
        End If

        ' Lower scaled line losses sort first and are the primary key. The other criteria are used
        ' only on an exact tie.
        If getLinienverlusteSkaliert(x) < getLinienverlusteSkaliert(y) Then
            Return -1
        End If
        If getLinienverlusteSkaliert(x) > getLinienverlusteSkaliert(y) Then
            Return 1
        End If

        If getLinienverlusteSkaliert(x) = getLinienverlusteSkaliert(y) Then

            ' On a tie, with optimizers on both sides: fewer optimizers first, then the lower
            ' total optimizer price, then fewer distinct inverters. Example: X with 12 optimizers
            ' and Y with 10 gives 1, so Y comes first.
            If DirectCast(x, Galnelio.Auslegung.Kombination.Data).getVerschaltungen(False)(0).getOptimizerBelegung() IsNot Nothing AndAlso DirectCast(y, Galnelio.Auslegung.Kombination.Data).getVerschaltungen(False)(0).getOptimizerBelegung() IsNot Nothing Then
                If anzahlOptimizerX > anzahlOptimizerY Then
                    Return 1
                End If
                If anzahlOptimizerX < anzahlOptimizerY Then
                    Return -1
                End If

                If preisOptimizerX > preisOptimizerY Then
                    Return 1
                End If
                If preisOptimizerX < preisOptimizerY Then
                    Return -1
                End If

                If wechselrichterX.Count > wechselrichterY.Count Then
                    Return 1
                End If
                If wechselrichterX.Count < wechselrichterY.Count Then
                    Return -1
                End If

                ' This key is reversed: the higher peak load goes first. Example: X at 0.95 and Y
                ' at 0.90 give -1, so X sorts ahead.
                If maxAuslastungX > maxAuslastungY Then
                    Return -1
                End If
                If maxAuslastungX < maxAuslastungY Then
                    Return 1
                End If
            End If

            ' The last tie-break is the annual yield on the roof of each combination's first
            ' wiring, and the higher yield sorts first. It also applies when the optimizer block
            ' was skipped.
            If getJahresertrag(x, True, True, DirectCast(x, Galnelio.Auslegung.Kombination.Data).getVerschaltungen(False)(0).getDach()) < getJahresertrag(y, True, True, DirectCast(y, Galnelio.Auslegung.Kombination.Data).getVerschaltungen(False)(0).getDach()) Then
                Return 1
            End If
            If getJahresertrag(x, True, True, DirectCast(x, Galnelio.Auslegung.Kombination.Data).getVerschaltungen(False)(0).getDach()) > getJahresertrag(y, True, True, DirectCast(y, Galnelio.Auslegung.Kombination.Data).getVerschaltungen(False)(0).getDach()) Then
                Return -1
            End If
        End If

        ' Reached when every key ties, so the sort may keep these two combinations in either
        ' order.
        Return 0
    End Function


    ''' <summary>
    ''' Initialsiert die benötigten Objekt für das Sortieren der Kombinationen
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub initPerformaceMembersCompareKombination()
        ' Both dictionaries are loaded together, so they come from the same point in time.
        m_EinstrahlungsHaeufigkeitenarray = getEinstrahlungsHaeufigkeitenarray()

        m_Temperatrurarray = getTemperatrurarray()
    End Sub


    ''' <summary>
    ''' Datenbanksettings
    ''' </summary>
    ''' <remarks></remarks>
    Public Function getDefaultPVSpeicher() As PvSpeicher
        Dim oDefaultPvSpeicher As PvSpeicher
        Try
            ' An empty list makes First throw an InvalidOperationException. The Catch block
            ' handles it and returns Nothing, just as for a missing list.
            Dim saisonspeicherliste As List(Of PvSpeicher) = getAkkuDatabase()
            If saisonspeicherliste Is Nothing Then
                oDefaultPvSpeicher = Nothing
            Else
                oDefaultPvSpeicher = saisonspeicherliste.[First]()
            End If
        Catch ex As Exception
            Diagnostics.Debug.WriteLine(ex.Message)
            Diagnostics.Debug.WriteLine(ex.StackTrace)
            Return Nothing
        End Try
        Return oDefaultPvSpeicher
    End Function

    ''' <summary>
    ''' Liefert das Default Modul
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function getDefaultPVModul() As PVModul
        Try
            Dim moduellist As List(Of PVModul) = getPVModulDatabase()
            If (moduellist IsNot Nothing) Then
                ' The default module from the application settings is returned only when the
                ' module list exists. If that value is not a PVModul, DirectCast throws and the
                ' Catch block returns Nothing.
                If g_SettingsApplication.getDefaultModul() IsNot Nothing Then
                    Return DirectCast(g_SettingsApplication.getDefaultModul(), PVModul)
                End If

                ' With no default module set, the first entry is used. An empty list throws an
                ' ArgumentOutOfRangeException, which leads to Nothing.
                Return moduellist(0)
            End If
        Catch ex As Exception
            Diagnostics.Debug.WriteLine( _
            "catched Exception - A component on your sheet can not be created due to an unhandled exception." + ControlChars.Lf + "Exception type: System.Exception" + ControlChars.Lf + "Exception message: Das Modulverzeichnis ist unvollständig oder nicht verfügbar." _
            )

            Diagnostics.Debug.WriteLine(ex.Message)
            Diagnostics.Debug.WriteLine(ex.StackTrace)
            Return Nothing
        End Try

        ' Reached only when the module list is Nothing.
        Return Nothing
    End Function

    Private Function getDefaultModulverteiler() As Modulverteiler
        Try
            Dim modulverteilerlist As List(Of PVscout.Artikel.Modulverteiler) = getModulverteilerDatabase()
            If (modulverteilerlist Is Nothing) Then
                Return Nothing
            Else
                ' The database getter is called a second time here. An empty list throws on index
                ' 0, and the Catch block turns that into Nothing.
                Return getModulverteilerDatabase()(0)
            End If
        Catch ex As Exception
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Gibt den Defaultwechselrichter zurück
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function getDefaultWechselrichter() As PVscout.Artikel.Wechselrichter
        Try
            If getWechselrichterDatabase() Is Nothing Then
                Return Nothing
            Else

                ' The first match must be active, must not be a hybrid inverter and must not list
                ' any combinable storage (Nothing or an empty list). If no entry matches, the
                ' first entry is returned regardless of these flags.
                For Each tmpWR As PVscout.Artikel.Wechselrichter In getWechselrichterDatabase()
                    If tmpWR.isAktiv() AndAlso Not tmpWR.isHybridWechselrichter() Then
                        If tmpWR.KombinierbarePvSpeicher Is Nothing OrElse tmpWR.KombinierbarePvSpeicher.Count = 0 Then
                            Return tmpWR
                        End If
                    End If
                Next

                'Ansonsten wird der erste Wechselrichter aus der Front Produktliste verwendet
                Return getWechselrichterDatabase()(0)

            End If
        Catch ex As Exception
            ' Any failure yields Nothing, including an empty inverter list, where index 0 throws
            ' in the fallback.
            Return Nothing
        End Try
    End Function

#End Region


End Module
