' Turns semicolon-separated module database lines into GarleRenModul objects and reduces CSV files
' to chosen columns. While parsing, fields that fail to convert get fixed defaults, and per-line
' warnings are collected in g_ErrorLogModuleCsvEinlesen, which fehlerLogSchreiben later writes to
' a timestamped file next to the application together with system details. The reduction path,
' schreibe_Datei, takes the header from the first row, keeps the first data row for each primary
' key and writes the result through schreibe_Datei_auf_Platte. Every writer here creates or
' overwrites a UTF-8 file.
Imports System.Text
Imports System.IO
Imports Galnelio.Typ
Imports System.Globalization

Partial Module ModDatenbankGarleRen

#Region "Datenbank Fehler Log"

    ''' <summary>
    ''' The file name comes from the current time's string form after three Replace passes, so it
    ''' follows the culture's date format. The log starts with the OS name, platform, version, UI
    ''' culture name and that culture's decimal separator, followed by every collected warning in
    ''' the order it was added.
    ''' </summary>
    Private Sub fehlerLogSchreiben()
        Dim zeitstempel As String
        Dim zeilen As List(Of String)
        Dim dateiname As String
        Dim jetzt As Date
        jetzt = Now
        zeitstempel = jetzt.ToString()
        zeitstempel = Replace(zeitstempel, "", "")
        zeitstempel = Replace(zeitstempel, "", "")
        zeitstempel = Replace(zeitstempel, "", "")
        dateiname = Application.StartupPath & "" & zeitstempel & ""
        zeilen = New List(Of String)
        zeilen.Add(My.Computer.Info.OSFullName)
        zeilen.Add(My.Computer.Info.OSPlatform)
        zeilen.Add(My.Computer.Info.OSVersion)
        zeilen.Add(My.Computer.Info.InstalledUICulture.Name)
        zeilen.Add(My.Computer.Info.InstalledUICulture.NumberFormat.NumberDecimalSeparator)
        ' g_ErrorLogModuleCsvEinlesen must be created before this runs, and also before
        ' get_GarleRen_Module records a warning.
        For Each fehler As String In g_ErrorLogModuleCsvEinlesen
            zeilen.Add(fehler)
        Next
        ' A log that cannot be written must not stop the module import that collected it.
        Try
            schreibe_Datei_auf_Platte(dateiname, "", zeilen)
        Catch ex As Exception
            ' The exception text goes to Helfer.Logging.writeError instead, and
            ' g_ErrorLogModuleCsvEinlesen keeps its entries.
            Helfer.Logging.writeError(ex.ToString())
        End Try
    End Sub

#End Region

