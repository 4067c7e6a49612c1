' Loads a semicolon-separated location table from a list file that the serializer decrypts, keeps
' only the rows whose first field matches the prefix of a location file in the same folder, and
' answers lookups over the four levels continent, country, region and place. Each row holds a
' prefix in field 0 and the numeric IDs of the four levels in fields 1 to 4. From field 5 on it
' holds blocks of four name columns, one block per language, and getSpalteNummer picks the block
' for the current culture from the language header read while loading. The constructor runs
' buildListe before any query can use m_Liste. The language header lives in shared fields, so
' every instance uses the most recent load when choosing columns. The combo-box list methods drop
' duplicate IDs and keep row order, while the FromID lookups return the name from the first
' matching row.
Namespace Galnelio
Public Class StandortListe

    ''' <summary>
    ''' Folder of the location files; after the constructor it always ends with a directory
    ''' separator, so file names can be appended directly.
    ''' </summary>
    Private m_pfad As String
    ''' <summary>
    ''' Raw rows kept after filtering, each still a semicolon-separated string; every query splits
    ''' them again on each access.
    ''' </summary>
    Private m_Liste As ArrayList

    ''' <summary>
    ''' Each value is the offset of that level's name column within one block of four language
    ''' columns.
    ''' </summary>
    Private Enum SpaltenArt
        Kontinent = 0
        Land = 1
        Region = 2
        Ort = 3
    End Enum

    ''' <summary>
    ''' Uses the current culture from Galnelio.Sprache, so the same call can return different
    ''' columns after the language changes.
    ''' </summary>
    Private Overloads Shared Function getSpalteNummer(ByVal p_splatenArt As Galnelio.StandortListe.SpaltenArt) As Integer

        Return getSpalteNummer(p_splatenArt, Galnelio.Sprache.Sprache.CurrentCultureInfo)

    End Function

    ''' <summary>
    ''' With a language header loaded, the culture name is matched case-insensitively against the
    ''' header list, and a match at list position i selects block i+1. When nothing matches, the
    ''' position of the default language in that list is used without the shift. If that is also
    ''' absent, the base column of the first block is returned.
    ''' </summary>
    Private Overloads Shared Function getSpalteNummer(ByVal p_splatenArt As Galnelio.StandortListe.SpaltenArt, ByVal p_CI As Object) As Integer

        ' p_CI must actually be a CultureInfo, or DirectCast throws InvalidCastException; ToString
        ' yields the culture name used for matching.
        Dim cultureActivated As String = DirectCast(p_CI, System.Globalization.CultureInfo).ToString

        ' Base column in the first block, for example Region gives 5 + 2 = 7.
        Dim startSpalte As Integer = 5 + p_splatenArt  'Startspalte in Exceltabelle

        Dim index As Integer = -1
        ' The header path is used only when buildListe has collected at least one language;
        ' otherwise the fixed culture checks below choose the block.
        If Not m_listLanguageStrings Is Nothing AndAlso m_listLanguageStrings.Count > 0 Then
            For i As Integer = 0 To m_listLanguageStrings.Count - 1
                If String.Equals(m_listLanguageStrings(i), cultureActivated, StringComparison.CurrentCultureIgnoreCase) Then
                    index = i + 1
                    Exit For
                End If
            Next
            If index = -1 Then
                index = m_listLanguageStrings.IndexOf(m_DefaultLanguageString)
            End If
            If index <> -1 Then
                ' Example: if the culture matches the second header language (i = 1, index 2), the
                ' Region column is 7 + 4 * 2 = 15.
                startSpalte = startSpalte + 4 * index
            End If
            Return startSpalte
        End If

        If DirectCast(p_CI, System.Globalization.CultureInfo).ToString = "de-de" OrElse DirectCast(p_CI, System.Globalization.CultureInfo).ToString = "" Then
            Return startSpalte + 0
        ElseIf DirectCast(p_CI, System.Globalization.CultureInfo).ToString = "" Then
            Return startSpalte + 4
        ElseIf DirectCast(p_CI, System.Globalization.CultureInfo).ToString = "" Then
            Return startSpalte + 8
        ElseIf DirectCast(p_CI, System.Globalization.CultureInfo).ToString = "" Then
            Return startSpalte + 12
        Else
            ' Any culture not caught by the checks above reads the second language block.
            Return startSpalte + 4
        End If

    End Function

    ''' <summary>
    ''' Throws NullReferenceException on a null path before any loading; p_Serializer is only used
    ''' to open the decrypted list file.
    ''' </summary>
    Public Sub New(ByVal p_PfadDerStandorte As String, ByVal p_Serializer As Serialisation)

        'Zusammenfügen der Liste aus allen Ländertabellen

        m_Liste = New ArrayList

        m_pfad = p_PfadDerStandorte
        If Not m_pfad.EndsWith(System.IO.Path.DirectorySeparatorChar) Then
            m_pfad = m_pfad & System.IO.Path.DirectorySeparatorChar
        End If

        buildListe(p_Serializer)

    End Sub

    ''' <summary>
    ''' In the encrypted case the location files share the list file's extension, so a pattern built
    ''' from this value also matches the list file itself.
    ''' </summary>
    Public Shared Function getDateierweiterungDerStandortDateien(ByVal p_cryptedFiles As Boolean) As String

        ' IIf evaluates both branches and returns Object, which is converted to String on return.
        Return IIf(p_cryptedFiles = True, ".xue1", ".mdb1")

    End Function

    Public Shared Function getDateierweiterungListe(ByVal p_cryptedFiles As Boolean) As String

        Return IIf(p_cryptedFiles = True, ".xue1", ".standorteint")

    End Function

    ''' <summary>
    ''' Returns Nothing when the directory cannot be listed (missing folder, no access), after
    ''' writing the error to the console, so callers must test for Nothing.
    ''' </summary>
    Public Shared Function getStandortDateien(ByVal p_PfadDerStandorte As String, ByVal p_cryptedFiles As Boolean) As String()

        Dim standorteDateien() As String = Nothing

        Try

            standorteDateien = System.IO.Directory.GetFiles(p_PfadDerStandorte, "*" & getDateierweiterungDerStandortDateien(p_cryptedFiles))

        Catch ex As Exception

            Console.WriteLine(ex.Message & " --> " & ex.StackTrace)

        End Try

        Return standorteDateien

    End Function

    Public Shared Function getDateiNamenListe(ByVal p_PfadDerStandorte As String, ByVal p_cryptedFiles As Boolean) As String

        Return p_PfadDerStandorte & System.IO.Path.DirectorySeparatorChar & "standorteint" & getDateierweiterungListe(p_cryptedFiles)

    End Function

    ''' <summary>
    ''' First field of the language header line.
    ''' </summary>
    Private Shared m_DefaultLanguageString As String
    ''' <summary>
    ''' Remaining non-empty, trimmed header fields in file order; their order defines the block
    ''' numbers in getSpalteNummer. The list is never cleared, so each load appends again, and
    ''' matching then finds the first occurrence.
    ''' </summary>
    Private Shared m_listLanguageStrings As New List(Of String)
    Private Shared s_PfadStandorteInklSlash As String

    ''' <summary>
    ''' Fetched from ModPfadangaben once and cached while non-empty; the separator is appended only
    ''' if missing, so repeated reads return the same value.
    ''' </summary>
    Friend Shared ReadOnly Property PfadStandorteInklSlash As String
        Get
            If String.IsNullOrEmpty(s_PfadStandorteInklSlash) Then
                s_PfadStandorteInklSlash = ModPfadangaben.getPfadStandorte()
            End If
            If Not s_PfadStandorteInklSlash.EndsWith(System.IO.Path.DirectorySeparatorChar) Then
                s_PfadStandorteInklSlash = s_PfadStandorteInklSlash & System.IO.Path.DirectorySeparatorChar
            End If
            Return s_PfadStandorteInklSlash
        End Get
    End Property

    ''' <summary>
    ''' Lädt die Liste und baut Sprachvariablen auf/handling
    ''' </summary>
    Private Sub buildListe(ByVal p_Serializer As Serialisation)

        Dim alleStandorte As ArrayList
        Dim pfadUndDateiname, filename As String

        Dim reader As System.IO.StreamReader
        Dim zeile As String

        ' The crypted flag on Standort decides both the list file name and the location file
        ' extension used below.
        pfadUndDateiname = getDateiNamenListe(m_pfad, Galnelio.Standort.Standort.StandorteCrypted)

        ' Without a list file m_Liste stays empty and the shared language fields keep their
        ' previous values.
        If Not System.IO.File.Exists(pfadUndDateiname) Then
            Exit Sub
        End If

        alleStandorte = New ArrayList

        ' If no reader is returned, the file scan below still runs, but with no candidate rows
        ' m_Liste stays empty.
        reader = p_Serializer.getDecryptedDecompressedFile(pfadUndDateiname, System.Text.Encoding.UTF8)

        If Not reader Is Nothing Then

            zeile = reader.ReadLine
            ' The first line of the file is discarded unread; processing starts with the second.
            zeile = reader.ReadLine

            ' In VB, comparing a string with Nothing treats Nothing as an empty string, so an
            ' empty line ends reading just like the end of the stream.
            Do Until zeile = Nothing

                Try

                    ' Rows whose first field is numeric are location rows; any other row is
                    ' treated as the language header.
                    If IsNumeric(zeile.Split(";")(0)) Then

                        If String.Compare(zeile.Substring(0, 10), zeile.Substring(11, 13).Replace("", "")) = 0 Then
                            alleStandorte.Add(zeile)
                        Else
                            Console.WriteLine("StandortListe.buildListe() dreizeilige Location eingelesen, diese wird übersprungen")
                        End If

                    Else

                        'Sprache suchen und auswerten
                        zeile = zeile.Replace("", "de-de")
                        zeile = zeile.Replace("", "")
                        zeile = zeile.Replace("", "")
                        zeile = zeile.Replace("", "")
                        ' The header's first field becomes the default language, and each later
                        ' non-empty field is added to the language list.
                        Dim valueof = zeile.Split(";")
                        If Not valueof Is Nothing AndAlso valueof.GetLength(0) > 0 Then
                            m_DefaultLanguageString = valueof(0)
                            For i As Integer = 1 To valueof.GetLength(0) - 1
                                If valueof(i) <> "" Then
                                    m_listLanguageStrings.Add(Trim(valueof(i)))
                                End If
                            Next
                        End If

                    End If

                Catch ex As Exception

                    ' A row that fails to parse is logged and skipped, and reading continues with
                    ' the next line.
                    Console.WriteLine("StandortListe.buildListe: Fehler beim Parsen der Zeile : " & ex.Message & " --> " & ex.StackTrace)

                End Try

                zeile = reader.ReadLine

            Loop

            reader.Close()

        End If

        ' Dir with a pattern starts an enumeration that the argument-less Dir() call below
        ' continues until it returns an empty string; Dir keeps one process-wide state, so any
        ' other Dir call in between would restart it.
        filename = Dir(m_pfad & "*" & getDateierweiterungDerStandortDateien(Galnelio.Standort.Standort.StandorteCrypted), FileAttribute.Normal)

        Do While filename <> ""

            Try

                ' Every occurrence of the extension is removed, leaving the bare file name as the
                ' prefix candidate.
                Dim praefix As String = filename.Replace(getDateierweiterungDerStandortDateien(Galnelio.Standort.Standort.StandorteCrypted), "")
                If praefix.IndexOf("") <> -1 Then
                    Try
                        ' Only the part before the first underscore is compared, so a file named
                        ' 12_a with the extension yields prefix 12.
                        praefix = praefix.Split("_")(0)
                    Catch ex As Exception
                    End Try
                End If

                ' Each row whose prefix field equals the file prefix is added once (Contains
                ' blocks duplicates), so m_Liste follows file enumeration order, then row order.
                ' Rows matched by no file are dropped.
                For i As Integer = 0 To alleStandorte.Count - 1
                    If CStr(alleStandorte(i)).Split(";")(0) = praefix AndAlso Not m_Liste.Contains(alleStandorte(i)) Then
                        m_Liste.Add(alleStandorte(i))
                    End If
                Next

            Catch ex As Exception

                Console.WriteLine(ex.Message & " --> " & ex.StackTrace)

            End Try

            filename = Dir()

        Loop

        alleStandorte.Clear()

    End Sub

    ''' <summary>
    ''' Returns the internal list itself, so changes made by a caller affect all later queries on
    ''' this instance.
    ''' </summary>
    Friend Function getListeTXT() As ArrayList

        Return m_Liste

    End Function

    ''' <summary>
    ''' Returns the last field of the first row whose continent and country IDs match, or Nothing
    ''' when none matches or a row fails to convert. And evaluates both conversions on every row, so
    ''' one malformed row ends the search.
    ''' </summary>
    Public Function getLaenderPraefix(ByVal p_Kontinent As String, ByVal p_Land As String) As Object
        Try

            For i As Integer = 0 To m_Liste.Count - 1
                If p_Kontinent = CInt(CStr(m_Liste.Item(i)).Split(";")(1)) And p_Land = CInt(CStr(m_Liste.Item(i)).Split(";")(2)) Then
                    Return CStr(m_Liste.Item(i)).Split(";")(CStr(m_Liste.Item(i)).Split(";").GetLength(0) - 1)
                End If
            Next

            Return Nothing

        Catch ex As Exception

            Console.WriteLine("StandortListe.buildListe() : Fehler beim Parsen der Zeile : " & ex.StackTrace & " --> " & ex.Message)
            Return Nothing

        End Try
    End Function

    ''' <summary>
    ''' Gives one item per distinct continent ID, in order of first appearance, using the name from
    ''' the first row with that ID.
    ''' </summary>
    ''' <summary>Die Kontinente der Liste (getKontinente), wie die Masken sie durchlaufen.</summary>
    Public Function ToArray() As Galnelio.Controls.ComboBoxItemListe()
        Return getKontinente()
    End Function

    ''' <summary>
    ''' The name column is resolved once per call, so all items use the culture active at the start.
    ''' </summary>
    Public Function getKontinente() As Galnelio.Controls.ComboBoxItemListe()

        Dim temp As ArrayList = Nothing
        Dim kontinent As Integer
        Dim neu As Boolean

        Dim name As Integer = getSpalteNummer(StandortListe.SpaltenArt.Kontinent)

        ' Duplicate detection searches the collected items linearly. For continent IDs 1, 1, 2 the
        ' result has two items, each named from the first row carrying that ID.
        For i As Integer = 0 To m_Liste.Count - 1

            kontinent = CInt(CStr(m_Liste(i)).Split(";")(1))

            If temp Is Nothing Then

                temp = New ArrayList
                temp.Add(New Galnelio.Controls.ComboBoxItemListe(kontinent.ToString(""), CStr(m_Liste(i)).Split(";")(name)))

            Else

                neu = True

                For tempIndex As Integer = 0 To temp.Count - 1

                    If DirectCast(temp(tempIndex), Galnelio.Controls.ComboBoxItemListe).ID = kontinent.ToString("") Then

                        neu = False
                        Exit For

                    End If

                Next

                If neu Then
                    temp.Add(New Galnelio.Controls.ComboBoxItemListe(kontinent.ToString(""), CStr(m_Liste(i)).Split(";")(name)))
                End If

            End If

        Next

        Return temp.ToArray(GetType(Galnelio.Controls.ComboBoxItemListe))

    End Function

    ''' <summary>
    ''' Returns the continent name from the first row with that ID, or Nothing when no row matches.
    ''' </summary>
    Public Function getKontinentFromID(ByVal p_Kontinent As Integer) As String

        'Kontinentnummer holen
        Dim kontinentNummer As Integer = getSpalteNummer(Galnelio.StandortListe.SpaltenArt.Kontinent)
        For i As Integer = 0 To m_Liste.Count - 1
            If p_Kontinent <> CInt(CStr(m_Liste.Item(i)).Split(";")(1)) Then
            Else
                Return CStr(m_Liste(i)).Split(";")(kontinentNummer)
            End If
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' The item ID joins the formatted continent and country numbers, so a country is identified
    ''' together with its continent.
    ''' </summary>
    Public Function getLaender(ByVal p_Kontinent As Integer) As Galnelio.Controls.ComboBoxItemListe()

        Dim temp As ArrayList = Nothing
        Dim kontinent As Integer
        Dim land As Integer
        Dim exists As Boolean

        Dim name As Integer = getSpalteNummer(StandortListe.SpaltenArt.Land)

        For i As Integer = 0 To m_Liste.Count - 1

            kontinent = CInt(CStr(m_Liste(i)).Split(";")(1))
            land = CInt(CStr(m_Liste(i)).Split(";")(2))

            If temp Is Nothing Then

                ' p_Kontinent = -1 acts as a wildcard and lists the countries of every continent.
                If kontinent = p_Kontinent Or p_Kontinent = -1 Then
                    temp = New ArrayList
                    temp.Add(New Galnelio.Controls.ComboBoxItemListe(kontinent.ToString("") & land.ToString(""), CStr(m_Liste(i)).Split(";")(name)))
                End If

            Else

                exists = False

                For tempIndex As Integer = 0 To temp.Count - 1

                    If DirectCast(temp(tempIndex), Galnelio.Controls.ComboBoxItemListe).ID = kontinent.ToString("") & land.ToString("") Then

                        exists = True
                        Exit For

                    End If

                Next

                ' The duplicate check runs before the filter, but only filtered rows are ever
                ' added, so it only compares pairs that already passed.
                If Not exists AndAlso (kontinent = p_Kontinent Or p_Kontinent = -1) Then
                    temp.Add(New Galnelio.Controls.ComboBoxItemListe(kontinent.ToString("") & land.ToString(""), CStr(m_Liste(i)).Split(";")(name)))
                End If

            End If

        Next

        Return temp.ToArray(GetType(Galnelio.Controls.ComboBoxItemListe))

    End Function

    ''' <summary>
    ''' Der Name der tiefsten angegebenen Ebene (Land, Bundesland, Region, Ort), wie der Standort ihn
    ''' hält; von den Ausdrucken her geschrieben, die die Ebenen so nacheinander lesen.
    ''' </summary>
    Public Function getValueByName(ByVal ParamArray p_Namen() As String) As String
        ' Only the arguments are used, never the list: the last one is returned, e.g. ("Europa",
        ' "Deutschland", "Bayern") gives "Bayern"; null or no arguments give an empty string.
        If p_Namen Is Nothing OrElse p_Namen.Length = 0 Then Return String.Empty
        Return p_Namen(p_Namen.Length - 1)
    End Function

    Public Function getLandFromID(ByVal p_Kontinent As Integer, ByVal p_Land As Integer) As String

        Dim landNummer As Integer

        landNummer = getSpalteNummer(Galnelio.StandortListe.SpaltenArt.Land)
        For i As Integer = 0 To m_Liste.Count - 1
            ' Both IDs must match; the name is read from the country column of the first matching
            ' row.
            If p_Kontinent = CInt(CStr(m_Liste.Item(i)).Split(";")(1)) And p_Land = CInt(CStr(m_Liste.Item(i)).Split(";")(2)) Then
                Return CStr(m_Liste(i)).Split(";")(landNummer)
            End If
        Next
        Return Nothing
    End Function

    Public Function getLandFromID(ByVal p_kompletteStandortID As String) As String

        Dim landNummer As Integer

        landNummer = getSpalteNummer(Galnelio.StandortListe.SpaltenArt.Land)
        For i As Integer = 0 To m_Liste.Count - 1
            ' The complete ID carries the continent in character 0 and the country in characters 1
            ' to 2. For example "102…" gives continent 1 and country 2. IDs shorter than three
            ' characters or with non-digits there throw, since nothing is caught here.
            If CInt(p_kompletteStandortID.Substring(0, 1)) = CInt(CStr(m_Liste.Item(i)).Split(";")(1)) And CInt(p_kompletteStandortID.Substring(1, 2)) = CInt(CStr(m_Liste.Item(i)).Split(";")(2)) Then
                Return CStr(m_Liste(i)).Split(";")(landNummer)
            End If
        Next
        Return Nothing
    End Function

    Public Function getRegionen(ByVal p_Kontinent As Integer, ByVal p_Land As Integer) As Galnelio.Controls.ComboBoxItemListe()

        Dim temp As ArrayList = Nothing
        Dim kontinent As Integer
        Dim land As Integer
        Dim region As Integer
        Dim exists As Boolean

        Dim name As Integer = getSpalteNummer(StandortListe.SpaltenArt.Region)

        For i As Integer = 0 To m_Liste.Count - 1

            kontinent = CInt(CStr(m_Liste(i)).Split(";")(1))
            land = CInt(CStr(m_Liste(i)).Split(";")(2))
            region = CInt(CStr(m_Liste(i)).Split(";")(3))

            If temp Is Nothing Then

                ' Either argument set to -1 acts as a wildcard for that level.
                If (kontinent = p_Kontinent Or p_Kontinent = -1) AndAlso (land = p_Land Or p_Land = -1) Then
                    temp = New ArrayList
                    temp.Add(New Galnelio.Controls.ComboBoxItemListe(kontinent.ToString("") & land.ToString("") & region.ToString(""), CStr(m_Liste(i)).Split(";")(name)))
                End If

            Else

                exists = False

                For tempIndex As Integer = 0 To temp.Count - 1

                    If DirectCast(temp(tempIndex), Galnelio.Controls.ComboBoxItemListe).ID = kontinent.ToString("") & land.ToString("") & region.ToString("") Then

                        exists = True
                        Exit For

                    End If

                Next

                If Not exists AndAlso (kontinent = p_Kontinent Or p_Kontinent = -1) AndAlso (land = p_Land Or p_Land = -1) Then
                    temp.Add(New Galnelio.Controls.ComboBoxItemListe(kontinent.ToString("") & land.ToString("") & region.ToString(""), CStr(m_Liste(i)).Split(";")(name)))
                End If

            End If

        Next

        Return temp.ToArray(GetType(Galnelio.Controls.ComboBoxItemListe))

    End Function

    Public Function getRegionFromID(ByVal p_Kontinent As Integer, ByVal p_Land As Integer, ByVal p_Region As Integer) As String

        Dim regionNummer As Integer

        regionNummer = getSpalteNummer(Galnelio.StandortListe.SpaltenArt.Region)
        For i As Integer = 0 To m_Liste.Count - 1
            ' All three IDs must match, and And still converts every field of every row, even
            ' after an earlier mismatch.
            If p_Kontinent = CInt(CStr(m_Liste.Item(i)).Split(";")(1)) And p_Land = CInt(CStr(m_Liste.Item(i)).Split(";")(2)) And p_Region = CInt(CStr(m_Liste.Item(i)).Split(";")(3)) Then
                Return CStr(m_Liste(i)).Split(";")(regionNummer)
            End If
        Next
        Return Nothing
    End Function

    Public Function getOrte(ByVal p_Kontinent As Integer, ByVal p_Land As Integer, ByVal p_Region As Integer) As Galnelio.Controls.ComboBoxItemListe()

        Dim temp As ArrayList = Nothing
        Dim kontinent As Integer
        Dim land As Integer
        Dim region As Integer
        Dim ort As Integer
        Dim exists As Boolean

        Dim name As Integer = getSpalteNummer(StandortListe.SpaltenArt.Ort)

        ' Unlike the other list methods, any exception here, including a malformed row, makes the
        ' method return Nothing instead of propagating.
        Try

            For i As Integer = 0 To m_Liste.Count - 1

                kontinent = CInt(CStr(m_Liste(i)).Split(";")(1))
                land = CInt(CStr(m_Liste(i)).Split(";")(2))
                region = CInt(CStr(m_Liste(i)).Split(";")(3))
                ort = CInt(CStr(m_Liste(i)).Split(";")(4))

                If temp Is Nothing Then

                    ' Each of the three arguments set to -1 acts as a wildcard for its level.
                    If (kontinent = p_Kontinent Or p_Kontinent = -1) AndAlso (land = p_Land Or p_Land = -1) AndAlso (region = p_Region Or p_Region = -1) Then
                        temp = New ArrayList
                        temp.Add(New Galnelio.Controls.ComboBoxItemListe(kontinent.ToString("") & land.ToString("") & region.ToString("") & ort.ToString(""), CStr(m_Liste(i)).Split(";")(name)))
                    End If

                Else

                    exists = False

                    For tempIndex As Integer = 0 To temp.Count - 1

                        If DirectCast(temp(tempIndex), Galnelio.Controls.ComboBoxItemListe).ID = kontinent.ToString("") & land.ToString("") & region.ToString("") & ort.ToString("") Then

                            exists = True
                            Exit For

                        End If

                    Next

                    If Not exists AndAlso (kontinent = p_Kontinent Or p_Kontinent = -1) AndAlso (land = p_Land Or p_Land = -1) AndAlso (region = p_Region Or p_Region = -1) Then
                        temp.Add(New Galnelio.Controls.ComboBoxItemListe(kontinent.ToString("") & land.ToString("") & region.ToString("") & ort.ToString(""), CStr(m_Liste(i)).Split(";")(name)))
                    End If

                End If

            Next

            Return temp.ToArray(GetType(Galnelio.Controls.ComboBoxItemListe))

        Catch ex As Exception

            Return Nothing

        End Try

    End Function

    Public Function getOrtFromID(ByVal p_Kontinent As Integer, ByVal p_Land As Integer, ByVal p_Region As Integer, ByVal p_Ort As Integer) As String

        Dim ortNummer As Integer

        ortNummer = getSpalteNummer(Galnelio.StandortListe.SpaltenArt.Ort)
        For i As Integer = 0 To m_Liste.Count - 1
            ' Returns the place name of the first row matching all four IDs, or Nothing when none
            ' matches.
            If p_Kontinent = CInt(CStr(m_Liste.Item(i)).Split(";")(1)) And p_Land = CInt(CStr(m_Liste.Item(i)).Split(";")(2)) And p_Region = CInt(CStr(m_Liste.Item(i)).Split(";")(3)) And p_Ort = CInt(CStr(m_Liste.Item(i)).Split(";")(4)) Then
                Return CStr(m_Liste(i)).Split(";")(ortNummer)
            End If
        Next
        Return Nothing
    End Function

    Public Function getOrtFromID(ByVal p_kompletteStandortID As String) As String

        Dim ortNummer As Integer

        ortNummer = getSpalteNummer(Galnelio.StandortListe.SpaltenArt.Ort)
        For i As Integer = 0 To m_Liste.Count - 1
            ' The complete ID is read as fixed widths 1, 2, 3 and 4: "1020030004" gives continent
            ' 1, country 2, region 3 and place 4. It needs at least ten characters, or Substring
            ' throws.
            If CInt(p_kompletteStandortID.Substring(0, 1)) = CInt(CStr(m_Liste.Item(i)).Split(";")(1)) And CInt(p_kompletteStandortID.Substring(1, 2)) = CInt(CStr(m_Liste.Item(i)).Split(";")(2)) And CInt(p_kompletteStandortID.Substring(3, 3)) = CInt(CStr(m_Liste.Item(i)).Split(";")(3)) And CInt(p_kompletteStandortID.Substring(6, 4)) = CInt(CStr(m_Liste.Item(i)).Split(";")(4)) Then
                Return CStr(m_Liste(i)).Split(";")(ortNummer)
            End If
        Next
        Return Nothing
    End Function

End Class
End Namespace
