' Provides module-level helpers for the application: it builds the status-monitor message that
' reports the estimated nominal PV power for the roof drawing, produces a yearly timestamp series
' that skips or repeats an hour on the daylight-saving Sundays, configures the shared tooltip, and
' imports inverter packages from a CSV file. The message builder reads the global g_projekt, and
' prepareTooltip replaces the global g_infoTip. GetDateListe relies on the two last-Sunday checks
' to find the switch days. The CSV import writes its result through Galnelio.Helper.XML.Serialize
' to the database paths and next to the source file.
Option Strict On
Option Explicit On
Option Infer Off

Imports System.Runtime.CompilerServices
Imports Galnelio.Auslegung.Kombination
Imports Galnelio.Typ
Imports Galnelio.Forms
Imports StatusMonitor = Galnelio.Controls.StatusMonitor

Namespace Global
Partial Public Module ModPVscout
#Region "Variablen explizit deklarieren"


#End Region

#Region "Methoden allgemein"
    ''' <summary>
    ''' Returns Nothing when the project has no roof drawing. When the estimate is missing or has no
    ''' module distribution, it returns the storage error message. Otherwise it returns an OK
    ''' message whose text is picked from four variants: with or without storage, and AC or DC
    ''' depending on JaNein(g_projekt).
    ''' </summary>
    <MethodImplAttribute(MethodImplOptions.NoInlining)> _
    Friend Function getNennleistungMsgObjekt(ByVal p_AbschaetzungDachFlaecheErgebnis As Object, ByVal p_MitPVSpeicher As Boolean) As StatusMonitor.Objekt
        ' This one object serves as the result for every case where the estimate data are absent.
        Dim msgObjektSpeicherError As New StatusMonitor.Objekt(StatusMonitor.Message.DACHZEICHNUNG_PV_SPEICHER_NICHT_MOEGLICH, StatusMonitor.Farbe.OK, StatusMonitor.Show.ALWAYS)
        If g_projekt.Dachzeichnung Is Nothing OrElse g_projekt.Dachzeichnung.Count = 0 Then
            Return Nothing
        End If
        If p_AbschaetzungDachFlaecheErgebnis Is Nothing Then
            Return msgObjektSpeicherError
        End If
        ' The Object argument must really be an AbschaetzungDachFlaecheErgebnis; any other type
        ' makes CType throw an InvalidCastException.
        If CType(p_AbschaetzungDachFlaecheErgebnis, AbschaetzungDachFlaecheErgebnis).ModulVerteilung Is Nothing Then
            Return msgObjektSpeicherError
        End If
        If CType(p_AbschaetzungDachFlaecheErgebnis, AbschaetzungDachFlaecheErgebnis).ModulVerteilung.Count <= 0 Then
            Return msgObjektSpeicherError
        End If

        Dim dcAnzahlModule As Double = 0.0
        ' Stays at the Double default 0 unless storage is requested and at least one battery is
        ' chosen, so the storage text can show 0.
        Dim dcNennleistungAkkus As Double
        Dim dAusrichtung As Galnelio.Auslegung.MehrereDaecher.UebergabeParameter.DachInfo

        For Each dAusrichtung In CType(p_AbschaetzungDachFlaecheErgebnis, AbschaetzungDachFlaecheErgebnis).ModulVerteilung
            ' Sums AnzahlModule × Leistung / 1000, for example 20 × 400 = 8.0.
            dcAnzahlModule += CType(dAusrichtung.AnzahlModule * CType(dAusrichtung.IPVModul, Galnelio.Artikel.PVModul).Leistung / 1000, Double)
        Next
        ' Math.Round uses banker's rounding by default, so a sum of 8.4 becomes 8, 8.5 becomes 8
        ' and 9.5 becomes 10.
        dcAnzahlModule = Math.Round(dcAnzahlModule)

        If p_MitPVSpeicher Then
            If CType(p_AbschaetzungDachFlaecheErgebnis, AbschaetzungDachFlaecheErgebnis).GewaehlteAkkus IsNot Nothing Then
                If CType(p_AbschaetzungDachFlaecheErgebnis, AbschaetzungDachFlaecheErgebnis).GewaehlteAkkus.Count > 0 Then
                    ' Only the first chosen battery counts, scaled by 1000; a Nennleistung of 5000
                    ' gives 5.
                    dcNennleistungAkkus = CType(p_AbschaetzungDachFlaecheErgebnis, AbschaetzungDachFlaecheErgebnis).GewaehlteAkkus(0).Nennleistung / 1000
                End If
            End If
        End If

        ' The share is multiplied by 100 and rounded to two decimals, so an ACAnteil or DCAnteil
        ' of 0.7 is shown as 70.
        If p_MitPVSpeicher Then
            If JaNein(g_projekt) Then
                ' The storage format receives three arguments in this order: percent, rounded
                ' module power as Decimal, and battery power.
                Dim messageAc As New StatusMonitor.Message(My.Resources.dachzeichnung_verschaltung_pv_ist_maximal_ac, String.Format(My.Resources.ausgabe_von_prozent_mit_summe_kw_akkus, Math.Round(CType(p_AbschaetzungDachFlaecheErgebnis, AbschaetzungDachFlaecheErgebnis).ACAnteil * 100, 2), CDec(dcAnzahlModule), dcNennleistungAkkus), String.Empty, True, My.Resources.ausgabe_hinweis)
                Dim msgObjektAc As New StatusMonitor.Objekt(messageAc, StatusMonitor.Farbe.OK, StatusMonitor.Show.ALWAYS)
                Return msgObjektAc
            Else
                Dim messageDc As New StatusMonitor.Message(My.Resources.dachzeichnung_verschaltung_pv_ist_maximal_dc, String.Format(My.Resources.ausgabe_von_prozent_mit_summe_kw_akkus, Math.Round(CType(p_AbschaetzungDachFlaecheErgebnis, AbschaetzungDachFlaecheErgebnis).DCAnteil * 100, 2), CDec(dcAnzahlModule), dcNennleistungAkkus), String.Empty, True, My.Resources.ausgabe_hinweis)
                Dim msgObjekt As New StatusMonitor.Objekt(messageDc, StatusMonitor.Farbe.OK, StatusMonitor.Show.ALWAYS)
                Return msgObjekt
            End If
        Else
            If JaNein(g_projekt) Then
                ' Without storage the format receives only the percent and the module power.
                Dim messageAc As New StatusMonitor.Message(My.Resources.dachzeichnung_verschaltung_pv_ohne_speicher_ist_maximal_ac, String.Format(My.Resources.ausgabe_von_prozent_mit_summe_kw, Math.Round(CType(p_AbschaetzungDachFlaecheErgebnis, AbschaetzungDachFlaecheErgebnis).ACAnteil * 100, 2), CDec(dcAnzahlModule)), String.Empty, True, My.Resources.ausgabe_hinweis)
                Dim msgObjektAc As New StatusMonitor.Objekt(messageAc, StatusMonitor.Farbe.OK, StatusMonitor.Show.ALWAYS)
                Return msgObjektAc
            Else
                Dim messageDc As New StatusMonitor.Message(My.Resources.dachzeichnung_verschaltung_pv_ohne_speicher_ist_maximal_dc, String.Format(My.Resources.ausgabe_von_prozent_mit_summe_kw, Math.Round(CType(p_AbschaetzungDachFlaecheErgebnis, AbschaetzungDachFlaecheErgebnis).DCAnteil * 100, 2), CDec(dcAnzahlModule)), String.Empty, True, My.Resources.ausgabe_hinweis)
                Dim msgObjekt As New StatusMonitor.Objekt(messageDc, StatusMonitor.Farbe.OK, StatusMonitor.Show.ALWAYS)
                Return msgObjekt
            End If
        End If
    End Function