#Region "Konvertierungsfunktionen"

    ''' <summary>
    ''' Each tuple becomes one line via String.Format, with Item1 filling {0} and Item2 filling {1}
    ''' of the line format. The Finally block releases the file handle even when a write fails,
    ''' while the exception still propagates.
    ''' </summary>
    Private Sub alle_Zeilen_schreiben(ByVal dateiname As Object, ByVal value As IList(Of Tuple(Of String, String)))
        Dim writer As StreamWriter = Nothing
        Dim zeilenformat As String
        Try
            zeilenformat = ""
            ' False opens the file for overwriting, not appending, so earlier content is lost.
            writer = New StreamWriter(CStr(dateiname), False, Encoding.UTF8)
            For Each eintrag As Tuple(Of String, String) In value
                writer.WriteLine(String.Format(zeilenformat, eintrag.Item1, eintrag.Item2))
            Next
        Finally
            If writer IsNot Nothing Then
                writer.Close()
                writer.Dispose()
                writer = Nothing
            End If
        End Try
    End Sub

    ''' <summary>
    ''' The steps depend on one another. The header is reduced with the same indices as the data,
    ''' and the primary-key index points into the original, unreduced row, because duplicates are
    ''' detected before reduction.
    ''' </summary>
    Private Sub schreibe_Datei(ByVal inhalt As List(Of String), ByVal dateiname As Object)
        Dim neuerDateiname As String = get_Neuer_Dateiname(dateiname)
        Dim indizes As Integer() = get_Indizes_der_gewuenschten_Felder()
        Dim kopfzeile As String = get_Kopfzeile(inhalt, indizes)
        Dim zeilen As List(Of String) = get_Zeilen_ohne_Kopfzeile(inhalt)
        Dim primaerschluesselspalte As Integer = get_Index_Primaerschluesselspalte()
        Dim neueInhalte As List(Of String) = get_neue_Inhalte(zeilen, indizes, primaerschluesselspalte)
        schreibe_Datei_auf_Platte(neuerDateiname, kopfzeile, neueInhalte)
    End Sub

    Private Function get_Neuer_Dateiname(ByVal dateiname As Object) As String
        ' Keeps the part of the name before the first occurrence of the marker and appends a fixed
        ' suffix, so the result is written as a separate file rather than over the input.
        Dim sb As New StringBuilder(CStr(dateiname).Substring(0, CStr(dateiname).IndexOf("")))
        sb.Append("")
        Return sb.ToString()
    End Function

    Private Function get_Kopfzeile(ByVal inhalt As List(Of String), ByVal gewuenschte_Indizes As Object) As String
        Dim zeile As String
        Dim result As String = String.Empty
        ' Row 0 is treated as the header. An empty list makes this index throw
        ' ArgumentOutOfRangeException.
        zeile = inhalt(0)
        result = get_Neuer_Inhalt(zeile, gewuenschte_Indizes)
        Return result
    End Function

    Private Function get_Zeilen_ohne_Kopfzeile(ByVal inhalt As List(Of String)) As List(Of String)
        Dim result As New List(Of String)
        ' The loop starts at 1 to skip the header. A list holding only the header yields an empty
        ' result.
        For i As Integer = 1 To inhalt.Count - 1
            result.Add(inhalt(i))
        Next
        Return result
    End Function

    ''' <summary>
    ''' The first row seen for a key wins, and later rows with the same key are dropped before
    ''' reduction. Example with key column 0: rows "A;1;x" and "A;2;y" keep only the reduced form of
    ''' "A;1;x".
    ''' </summary>
    Private Function get_neue_Inhalte(ByVal inhalt As List(Of String), ByVal gewuenschte_Indizes As Object, ByVal primaerschluesselspalte As Integer) As List(Of String)
        Dim result As New List(Of String)
        Dim inhalte As New Dictionary(Of String, String)
        For Each zeile As String In inhalt
            Dim felder As String() = zeile.Split(";"c)
            ' A row with too few fields to reach the key column throws IndexOutOfRangeException.
            Dim schluessel As String = felder(primaerschluesselspalte)
            If Not inhalte.ContainsKey(schluessel) Then
                Dim neueZeile As String = get_Neuer_Inhalt(zeile, gewuenschte_Indizes)
                inhalte.Add(schluessel, neueZeile)
            End If
        Next
        For Each schluessel As String In inhalte.Keys
            result.Add(inhalte(schluessel))
        Next
        Return result
    End Function

    ''' <summary>
    ''' Picks fields in the order given by the index array and joins them with semicolons, with none
    ''' after the last one. Example: "a;b;c;d" with indices {2, 0} gives "c;a". The indices must be
    ''' an Integer array, or the DirectCast fails.
    ''' </summary>
    Private Function get_Neuer_Inhalt(ByVal z As Object, ByVal gewuenschte_Indizes As Object) As String
        Dim felder As String()
        Dim sb As New StringBuilder
        felder = DirectCast(z, String).Split(";"c)
        For i As Integer = 0 To DirectCast(gewuenschte_Indizes, Array).Length - 1
            sb.Append(felder(DirectCast(gewuenschte_Indizes, Integer())(i)))
            If i < DirectCast(gewuenschte_Indizes, Array).Length - 1 Then
                sb.Append(";"c)
            End If
        Next
        Return sb.ToString()
    End Function

    Private Sub schreibe_Datei_auf_Platte(ByVal neuer_Dateiname As Object, ByVal kopfzeile As Object, ByVal neueInhalte As List(Of String))
        Dim writer As StreamWriter = Nothing
        Try
            writer = New StreamWriter(CStr(neuer_Dateiname), False, Encoding.UTF8)
            writer.WriteLine(CStr(kopfzeile))
            For Each zeile As String In neueInhalte
                writer.WriteLine(zeile)
            Next
        Finally
            If writer IsNot Nothing Then
                writer.Close()
                writer.Dispose()
                writer = Nothing
            End If
        End Try
    End Sub

