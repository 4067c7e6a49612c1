' Builds a table of snow-load (SZ) and wind-load (WZ) zones per location and writes it out as
' semicolon-separated CSV. ImportZonenFromAppDataFiles turns each location XML file into a
' StatikZonen record, using the two prefix lookups at the end of the module to pick a culture code
' and to decide whether zones are kept. mergeStandortStatikZonenUndCSV overlays database records
' with zone values from a CSV the user picks.
' erzeugeStatikZonenCSVMitImportZonenUndVorhandenenDBWerten writes that merge, while
' exportStandortDatenZuCSV writes the file-based records directly. Every result dictionary is
' keyed by ID_Unique_Datei, and the first record added for a key wins.
Imports System.IO
Imports Galnelio.Standort
Imports Obrotor.Ballastberechnung
Imports Calnovia.Montagesysteme
Imports Galnelio.Helper
Imports Galnelio.Artikel

Namespace Galnelio.Standort
Module ModStatikZone
    ''' <summary>
    ''' Gates whether records from the location files join the merge; while it stays False, the
    ''' merge holds only database records.
    ''' </summary>
    Private EXPORT_APPDATA_STANDORT_ZONEN As Boolean = False


    ''' <summary>
    ''' Scans the top level of the location folder in GetFiles order. It skips names containing
    ''' _dach.xml, _Modell.xml or _wetter.xml and names without .xml, and builds one StatikZonen per
    ''' remaining file.
    ''' </summary>
    Public Function ImportZonenFromAppDataFiles() As List(Of StatikZonen)
        Dim ldistandorte As DirectoryInfo = New DirectoryInfo(StandortListe.PfadStandorteInklSlash)
        Dim lListe As New List(Of StatikZonen)

        For Each ldiStandortDatei In ldistandorte.GetFiles

            ' IndexOf here is case-sensitive, so a name such as x_DACH.xml is not excluded by this
            ' test.
            If ldiStandortDatei.Name.IndexOf("_dach.xml") = -1 Then
                If ldiStandortDatei.Name.IndexOf("_Modell.xml") = -1 Then
                    If ldiStandortDatei.Name.IndexOf("_dach.xml") = -1 Then
                        If ldiStandortDatei.Name.IndexOf(".xml") >= 0 AndAlso ldiStandortDatei.Name.IndexOf("_wetter.xml") = -1 Then
                            ' ja, die Datei ist eine richtige Standortdatei.
                            Dim lstrShortName As String = ldiStandortDatei.Name.Replace(".xml", "")

                            ' Every ".xml" is removed from the name, e.g. "abc.xml" becomes "abc",
                            ' and the Standort is loaded from the folder path plus that short
                            ' name.
                            Dim lstandort As Standort = New Standort(ldistandorte.FullName, lstrShortName)

                            ' Both lookups take the first three characters of the ID, so an ID
                            ' shorter than three characters throws in Substring.
                            Dim lstrCultureInfoStandort As String = getCultureInfoFromStandortID(lstandort.ID)
                            Dim lhatStatikZonen As Boolean = hatStatikZonen(lstandort.ID)
                            Dim lZonenSZ As String = lstandort.Regelschneelast_Zone
                            Dim lZonenWZ As String = lstandort.Windlast_Zone
                            ' For a prefix without zones, both zones are forced to "-". The
                            ' console line is written only when the file held a real value that is
                            ' being discarded, so those overwrites can be traced.
                            If lhatStatikZonen Then
                                'OK Nichts zu tun
                            Else
                                If (lZonenSZ = "-" OrElse lZonenSZ = "") AndAlso (lZonenWZ = "-" OrElse lZonenWZ = "") Then
                                    'OK
                                Else
                                    Console.WriteLine("Station: " & lstrShortName & " Zone SZ: " & lZonenSZ & " WZ: " & lZonenWZ & " , Culture: " & lstrCultureInfoStandort.ToString)
                                End If
                                lZonenSZ = "-"
                                lZonenWZ = "-"
                            End If


                            ' The place name is looked up by the full ID, while the zone lookups
                            ' above use the short ID.
                            Dim lstrOrt As String = g_StandortListe.getOrtFromID(lstandort.IDKomplett)
                            ' Zonen hinzufügen
                            Dim lstatikzone As StatikZonen = New StatikZonen(lstandort.IDKomplett, _
                                                                             lstandort.ID, _
                                                                             lZonenSZ, _
                                                                             lZonenWZ, _
                                                                             lstandort.Hoehe_NN_m, _
                                                                             lstandort.GeoLaenge_grad, _
                                                                             lstandort.GeoBreite_grad, _
                                                                             lhatStatikZonen, _
                                                                             ldiStandortDatei.Name, _
                                                                             lstrOrt, _
                                                                             lstrCultureInfoStandort)
                            lListe.Add(lstatikzone)

                        End If

                    End If
                End If
            End If


        Next
        Return lListe
    End Function


    ''' <summary>
    ''' The merge runs before the save dialog, including its CSV prompt, so cancelling the save
    ''' discards the merged result. Rows are written without a header, in dictionary order, with the
    ''' same twelve columns as exportStandortDatenZuCSV.
    ''' </summary>
    Public Sub erzeugeStatikZonenCSVMitImportZonenUndVorhandenenDBWerten()
        Dim lsaveFileDialog As SaveFileDialog

        Dim DerTextStream As StreamWriter

        Dim lDB As Dictionary(Of String, StatikZonen) = mergeStandortStatikZonenUndCSV()

        lsaveFileDialog = New SaveFileDialog
        lsaveFileDialog.FileName = "StandorteMitZonen.csv"
        lsaveFileDialog.Filter = "CSV Files (*.csv)|*.csv"
        lsaveFileDialog.OverwritePrompt = True
        If lsaveFileDialog.ShowDialog() <> DialogResult.OK Then Exit Sub
        lsaveFileDialog.FilterIndex = 0

        ' Passing False overwrites any existing file; Encoding.Default is the system's default
        ' encoding, not UTF-8.
        DerTextStream = New StreamWriter(lsaveFileDialog.FileName, False, System.Text.Encoding.Default)

        For Each o In lDB.Values
            ' The third column re-renders ID_Standort as a number. CDbl parses with the current
            ' culture and throws if the ID is not numeric.
            DerTextStream.WriteLine(o.ID_Unique_Datei & ";" & o.ID_Standort & ";" & CDbl(o.ID_Standort).ToString(DEFAULT_NUMBER_FORMAT_3_AS_STRING) & ";" & o.SZ & ";" & o.WZ & ";" & o.HNN & ";" & o.Laengengrad & ";" & o.Breitengrad & ";" & o.hatStatikZonen & ";" & o.Filename & ";" & o.Meta_OrtName & ";" & o.Meta_CI)
        Next

        DerTextStream.Close()
    End Sub

    Public Sub exportStandortDatenZuCSV()
        Dim lsaveFileDialog As SaveFileDialog

        Dim DerTextStream As StreamWriter

        Dim ldatenbank As Dictionary(Of String, StatikZonen)

        Dim lliste As List(Of StatikZonen) = ImportZonenFromAppDataFiles()

        ldatenbank = New Dictionary(Of String, StatikZonen)
        ' Duplicate ID_Unique_Datei values keep only the first file found.
        For Each lzone As StatikZonen In lliste
            If ldatenbank.ContainsKey(lzone.ID_Unique_Datei) Then
            Else
                ldatenbank.Add(lzone.ID_Unique_Datei, lzone)
            End If
        Next

        lsaveFileDialog = New SaveFileDialog
        lsaveFileDialog.FileName = "StandorteMitZonen.csv"
        lsaveFileDialog.Filter = "CSV Files (*.csv)|*.csv"
        lsaveFileDialog.OverwritePrompt = True
        If lsaveFileDialog.ShowDialog() <> DialogResult.OK Then Exit Sub
        lsaveFileDialog.FilterIndex = 0

        DerTextStream = New StreamWriter(lsaveFileDialog.FileName, False, System.Text.Encoding.Default)

        For Each lZonen As StatikZonen In ldatenbank.Values
            DerTextStream.WriteLine(lZonen.ID_Unique_Datei & ";" & lZonen.ID_Standort & ";" & CDbl(lZonen.ID_Standort).ToString(DEFAULT_NUMBER_FORMAT_3_AS_STRING) & ";" & lZonen.SZ & ";" & lZonen.WZ & ";" & lZonen.HNN & ";" & lZonen.Laengengrad & ";" & lZonen.Breitengrad & ";" & lZonen.hatStatikZonen & ";" & lZonen.Filename & ";" & lZonen.Meta_OrtName & ";" & lZonen.Meta_CI)
        Next

        DerTextStream.Close()

    End Sub

    ''' <summary>
    ''' Database records get SZ and WZ from every CSV row with an equal ID_Standort, so when several
    ''' rows match, the last one wins. The comparison is a plain string match, and CSV IDs are
    ''' reformatted on import, so a database ID matches only if it is stored in that same format.
    ''' </summary>
    Public Function mergeStandortStatikZonenUndCSV() As Dictionary(Of String, StatikZonen)

        Dim lListeStandortDateien As List(Of StatikZonen) = ImportZonenFromAppDataFiles()

        Dim ldatenbank As Dictionary(Of String, StatikZonen)

        ' Cancelling the CSV dialog yields Nothing, which is replaced by an empty list, so the
        ' database values pass through unchanged.
        Dim lListeAusCSV As List(Of StatikZonen) = If(ImportZonenFromCSV(), New List(Of StatikZonen))

        ' If the database returns Nothing, the result can only contain file records, and then only
        ' when the switch above is on.
        Dim lListeAusDB As List(Of StatikZonen) = getDatabaseStatikzonen()

        ldatenbank = New Dictionary(Of String, StatikZonen)

        If lListeAusDB IsNot Nothing Then
            For Each lzoneAusDB As StatikZonen In lListeAusDB
                For Each lzoneAusCSV As StatikZonen In lListeAusCSV
                    If lzoneAusDB.ID_Standort = lzoneAusCSV.ID_Standort Then
                        'übertrage die Werte aus der CSV der größeren Klasse.
                        lzoneAusDB.SZ = lzoneAusCSV.SZ
                        lzoneAusDB.WZ = lzoneAusCSV.WZ
                    End If
                Next
                If ldatenbank.ContainsKey(lzoneAusDB.ID_Unique_Datei) Then
                Else
                    ' The stored entry is a copy, but the assignments above have already been made
                    ' on the database object itself.
                    ldatenbank.Add(lzoneAusDB.ID_Unique_Datei, lzoneAusDB.Copy())
                End If
            Next
        End If


        ' File records are added only under keys not already taken, so a database record always
        ' takes precedence over a file record with the same ID_Unique_Datei.
        If EXPORT_APPDATA_STANDORT_ZONEN AndAlso lListeStandortDateien IsNot Nothing Then

            For Each lzoneAusStandortDatei As StatikZonen In lListeStandortDateien
                For Each lzoneAusCSV As StatikZonen In lListeAusCSV
                    If lzoneAusStandortDatei.ID_Standort = lzoneAusCSV.ID_Standort Then
                        'übertrage die Werte aus der CSV der größeren Klasse.
                        lzoneAusStandortDatei.SZ = lzoneAusCSV.SZ
                        lzoneAusStandortDatei.WZ = lzoneAusCSV.WZ
                    End If
                Next
                If ldatenbank.ContainsKey(lzoneAusStandortDatei.ID_Unique_Datei) Then
                Else
                    ldatenbank.Add(lzoneAusStandortDatei.ID_Unique_Datei, lzoneAusStandortDatei.Copy())
                End If
            Next
        End If

        Return ldatenbank

    End Function

#Region "Importfunktionen"

    ''' <summary>
    ''' Reads a user-chosen CSV whose columns 0 to 3 are the location ID, SZ, WZ and culture, split
    ''' on Helper.VERBINDER. It returns Nothing on cancel, and the reader is closed in Finally even
    ''' when a line fails.
    ''' </summary>
    Private Function ImportZonenFromCSV() As List(Of StatikZonen)

        Dim lopenFile As OpenFileDialog
        Dim lListeCSV As List(Of Galnelio.Artikel.PvSpeicher)

        lopenFile = New OpenFileDialog
        lListeCSV = New List(Of Galnelio.Artikel.PvSpeicher)

        lopenFile.Filter = "CSV Files (*.csv)|*.csv"
        lopenFile.Title = "Bitte wählen Sie eine CSV Datei mit der Statikzonentabelle aus"
        If lopenFile.ShowDialog = DialogResult.OK Then
            Dim lStreamReader As StreamReader = New StreamReader(lopenFile.FileName, System.Text.Encoding.UTF8, True)
            Try
                Dim lZeile As String = lStreamReader.ReadLine
                ' The second ReadLine discards the first line as a header, so data starts on line
                ' two.
                lZeile = lStreamReader.ReadLine


                Dim lListeAsZonen As New List(Of StatikZonen)
                ' In VB a string compared to Nothing is treated as empty, so reading also stops at
                ' the first blank line and ignores any rows after it.
                While Not lZeile = Nothing
                    ' A line with fewer than four fields makes the indexing below throw
                    ' IndexOutOfRangeException.
                    Dim lArray() As String = Split(lZeile, Helper.VERBINDER)

                    Dim lCsvZone As New StatikZonen

                    ' The ID goes through CDbl and the shared number format so it compares equal
                    ' to IDs rendered the same way; parsing depends on the current culture.
                    lCsvZone.ID_Standort = CDbl(lArray(0)).ToString(DEFAULT_NUMBER_FORMAT_3_AS_STRING)
                    lCsvZone.SZ = lArray(1)
                    lCsvZone.WZ = lArray(2)
                    lCsvZone.Meta_CI = lArray(3)
                    ' Every CSV row is treated as having zones, regardless of the prefix table.
                    lCsvZone.hatStatikZonen = True

                    lListeAsZonen.Add(lCsvZone)

                    lZeile = lStreamReader.ReadLine
                End While

                Return lListeAsZonen
            Finally
                lStreamReader.Close()
            End Try
        Else
            Return Nothing
        End If

    End Function


