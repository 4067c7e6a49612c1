' Reads load-profile CSV files into Lastprofil_Data objects. There are two entry points: one reads
' a single file the user picks, the other reads files for several years and writes them out as a
' database. Both show an OpenFileDialog and pass each chosen path to ReadLastgangSingleCsv, which
' opens a StreamReader and hands it to buildLastgangAusCsv for a line-by-line parse. That parser
' reads a fixed header sequence, then data rows until a "Lastprofilblock" line or end of file;
' with the init flag it also reads a trailing metadata block, otherwise it fills defaults. Any
' parse error yields Nothing, which both callers treat as a failed file.
Imports System.IO
Imports Galnelio.Berechnung.Elektrik.Lastprofil

Namespace Galnelio.Akku
    Public Class LastgangImport
        
#Region "Membervariables"
        ''' <summary>
        ''' Shared state for the class; set once by the shared constructor below and not changed
        ''' elsewhere in the class.
        ''' </summary>
        Private Shared m_Version As String
        Private Shared m_DarfImportieren As Boolean
#End Region
        
#Region "Constructor"
        ''' <summary>
        ''' Runs once before the first use of the class, giving the version an empty string and the
        ''' import flag False.
        ''' </summary>
        Shared Sub New()

            m_Version = String.Empty

            m_DarfImportieren = False

        End Sub
#End Region
        
#Region "Subs"
        
