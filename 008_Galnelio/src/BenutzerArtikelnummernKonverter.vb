' Maps manufacturer article numbers to user-defined numbers read from a semicolon-separated file,
' keeping the parsed table in a shared cache. getBenutzerArtikelnummer loads the table on first
' use, or reloads it whenever a path is passed, and then searches it. The ArtikelnummerEinlesen
' overloads do the parsing and return Nothing when no file exists. ResetBenutzerArtikelnummer
' clears the cache, so the next lookup without a path reads the default file again.
Imports Galnelio.Sprache
Imports Galnelio.Sprache.Sprache

''' --------------------------------------------------------------------------------------
''' <Description>Translates the article numbers to user defined numbers</Description>
''' --------------------------------------------------------------------------------------
Public Class BenutzerArtikelnummernKonverter

#Region "Declarations: Properties & Member Variables"
    ''' <summary>
    ''' Cached table with the user number as key and its manufacturer numbers as values in file
    ''' order; Nothing means not loaded yet or no file found.
    ''' </summary>
    Private Shared s_artikelnummer As Dictionary(Of String, List(Of String))

    ''' <summary>
    ''' Raised only when the input is found inside some key's value list, not when it equals a key.
    ''' </summary>
    Public Shared Event setUserArtikelnummer As Action

    ''' <summary>
    ''' Resolved once at type initialization; returned instead of a number whenever the lookup
    ''' throws.
    ''' </summary>
    Public Shared ReadOnly AufAnfrage As String _
        = getText(SubTexteAngebot.ST_ARTIKEL_AUF_ANFRAGE)


#End Region

#Region "Constructor & Destructor"

    Private Sub New()
    End Sub

    Shared Sub New()
        s_artikelnummer = Nothing
    End Sub

#End Region