#End Region

#Region "Zeitserien"

    ''' <summary>
    ''' Returns exactly p_Zeitschritte timestamps spaced p_Zeitinervall minutes apart, with all
    ''' timestamps placed in p_Jahr. On the last Sunday in March an hour of timestamps is skipped,
    ''' and on the last Sunday in October an hour is repeated.
    ''' </summary>
    <MethodImplAttribute(MethodImplOptions.NoInlining)> _
    Public Function GetDateListe(ByVal p_Zeitinervall As Integer, ByVal p_Zeitschritte As Integer, ByVal p_Jahr As Integer) As List(Of System.DateTime)
        Dim iOkt, iMaerz As Integer
        Dim dCurrentDate, dNewDate, dCurrentDateMitJahr, dNewDateMitJahr As Date
        Dim lsDateListe As New List(Of DateTime) ' für die Schleife
        Dim iIndex_old, iIndex_new, iIndexSommerzeitAbstand As Integer

        iOkt = 0
        iMaerz = 0
        iIndex_new = 0
        ' The clock shift, in minutes, used both for the trigger step and for the size of the
        ' jump.
        iIndexSommerzeitAbstand = CInt(60)
        iIndex_old = 0

        ' Exactly one entry is added per iteration, so the list length always equals
        ' p_Zeitschritte.
        For iIndex_new = 0 To CInt(p_Zeitschritte - 1)

            ' Datum zu jeder neuen Zahl aus der Liste erzeugen
            dCurrentDate = New System.DateTime(TimeSpan.FromMinutes(CDbl(iIndex_new * p_Zeitinervall)).Ticks)
            ' Ticks count from 0001-01-01, which is a common year, so an index maps to a
            ' common-year calendar. Only month, day and time are carried into p_Jahr; with
            ' 60-minute steps, index 24 becomes 2 January 00:00.
            dCurrentDateMitJahr = New System.DateTime(p_Jahr, dCurrentDate.Month, dCurrentDate.Day, dCurrentDate.Hour, dCurrentDate.Minute, 0)

            ' The stored date comes from iIndex_old, which stays equal to iIndex_new until the
            ' first shift.
            dNewDate = New System.DateTime(TimeSpan.FromMinutes(CDbl(iIndex_old * p_Zeitinervall)).Ticks)
            dNewDateMitJahr = New System.DateTime(p_Jahr, dNewDate.Month, dNewDate.Day, dNewDate.Hour, dNewDate.Minute, 0)
            lsDateListe.Add(dNewDateMitJahr) 'hinzufügen neuer zahl in die Liste 

            ' Überprüfen ob jetziger Tag letzter Sonntag im März
            If (CheckLetzterSonntagImMai(dCurrentDateMitJahr)) Then

                iMaerz += 1 'Counter für Sommerzeit genommen
                iIndex_old += 1  ' For Schleife beibehalten in dem es mit dem index eins weiter geht

                ' With 15-minute steps the threshold is 2 × 60 / 15 = 8, reached at the 01:45
                ' step. iIndex_old then moves 1 + 4 ahead, so the next entry is 03:00 instead of
                ' 02:00. The counter is never reset, so this equality holds at most once per call.
                ' An interval that does not divide 120, such as 7, never triggers a shift.
                If iMaerz = 2 * CInt(iIndexSommerzeitAbstand) / p_Zeitinervall Then

                    ' Einfügeposition in der Liste um den Sommerzeit-Abstand vorwärtsbewegen.
                    iIndex_old = CInt(iIndex_old + iIndexSommerzeitAbstand / p_Zeitinervall)
                End If

                'überprüfen ob jetziger Tag letzter Sonntag im Oktober
            ElseIf (CheckLetzterSonntagImOktober(dCurrentDateMitJahr)) Then

                iOkt += 1

                iIndex_old += 1

                ' At the same 15-minute threshold, iIndex_old becomes the 01:45 index + 1 − 4,
                ' which is the 01:00 index. The entries 01:00 to 01:45 therefore appear twice.
                If iOkt = 2 * CInt(iIndexSommerzeitAbstand) / p_Zeitinervall Then

                    ' Einfügeposition in der Liste um den Sommerzeit-Abstand zurückbewegen.
                    iIndex_old = CInt(iIndex_old - iIndexSommerzeitAbstand / p_Zeitinervall)

                End If
            Else
                iIndex_old += 1

            End If

        Next  'Next i_new In Datenliste

        Return lsDateListe
    End Function

    <MethodImplAttribute(MethodImplOptions.NoInlining)> _
    Public Function CheckLetzterSonntagImMai(p_Datum As DateTime) As Boolean

        ' Day + 7 > 31 means day 25 or later, which is the last week of a 31-day month. Despite
        ' the name, only March passes.
        If (p_Datum.Day + 7) > 31 Then
            'Tag + 7 ist zu gross in der letzten Monatswoche
            If p_Datum.Month = 3 Then ' Sommerzeit Beginn: letzten Sonntag im Maerz

                If p_Datum.DayOfWeek = DayOfWeek.Sunday Then
                    Return True

                End If

            End If

        End If

        Return False

    End Function

    <MethodImplAttribute(MethodImplOptions.NoInlining)> _
    Public Function CheckLetzterSonntagImOktober(p_Datum As DateTime) As Boolean
        'auf den letzten Sonntag im Oktober überprüfen
        If (p_Datum.DayOfWeek = DayOfWeek.Sunday) Then
            If (p_Datum.Day + 7) > 31 Then
                If p_Datum.Month = 10 Then
                    Return True
                End If
            End If
        End If
        Return False
    End Function

#End Region

#Region "Wechselrichterpaket DB"
    ''' <summary>prepare the tooltip control which is in use by a lot of controls</summary>
    <MethodImplAttribute(MethodImplOptions.NoInlining)> _
    Private Sub prepareTooltip()
        ' make a new ToolTip to have always the same information for every part of the application
        g_infoTip = New ToolTip
        ' The global is replaced by a fresh instance, so texts must be registered with controls
        ' only after this call.
        With g_infoTip
            ' Set up the delays for the ToolTip.
            .AutoPopDelay = 10000
            .InitialDelay = 500
            .ReshowDelay = 200

            ' Force the ToolTip text to be displayed whether or not the form is active.
            .ShowAlways = True
            .UseFading = True
        End With
    End Sub

    ''' <summary>
    ''' Reads semicolon-separated rows into Wechselrichterpaket objects. It then serializes the
    ''' whole list to the database paths and also into a "Wechselrichterpakete" file next to the
    ''' CSV.
    ''' </summary>
    <MethodImplAttribute(MethodImplOptions.NoInlining)> _
    Private Sub ImportWechselrichterpaketDatenbank()
        'öffnet ein Explorerfenster, in dem die csv-Datei ausgewählt wird
        Dim FileDlg As OpenFileDialog
        Dim WechselrichterA As List(Of PVscout.Artikel.Wechselrichterpaket) 'wird die Liste, die serialisiert werden soll.
        Dim liZ As Integer
        Dim liFehlerZeilen As Integer
        Dim lsFehlerMeldungen As String
        'hier soll die ausgewählte csv-Datei geöffnet und ausgelesen werden. 
        Dim fiInputFile As System.IO.FileInfo
        Dim Leser As System.IO.StreamReader
        Dim lsEingeleseneZeile As String
        'hier werden die einzelnen Werte einer Zeile gespeichert
        Dim lsZeilenInhalt() As String
        Dim ArtikelA As PVscout.Artikel.Wechselrichterpaket
        Dim liPassendeSpeicher() As String

        FileDlg = New OpenFileDialog()
        WechselrichterA = New List(Of PVscout.Artikel.Wechselrichterpaket)

        FileDlg.DefaultExt = "csv"
        FileDlg.Filter = "CSV-Dateien (*.csv)|*.csv"
        ' Cancelling the dialog leaves every output file untouched.
        If FileDlg.ShowDialog() <> DialogResult.OK Then
            Exit Sub
        End If

        liZ = 0
        liFehlerZeilen = 0

        If Not System.IO.File.Exists(FileDlg.FileName) Then
            ModMsgBox.MsgBox("Die ausgewählte Datei wurde nicht gefunden.", MsgBoxStyle.OkOnly)
            Exit Sub
        End If

        ' The true flag lets a byte-order mark in the file override Encoding.Default.
        Leser = New System.IO.StreamReader(FileDlg.FileName, System.Text.Encoding.Default, True)
        Try
        ' The first line is discarded as the header row, and the second read yields the first data
        ' row.
        lsEingeleseneZeile = Leser.ReadLine()
        lsEingeleseneZeile = Leser.ReadLine()
        lsFehlerMeldungen = String.Empty

        ' Only the end of the file ends the import; blank lines are skipped.
        Do While lsEingeleseneZeile IsNot Nothing
            If lsEingeleseneZeile = "" Then
                lsEingeleseneZeile = Leser.ReadLine()
                Continue Do
            End If
            ' liZ counts only non-blank data rows.
            liZ += 1

            ' Each row needs at least 16 fields, because index 15 is read. A shorter row throws
            ' IndexOutOfRangeException; the Finally closes the reader and nothing is serialized.
            lsZeilenInhalt = Split(lsEingeleseneZeile, ";")

            'neuen Artikel definieren
            ArtikelA = New PVscout.Artikel.Wechselrichterpaket()
            ' A new Guid is generated on every import, so the same article number gets a different
            ' ID each run.
            ArtikelA.ID = Guid.NewGuid()
            ArtikelA.Artikelnummer = lsZeilenInhalt(0)

            If Not String.IsNullOrEmpty(lsZeilenInhalt(13)) Then
                ' CDbl and CDec parse with the current culture. An empty field leaves the property
                ' at its default.
                ArtikelA.Leistung = CDbl(lsZeilenInhalt(13))
            End If
            ArtikelA.Bemerkung = lsZeilenInhalt(14)
            If Not String.IsNullOrEmpty(lsZeilenInhalt(15)) Then
                ArtikelA.Preis = CDec(lsZeilenInhalt(15))
            End If

            ' Columns 3 to 7 form the manufacturer text, which is stored as a string. Columns 8 to
            ' 12 form the description, which is kept as an ArtikelText.
            ArtikelA.Hersteller = New Galnelio.Datentypen.ArtikelText(lsZeilenInhalt(3), lsZeilenInhalt(4), lsZeilenInhalt(5), lsZeilenInhalt(6), lsZeilenInhalt(7), String.Empty).ToString()
            ArtikelA.Beschreibung = New Galnelio.Datentypen.ArtikelText(lsZeilenInhalt(8), lsZeilenInhalt(9), lsZeilenInhalt(10), lsZeilenInhalt(11), lsZeilenInhalt(12), String.Empty)
            ArtikelA.Herstellercode = lsZeilenInhalt(2)

            If Not String.IsNullOrEmpty(lsZeilenInhalt(1)) Then
                ' Column 1 holds a comma-separated list of matching storage units. When it is
                ' empty, PassendeSpeicher is not assigned here.
                liPassendeSpeicher = Split(lsZeilenInhalt(1), ",")
                ArtikelA.PassendeSpeicher = New List(Of String)
                For Each ls1Speicher As String In liPassendeSpeicher
                    ArtikelA.PassendeSpeicher.Add(ls1Speicher)
                Next
            End If

            WechselrichterA.Add(ArtikelA)
            lsEingeleseneZeile = Leser.ReadLine()
        Loop

        Finally
        ' Runs on success and on exceptions alike, so the file handle is released before any error
        ' propagates.
        Leser.Close()
        End Try

        'Liste serialisieren und ablegen
        Galnelio.Helper.XML.Serialize(getWechselrichterpaketDatenbankPfad(), WechselrichterA, Galnelio.Helper.XML.enumSerialisationType.Xml, False)
        Galnelio.Helper.XML.Serialize(getWechselrichterpaketDatenbankPfadProgramm(), WechselrichterA, Galnelio.Helper.XML.enumSerialisationType.Binaer, False)

        Console.WriteLine(lsFehlerMeldungen)
        ModMsgBox.MsgBox("Gelesene Zeilen: " & CStr(liZ) & vbLf & "Fehlerhafte Zeilen: " & CStr(liFehlerZeilen) & vbLf & "Importierte Wechselrichterpakete: " & CStr(WechselrichterA.Count) & vbLf & "Der Import ist abgeschlossen.", MsgBoxStyle.Information)

        ' A binary serialization to the database path follows after the message box has been
        ' closed.
        Galnelio.Helper.XML.Serialize(getWechselrichterpaketDatenbankPfad(), WechselrichterA, Galnelio.Helper.XML.enumSerialisationType.Binaer, False)

        fiInputFile = New System.IO.FileInfo(FileDlg.FileName)
        ' Copies in both binary and XML format are written into the CSV file's folder.
        Galnelio.Helper.XML.Serialize(fiInputFile.Directory.FullName & "\Wechselrichterpakete", WechselrichterA, Galnelio.Helper.XML.enumSerialisationType.Binaer, False)
        Galnelio.Helper.XML.Serialize(fiInputFile.Directory.FullName & "\Wechselrichterpakete", WechselrichterA, Galnelio.Helper.XML.enumSerialisationType.Xml, False)
    End Sub
#End Region
End Module
End Namespace