#End Region

#Region "GarleRenModul"

#Region "Eigenschaften auslesen"

    ''' <summary>
    ''' Parses every line, including any header line, and produces one module per line in the same
    ''' order. CObj selects the Object overload below.
    ''' </summary>
    Private Function get_GarleRen_Module(ByVal modulzeilen As List(Of String)) As List(Of GarleRenModul)
        Dim result As New List(Of GarleRenModul)
        For Each zeile As String In modulzeilen
            Dim modul As GarleRenModul = get_GarleRen_Module(CObj(zeile))
            result.Add(modul)
        Next
        Return result
    End Function

    Private Function get_GarleRen_Module(ByVal s As Object) As GarleRenModul
        Dim warnungen As New List(Of String)
        Dim enGb As New CultureInfo("en-GB")
        Dim result As New GarleRenModul
        Dim str As String
        Dim item As String() = DirectCast(s, String).Split(";"c)
        If item.Length < 15 Then
            item = DirectCast(s, String).Split(";".ToCharArray())
        End If

        ' Fields 0 to 9 are read unconditionally, so a line with fewer than ten fields throws
        ' IndexOutOfRangeException at item(9).
        result.ModulTyp = item(0)
        result.Hersteller = item(1)

        Try
            ' en-GB reads '.' as the decimal point and ',' as a group separator, so "1,5" gives 15
            ' instead of failing. Text that cannot be parsed leaves the default 1 and a warning.
            result.VmppBlanko = Double.Parse(item(3), enGb.NumberFormat)
        Catch ex As Exception
            warnungen.Add("" & item(3) & "")
            result.VmppBlanko = 1
        End Try
        Try
            result.Anzahl_Dioden = Double.Parse(item(2), enGb.NumberFormat)
        Catch ex As Exception
            warnungen.Add("" & item(2) & "")
            result.Anzahl_Dioden = 1
        End Try
        Try
            result.Impp = Double.Parse(item(4), enGb.NumberFormat)
        Catch ex As Exception
            Try
                ' Second attempt: rewrites the text with the installed UI culture's decimal
                ' separator and converts with CDbl, which follows the current culture. The default
                ' 1 is used only if this also fails.
                result.Impp = CDbl(Replace(item(4), "", My.Computer.Info.InstalledUICulture.NumberFormat.NumberDecimalSeparator))
            Catch ex2 As Exception
                warnungen.Add("" & item(4) & "")
                result.Impp = 1
            End Try
        End Try
        ' VocBlanko, Kt and Strings_Verschaltung are copied as raw text, so they never produce
        ' warnings.
        result.VocBlanko = item(5)
        Try
            result.Isc = Double.Parse(item(6), enGb.NumberFormat)
        Catch ex As Exception
            warnungen.Add("" & item(6) & "")
            result.Isc = 1
        End Try
        result.Kt = item(7)
        result.Strings_Verschaltung = item(8)

        ' Infos über das Material der Zellen (Aufdruck)
        result.Farben = getFarben(item(9))

        result.Ausgeblendet = False
        ' The optional fields 10 to 16 are read only when a line has at least 17 fields. A
        ' 16-field line ignores all of them, and Ausgeblendet stays False.
        If item.Length > 16 Then
            result.Bezeichnung = Trim(item(10))

            ' Empty optional fields leave the property at the value it has on a new GarleRenModul.
            ' Fields that are present but fail to convert get 22, 250, True or True, each with a
            ' warning.
            If Not String.IsNullOrEmpty(item(11)) Then
                Try
                    result.Schwellenspannung_Diode = CDbl(Replace(item(11), "", My.Computer.Info.InstalledUICulture.NumberFormat.NumberDecimalSeparator))
                Catch ex As Exception
                    warnungen.Add("" & item(11) & "")
                    result.Schwellenspannung_Diode = 22
                End Try
            End If

            If Not String.IsNullOrEmpty(item(12)) Then
                result.Zellenmaterial = New Galnelio.Typ.Zellenmaterial()
                ' CInt has no Try here, so non-numeric text throws InvalidCastException out of
                ' both get_GarleRen_Module overloads and stops the whole import.
                result.Zellenmaterial = CType(CInt(Trim(item(12))), Galnelio.Typ.Zellenmaterial)
            End If

            If Not String.IsNullOrEmpty(item(13)) Then
                result.Zellen = New Galnelio.Typ.Zellen()
                result.Zellen = CType(CInt(Trim(item(13))), Galnelio.Typ.Zellen)
            End If

            ' Teilstrecken
            If Not String.IsNullOrEmpty(item(14)) Then
                Try
                    result.ZellenTeilung_mm = CDbl(Replace(item(14), "", My.Computer.Info.InstalledUICulture.NumberFormat.NumberDecimalSeparator))
                Catch ex As Exception
                    warnungen.Add("" & item(14) & "")
                    result.ZellenTeilung_mm = 250
                End Try
            End If

            If Not String.IsNullOrEmpty(item(15)) Then
                Try
                    ' CBool accepts "True"/"False" and numeric text, where any nonzero number
                    ' gives True.
                    result.Ausgeblendet = CBool(Replace(Trim(item(15)), "", My.Computer.Info.InstalledUICulture.NumberFormat.NumberDecimalSeparator))
                Catch ex As Exception
                    warnungen.Add("" & item(15) & "")
                    result.Ausgeblendet = True
                End Try
            End If

            If Not String.IsNullOrEmpty(item(16)) Then
                Try
                    result.Verfuegbar = CBool(Replace(Trim(item(16)), "", My.Computer.Info.InstalledUICulture.NumberFormat.NumberDecimalSeparator))
                Catch ex As Exception
                    warnungen.Add("" & item(16) & "")
                    result.Verfuegbar = True
                End Try
            End If
        Else
            result.Ausgeblendet = False
        End If

        ' Warnings are joined without a separator, in the order the fields were checked. Each
        ' faulty line adds one entry to g_ErrorLogModuleCsvEinlesen, filled through
        ' c_FormatErrorLog with the manufacturer, the module type and the joined warnings.
        If warnungen.Count > 0 Then
            str = ""
            For Each warnung As String In warnungen
                str = str & warnung
            Next
            g_ErrorLogModuleCsvEinlesen.Add(String.Format(CStr(c_FormatErrorLog), item(1), item(0), str))
        End If

        Return result
    End Function

    ''' <summary>
    ''' Die Funktion liest die Aufdruckfarben der Zellen ein
    ''' </summary>
    ''' <param name="items">Die Aufdruckfarben der Zellen im Datenbankformat (sepperiet mit ~)</param>
    Private Function getFarben(ByVal items As Object) As List(Of String)
        ' Each '~'-separated part becomes one list entry, so "rot~blau" gives two entries and text
        ' without '~' gives one.
        Return New List(Of String)(DirectCast(items, String).Split("~"c))
    End Function

#End Region

#End Region

End Module