#Region "Methods"


    Public Shared Sub ResetBenutzerArtikelnummer()
        s_artikelnummer = Nothing
    End Sub


    ''' <summary>
    ''' Keys are visited in dictionary enumeration order. A key whose list holds the input wins at
    ''' once. A key equal to the input supplies the first entry of its own list, but the search goes
    ''' on, so a later list match replaces that result. Example: lines "K1;H1" and "H1;X9" give
    ''' {K1:[H1], H1:[X9]}, and looking up H1 hits K1 first and returns K1.
    ''' </summary>
    Public Shared Function getBenutzerArtikelnummer _
        (ByVal p_HerstellerArtikelnummer As String, _
         Optional ByVal p_PfadGewaehlterBenutzerArtikelnummern As String = "") _
            As String

        Try
            Dim kunden_artikelnummer As String
            Dim art_nr As String

            ' A given path forces a fresh read on every call and replaces the cache, so later
            ' calls without a path reuse that file's table.
            If p_PfadGewaehlterBenutzerArtikelnummern <> "" Then
                s_artikelnummer = ArtikelnummerEinlesen(p_PfadGewaehlterBenutzerArtikelnummern)
            ElseIf s_artikelnummer Is Nothing Then
                s_artikelnummer = ArtikelnummerEinlesen()
            End If

            ' Reached when the chosen file does not exist; the input passes through unchanged.
            If s_artikelnummer Is Nothing Then
                Return p_HerstellerArtikelnummer
            End If

            kunden_artikelnummer = String.Empty

            For Each art_nr In s_artikelnummer.Keys
                If s_artikelnummer(art_nr).Contains(p_HerstellerArtikelnummer) Then

                    kunden_artikelnummer = art_nr

                    RaiseEvent setUserArtikelnummer()

                    Exit For

                End If

                If (art_nr = p_HerstellerArtikelnummer) Then

                    kunden_artikelnummer = s_artikelnummer(p_HerstellerArtikelnummer)(0)

                    Continue For

                End If
            Next

            If (kunden_artikelnummer = String.Empty) Then
                ' wenn noch nicht bekannt gewesen
                Return p_HerstellerArtikelnummer
            Else
                Return kunden_artikelnummer
            End If

        Catch ex As Exception

            Return AufAnfrage

        End Try

    End Function

    ''' <summary>
    ''' If AngebotsdatenAktiv is false and the file is missing, this returns Nothing. If it is true,
    ''' an empty file is created and an empty table is returned, so the cache is set and lookups
    ''' return their input unchanged.
    ''' </summary>
    Public Shared Function ArtikelnummerEinlesen() As Dictionary(Of String, List(Of String))

        s_artikelnummer = Nothing

        If (Not AngebotsdatenAktiv()) Then
            If Not System.IO.File.Exists(getPfadBenutzerArtikelnummern) Then Return Nothing
        Else : If Not System.IO.File.Exists(getPfadBenutzerArtikelnummern()) Then

                System.IO.File.Create(getPfadBenutzerArtikelnummern()).Dispose()

                Return New Dictionary(Of String, List(Of String))
            End If
        End If

        Dim LNumbers As New Dictionary(Of String, List(Of String))

        Dim nummernReader As New System.IO.StreamReader(getPfadBenutzerArtikelnummern)

        Try
            Dim Dateizeile As String
            Dim Dateiteile As String()
            Dim Pt As List(Of String)

            ' Each line is "key;value" with both parts trimmed, and a repeated key appends to its
            ' list. Reading stops at end of file or at the first empty line.
            Do
                Dateizeile = nummernReader.ReadLine

                If String.IsNullOrEmpty(Dateizeile) Then
                    Exit Do
                Else
                    Dateiteile = Dateizeile.Split(";")
                    If (Not LNumbers.ContainsKey(Dateiteile(0).Trim)) Then
                        Pt = New List(Of String)
                        Pt.Add(Dateiteile(1).Trim)
                        LNumbers.Add(Dateiteile(0).Trim, Pt)
                    Else : LNumbers.Item(Dateiteile(0).Trim).Add(Dateiteile(1).Trim)
                    End If
                End If

            Loop

            nummernReader.Close()
            nummernReader.Dispose()
            Return LNumbers
        Catch ex As Exception
            ' A line without a semicolon throws on the missing second part; the lines parsed
            ' before it are still returned by the final Return.
            Console.WriteLine(ex.Message & vbCrLf & ex.StackTrace)
        Finally

            nummernReader.Close()
            nummernReader.Dispose()

        End Try

        Return LNumbers

    End Function
    ''' <summary>
    ''' Uses the same parsing as the default overload, but a missing file always yields Nothing and
    ''' no file is created.
    ''' </summary>
    Private Shared Function ArtikelnummerEinlesen(ByVal p_PfadGewaehlterBenutzerArtikelnummern As String) _
        As Dictionary(Of String, List(Of String))

        s_artikelnummer = Nothing

        If Not System.IO.File.Exists(p_PfadGewaehlterBenutzerArtikelnummern) Then Return Nothing

        Dim LNumbers As New Dictionary(Of String, List(Of String))

        Dim nummernReader As New System.IO.StreamReader(p_PfadGewaehlterBenutzerArtikelnummern)

        Try
            Dim Dateizeile As String
            Dim Dateiteile As String()
            Dim Pt As List(Of String)

            Do
                Dateizeile = nummernReader.ReadLine

                If String.IsNullOrEmpty(Dateizeile) Then
                    Exit Do
                Else
                    Dateiteile = Dateizeile.Split(";")
                    If (Not LNumbers.ContainsKey(Dateiteile(0).Trim)) Then
                        Pt = New List(Of String)
                        Pt.Add(Dateiteile(1).Trim)
                        LNumbers.Add(Dateiteile(0).Trim, Pt)
                    Else : LNumbers.Item(Dateiteile(0).Trim).Add(Dateiteile(1).Trim)
                    End If
                End If

            Loop

            nummernReader.Close()
            nummernReader.Dispose()
            Return LNumbers
        Catch ex As Exception
            Console.WriteLine(ex.Message & vbCrLf & ex.StackTrace)
        Finally

            nummernReader.Close()
            nummernReader.Dispose()

        End Try

        Return LNumbers

    End Function

#End Region
End Class