#End Region


    ''' <summary>
    ''' The parameter is untyped, so Substring is late-bound. Only the listed prefixes with True
    ''' return True, e.g. "013…" gives True, while "030", "024", "901" and any unlisted prefix give
    ''' False.
    ''' </summary>
    Public Function hatStatikZonen(ByVal p_kompletteID) As Boolean
        Select Case p_kompletteID.Substring(0, 3)
            Case "005"
                Return True 'AQ09901
            Case "030"
                Return False 'AQ09906
            Case "013"
                Return True ' AQ09912 
            Case "008"
                Return True 'AQ09913
            Case "099"
                Return True 'AQ09915
            Case "021"
                Return True ' AQ09916
            Case "002"
                Return True ' AQ09925
            Case "024"
                Return False ' AQ09936
            Case "014"
                Return True ' AQ09946 
            Case "901"
                Return False
        End Select
        Return False

    End Function

    ''' <summary>
    ''' Maps the first three characters of the ID to a culture code, e.g. "027…" gives "it" and
    ''' "004…" gives "uk". Any unlisted prefix falls back to "de", so the listed "de" cases return
    ''' the same value as the fallback.
    ''' </summary>
    Public Function getCultureInfoFromStandortID(ByVal p_kompletteID) As String
        Select Case p_kompletteID.Substring(0, 3)
            Case "005"
                Return "de"
            Case "008"
                Return "eu"
            Case "010"
                Return "fr"
            Case "020"
                Return "fr"
            Case "090"
                Return "de" 'AQ1004
            Case "091"
                Return "de" 'ARFF
            Case "022"
                Return "de"
            Case "018"
                Return "de"
            Case "019"
                Return "de"
            Case "011"
                Return "de"
            Case "023"
                Return "de"
            Case "038"
                Return "de"
            Case "016"
                Return "de" 'AQ9904
            Case "021"
                Return "de"
            Case "013"
                Return "de"
            Case "099"
                Return "de" 'AQ0524
            Case "098"
                Return "de" 'AQ0012
            Case "096"
                Return "de" 'AQ0004
            Case "015"
                Return "de" 'ASTR
            Case "014"
                Return "de"
            Case "009"
                Return "de"
            Case "030"
                Return "de"
            Case "012"
                Return "de"
            Case "027"
                Return "it" 'ASFQ
            Case "004" 'ARFF
                Return "uk"
            Case "017" 'AVIE
                Return "de"
            Case "002"
                Return "de"
            Case "006"
                Return "de"
            Case "007"
                Return "de"
        End Select
        Return "de"
    End Function

End Module
End Namespace