#Region "Import"
        ''' <summary>
        ''' Returns the parsed profile, or Nothing when opening or parsing throws, because the empty
        ''' Catch leaves the function's return value at its default.
        ''' </summary>
        Private Shared Function ReadLastgangSingleCsv(ByVal p_dateiName As Object, ByVal p_InitImport As Boolean, Optional ByVal p_Jahr As String = "") As Lastprofil_Data
            Try
                ' UTF-8 is the fallback encoding; with the last argument True a byte-order mark in
                ' the file overrides it. The Using block closes the file even when parsing throws.
                Using objStream As New StreamReader(DirectCast(p_dateiName, String), System.Text.Encoding.UTF8, True)
                    ReadLastgangSingleCsv = buildLastgangAusCsv(objStream, p_InitImport, p_Jahr)
                End Using
            Catch ex As System.Exception
            End Try
        End Function

        ''' <summary>
        ''' The stream argument is typed Object and cast to StreamReader on every read, so passing
        ''' anything else throws. That exception is caught in ReadLastgangSingleCsv rather than
        ''' here.
        ''' </summary>
        Private Shared Function buildLastgangAusCsv(ByVal p_streamReader As Object, ByVal p_InitImport As Boolean, Optional ByVal p_Jahr As String = "") As Lastprofil_Data
            Dim s As String
            Dim ar() As String
            Dim seperator As Char
            Dim List_Lastwerte As List(Of LastgangListeLastwert)
            Dim objLastprofilData As Lastprofil_Data
            Dim datum_wert, zeit_wert As DateTime
            Dim objLastwert As LastgangListeLastwert
            Dim datum_ab, zeit_ab, datum_bis, zeit_bis As DateTime

            objLastprofilData = New Lastprofil_Data()
            List_Lastwerte = New List(Of LastgangListeLastwert)
            ' The first header line is always split on a semicolon; only later lines can switch to
            ' tab.
            seperator = ";"c
            objLastprofilData.LastprofilBasics = New LastprofilBasics
            objLastprofilData.LastprofilBasics.Profil = New ProfilDict

            '********************Profileigenschaften********************
            s = DirectCast(p_streamReader, StreamReader).ReadLine()
            ' This split runs before the Try, so an empty file (ReadLine returns Nothing) throws
            ' here and only the caller's Catch turns it into Nothing.
            ar = s.Split(seperator)

            Try
                ' Field index into the first header line: 1 for an init import, 2 otherwise. It is
                ' only read in the init branch, so only field 1 is ever used.
                Dim anzahlLastwerte As Integer = IIf(p_InitImport, 1, 2)

                If p_InitImport Then
                    If ar(anzahlLastwerte) <> String.Empty Then
                        ' The field must match a Profil member name exactly, or Enum.Parse throws
                        ' and the whole file yields Nothing. An empty field leaves Profil.key at
                        ' its default.
                        objLastprofilData.LastprofilBasics.Profil.key = [Enum].Parse(GetType(Profil), ar(anzahlLastwerte))
                        ' The display value appends the enum's numeric value to the prefix, so a
                        ' key whose value is 3 gives "PROFILNAME_PRAEFIX3".
                        objLastprofilData.LastprofilBasics.Profil.value = "PROFILNAME_PRAEFIX" & CInt(objLastprofilData.LastprofilBasics.Profil.key)
                    End If
                End If

                s = DirectCast(p_streamReader, StreamReader).ReadLine()
                ' The second line selects the separator for the rest of the file; if neither
                ' marker appears, the semicolon stays.
                If s.Contains("Extern_Profil-Nr") Then
                    seperator = ";"c
                ElseIf s.Contains("TRENNZEICHEN_TAB") Then
                    seperator = ControlChars.Tab
                End If

                ar = s.Split(seperator) 'Profilart
                ' Substring matches, so any field containing one of the two codes maps to the same
                ' Profilart. An unrecognised field is stored as it stands.
                If ar(1).Contains("PROFILART_KENNUNG_A1") OrElse ar(1).Contains("PROFILART_KENNUNG_A2") Then
                    objLastprofilData.LastprofilBasics.Profilart = "PROFILART_A"
                ElseIf ar(1).Contains("PROFILART_KENNUNG_B1") OrElse ar(1).Contains("PROFILART_KENNUNG_B2") Then
                    objLastprofilData.LastprofilBasics.Profilart = "PROFILART_B"
                Else
                    objLastprofilData.LastprofilBasics.Profilart = ar(1)
                End If

                ' This line is read and discarded, so the first data row is the fourth line of the
                ' file.
                DirectCast(p_streamReader, StreamReader).ReadLine()
                s = DirectCast(p_streamReader, StreamReader).ReadLine()

                '********************Profilwerte********************
                Do Until s = Nothing
                    ' A line starting with "Lastprofilblock" ends the rows and is kept in s,
                    ' because the init branch below reads Profilwertetyp from it.
                    If s.StartsWith("Lastprofilblock") Then
                        Exit Do
                    End If

                    ar = s.Split(seperator)

                    objLastwert = New LastgangListeLastwert()
                    ' Column 0 is a day.month.year date, e.g. "01.03.2011" becomes 1 March 2011
                    ' 00:00 UTC. A missing part or non-number throws and fails the whole file.
                    datum_wert = New DateTime(CInt(ar(0).Split("."c)(2)), CInt(ar(0).Split("."c)(1)), CInt(ar(0).Split("."c)(0)), 0, 0, 0, 0, DateTimeKind.Utc)
                    ' Column 1 is hours:minutes on the date 1.1.0001, so "00:15" gives 0001-01-01
                    ' 00:15 UTC; any seconds part is ignored here.
                    zeit_wert = New DateTime(1, 1, 1, CInt(ar(1).Split(":"c)(0)), CInt(ar(1).Split(":"c)(1)), 0, 0, DateTimeKind.Utc)

                    objLastwert.AbDatum = datum_wert
                    objLastwert.AbZeit = zeit_wert
                    ' A non-numeric value column becomes 0 instead of failing the row, so a blank
                    ' reading still occupies its time slot.
                    objLastwert.Profilwert = CDbl(IIf(IsNumeric(ar(2)), ar(2), 0))
                    List_Lastwerte.Add(objLastwert)

                    s = DirectCast(p_streamReader, StreamReader).ReadLine()
                Loop

                ' Row order is file order; nothing sorts the values.
                objLastprofilData.Lastgang = List_Lastwerte.ToArray()

                ' Expects exactly nine metadata lines starting with the block line, each value in
                ' field 1. If the rows ran to end of file, s is Nothing and the Split throws, so
                ' the file yields Nothing.
                If p_InitImport Then
                    ar = s.Split(seperator) 'Profilwertetyp
                    objLastprofilData.LastprofilBasics.Profilwertetyp = ar(1)

                    s = DirectCast(p_streamReader, StreamReader).ReadLine() 'Zeitzone
                    ar = s.Split(seperator)
                    objLastprofilData.LastprofilBasics.Zeitzone = ar(1)

                    s = DirectCast(p_streamReader, StreamReader).ReadLine() 'Profileinheit
                    ar = s.Split(seperator)
                    ' The unit must be a Profileinheit member name, or the import fails.
                    objLastprofilData.LastprofilBasics.Profileinheit = [Enum].Parse(GetType(Profileinheit), ar(1))

                    s = DirectCast(p_streamReader, StreamReader).ReadLine()
                    ar = s.Split(seperator)
                    objLastprofilData.LastprofilBasics.IDInterval = CDbl(ar(1))

                    s = DirectCast(p_streamReader, StreamReader).ReadLine() 'Intervall
                    ar = s.Split(seperator)
                    objLastprofilData.LastprofilBasics.Intervalllaenge = ar(1)

                    s = DirectCast(p_streamReader, StreamReader).ReadLine()
                    ar = s.Split(seperator)
                    datum_ab = New DateTime(CInt(ar(1).Split("."c)(2)), CInt(ar(1).Split("."c)(1)), CInt(ar(1).Split("."c)(0)), 0, 0, 0, 0, DateTimeKind.Utc)
                    objLastprofilData.LastprofilBasics.Profilwerte_AbDatum = datum_ab

                    s = DirectCast(p_streamReader, StreamReader).ReadLine()
                    ar = s.Split(seperator)
                    ' Unlike the data rows, the range times need hours:minutes:seconds; "00:15"
                    ' without seconds throws.
                    zeit_ab = New DateTime(1, 1, 1, CInt(ar(1).Split(":"c)(0)), CInt(ar(1).Split(":"c)(1)), CInt(ar(1).Split(":"c)(2)), 0, DateTimeKind.Utc)
                    objLastprofilData.LastprofilBasics.Profilwerte_AbZeit = zeit_ab

                    s = DirectCast(p_streamReader, StreamReader).ReadLine()
                    ar = s.Split(seperator)
                    datum_bis = New DateTime(CInt(ar(1).Split("."c)(2)), CInt(ar(1).Split("."c)(1)), CInt(ar(1).Split("."c)(0)), 0, 0, 0, 0, DateTimeKind.Utc)
                    objLastprofilData.LastprofilBasics.Profilwerte_BisDatum = datum_bis

                    s = DirectCast(p_streamReader, StreamReader).ReadLine()
                    ar = s.Split(seperator)
                    zeit_bis = New DateTime(1, 1, 1, CInt(ar(1).Split(":"c)(0)), CInt(ar(1).Split(":"c)(1)), CInt(ar(1).Split(":"c)(2)), 0, DateTimeKind.Utc)
                    objLastprofilData.LastprofilBasics.Profilwerte_BisZeit = zeit_bis
                Else
                    ' Without the metadata block, the unit, interval and time zone are fixed
                    ' defaults and nothing in the file is checked against them.
                    objLastprofilData.LastprofilBasics.Profilwertetyp = "Leistungswert"
                    objLastprofilData.LastprofilBasics.Zeitzone = "MEZ"
                    objLastprofilData.LastprofilBasics.Profileinheit = Profileinheit.kW
                    objLastprofilData.LastprofilBasics.IDInterval = 15
                    objLastprofilData.LastprofilBasics.Intervalllaenge = "INTERVALL_STANDARD"
                    ' The range comes from the first and last rows in file order. With no data
                    ' rows, List_Lastwerte(0) throws and the file yields Nothing.
                    objLastprofilData.LastprofilBasics.Profilwerte_AbZeit = List_Lastwerte(0).AbZeit
                    objLastprofilData.LastprofilBasics.Profilwerte_AbDatum = List_Lastwerte(0).AbDatum
                    ' The end is the start time of the last row, not the end of its interval.
                    objLastprofilData.LastprofilBasics.Profilwerte_BisZeit = List_Lastwerte(List_Lastwerte.Count - 1).AbZeit
                    objLastprofilData.LastprofilBasics.Profilwerte_BisDatum = List_Lastwerte(List_Lastwerte.Count - 1).AbDatum
                End If

                Return objLastprofilData
            Catch ex As System.Exception
                Return Nothing
            End Try
        End Function


        ''' <summary>
        ''' Three outcomes: Nothing when the chosen file fails to parse; (Nothing, empty, False)
        ''' when the dialog is cancelled; and on success (profile, file name without directory,
        ''' True).
        ''' </summary>
        Public Shared Function startImportAndReturnLastprofil() As Tuple(Of Lastprofil_Data, String, Boolean)
            Dim r_ret As Tuple(Of Lastprofil_Data, String, Boolean) = Nothing
            Dim obj_lp As Lastprofil_Data = Nothing
            Dim dlg As New System.Windows.Forms.OpenFileDialog
            Dim str_dateiName As String = String.Empty
            ' The filter string goes through the translation lookup, so the translated text must
            ' keep the "description|pattern" form that OpenFileDialog.Filter expects.
            dlg.Filter = Galnelio.Sprache.Sprache.getText("Textdateien (CSV-Datei) (*.csv)")
            If dlg.ShowDialog() = DialogResult.OK Then
                str_dateiName = dlg.FileName
                ' The wait cursor is set before the parse and cleared on both the failure path and
                ' the normal exit.
                ModPVscout.g_dlgMain.UseWaitCursor = True
                ' Passes False, so the file needs no metadata block and gets the default unit and
                ' interval.
                obj_lp = ReadLastgangSingleCsv(str_dateiName, False)
                If obj_lp Is Nothing Then
                    ModPVscout.g_dlgMain.UseWaitCursor = False
                    dlg.Dispose()
                    Return Nothing
                End If
                ' FileInfo.Name strips the directory part of the path.
                r_ret = New Tuple(Of Lastprofil_Data, String, Boolean)(obj_lp, New System.IO.FileInfo(dlg.FileName).Name, True)
            Else
                r_ret = New Tuple(Of Lastprofil_Data, String, Boolean)(Nothing, String.Empty, False)
            End If

            dlg.Dispose()
            ModPVscout.g_dlgMain.UseWaitCursor = False
            Return r_ret
        End Function

        ''' <summary>
        ''' Shows one multi-select dialog per year in the list, reads each selected file with the
        ''' metadata block required, and writes the results in XML and binary form. If every dialog
        ''' is cancelled, an empty list is still written.
        ''' </summary>
        Public Shared Sub startImportAndBuildDB()
            ' Each year string is only used to preset the dialog's file name and is passed through
            ' as p_Jahr.
            Dim ar_jahre As New List(Of String)({"1997", "2008", "2010", "2011"})
            Dim ar_lastgaenge_ger As New List(Of Lastprofil_Datasets)
            Dim ar_lastgang As New List(Of Lastprofil_Data)
            Dim ar_lastgang_akku As Lastprofil_Datasets = New Lastprofil_Datasets()
            Dim dlg As New System.Windows.Forms.OpenFileDialog
            Dim str_dateiName As String = "A002_E008"
            Dim jahr_current As String
            Dim str_datei As String
            Dim obj_lp As Lastprofil_Data

            dlg.Multiselect = True

            For Each jahr_current In ar_jahre
                ' A fresh dataset and list per year keep one year's profiles out of the next
                ' year's entry.
                ar_lastgang_akku = New Lastprofil_Datasets()
                ar_lastgang = New List(Of Lastprofil_Data)
                dlg.FileName = jahr_current

                If dlg.ShowDialog() = DialogResult.OK Then
                    For Each str_datei In dlg.FileNames
                        obj_lp = New Lastprofil_Data
                        str_dateiName = str_datei
                        obj_lp = ReadLastgangSingleCsv(str_dateiName, True, jahr_current)
                        ' Failed files are dropped without any message, so a year can end up with
                        ' fewer profiles than were selected.
                        If obj_lp IsNot Nothing Then
                            ar_lastgang.Add(obj_lp)
                        End If
                    Next

                    ' A year whose selected files all fail to parse is skipped.
                    ' The year comes from the first profile's end date, not from jahr_current.
                    If ar_lastgang.Count > 0 Then
                        ar_lastgang_akku.Jahr = CStr(ar_lastgang(0).LastprofilBasics.Profilwerte_BisDatum.Year)
                        ar_lastgang_akku.Lastprofil = ar_lastgang.ToArray()
                        ar_lastgaenge_ger.Add(ar_lastgang_akku)
                    End If
                End If
            Next

            ' Both calls serialise the same list to the database path: first as XML, then as
            ' binary.
            Galnelio.Helper.XML.Serialisation(Of List(Of Lastprofil_Datasets)).startSerialize(ModPfadangaben.getPfadDatabaseInklDirectorySeparatorChar(), ar_lastgaenge_ger, Galnelio.Helper.XML.enumSerialisationType.xml, False)
            Galnelio.Helper.XML.Serialisation(Of List(Of Lastprofil_Datasets)).startSerialize(ModPfadangaben.getPfadDatabaseInklDirectorySeparatorChar(), ar_lastgaenge_ger, Galnelio.Helper.XML.enumSerialisationType.binary, False)

            dlg.Dispose()
        End Sub


#End Region
        ''' <summary>
        ''' Translates both the text and the caption before showing the box with the main window as
        ''' owner.
        ''' </summary>
        Private Shared Sub showImportMessage(ByVal p_Text As Object, ByVal p_Style As MsgBoxStyle, ByVal p_Caption As Object)
            ModMsgBox.MsgBox(ModPVscout.g_dlgMain, Galnelio.Sprache.Sprache.getText(p_Text), p_Style, Galnelio.Sprache.Sprache.getText(p_Caption), 0, 0UI, 0US, 0)
        End Sub

#End Region

#Region "Tests"

        ''' <summary>
        ''' Test data: two profiles of three values each, Last with values 1 to 3 and
        ''' Einspeiseleistung with 4 to 6. No file is read and no EDM number check is made.
        ''' </summary>
        Public Shared Function getDebugLastgang() As List(Of Lastprofil_Data)
            Dim ar_lgs As List(Of Lastprofil_Data) = New List(Of Lastprofil_Data)
            Dim lp1 As Lastprofil_Data = New Lastprofil_Data
            Dim lp2 As Lastprofil_Data = New Lastprofil_Data


            lp1.LastprofilBasics = New LastprofilBasics()
            lp1.LastprofilBasics.EDMProfilNR = "A001"
            ' The interval length is stored as a string, the same as the parser stores it.
            lp1.LastprofilBasics.Intervalllaenge = "8"
            lp1.LastprofilBasics.Profilart = "HR"
            lp1.LastprofilBasics.Profilwertetyp = "Leistungswert"
            lp1.LastprofilBasics.Zeitzone = "MEZ"
            lp1.LastprofilBasics.Profil = New ProfilDict()
            lp1.LastprofilBasics.Profil.key = Profil.Last
            lp1.LastprofilBasics.Profil.value = "Stromverbrauch"


            Dim lwh1 As LastgangListeLastwert = New LastgangListeLastwert()
            lwh1.Profilwert = 1
            ' All three values share today's date at midnight.
            lwh1.AbDatum = Date.Today
            ' The start time here is the full current date-time, whereas the parser stores times
            ' on the date 1.1.0001.
            lwh1.AbZeit = Date.Now
            Dim lwh2 As LastgangListeLastwert = New LastgangListeLastwert()
            lwh2.Profilwert = 2
            lwh2.AbDatum = Date.Today
            lwh2.AbZeit = Date.Now
            Dim lwh3 As LastgangListeLastwert = New LastgangListeLastwert()
            lwh3.Profilwert = 3
            lwh3.AbDatum = Date.Today
            lwh3.AbZeit = Date.Now

            lp1.Lastgang = {lwh1, lwh2, lwh3}


            lp2.LastprofilBasics = New LastprofilBasics()
            lp2.LastprofilBasics.EDMProfilNR = "B001"
            lp2.LastprofilBasics.Intervalllaenge = "8"
            lp2.LastprofilBasics.Profilart = "HR"
            lp2.LastprofilBasics.Profilwertetyp = "Leistungswert"
            lp2.LastprofilBasics.Zeitzone = "MEZ"
            lp2.LastprofilBasics.Profil = New ProfilDict()
            lp2.LastprofilBasics.Profil.key = Profil.Einspeiseleistung
            lp2.LastprofilBasics.Profil.value = "Einspeiseleistung"

            Dim lwh12 As LastgangListeLastwert = New LastgangListeLastwert()
            lwh12.Profilwert = 4
            lwh12.AbDatum = Date.Today
            lwh12.AbZeit = Date.Now
            Dim lwh22 As LastgangListeLastwert = New LastgangListeLastwert()
            lwh22.Profilwert = 5
            lwh22.AbDatum = Date.Today
            lwh22.AbZeit = Date.Now
            Dim lwh32 As LastgangListeLastwert = New LastgangListeLastwert()
            lwh32.Profilwert = 6
            lwh32.AbDatum = Date.Today
            lwh32.AbZeit = Date.Now

            ' Same layout as lp1; only the number, profile key and values differ.
            lp2.Lastgang = {lwh12, lwh22, lwh32}

            ar_lgs.Add(lp1)
            ar_lgs.Add(lp2)
            Return ar_lgs
        End Function

#End Region

    End Class
End Namespace
