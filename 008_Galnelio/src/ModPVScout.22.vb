' Hands out the next article number for user-defined PV storage units, PV modules and module
' distributors, and writes user articles, price lists, availabilities and a key-to-article-number
' map to disk. The three number generators share one scheme: read the stored user list, take the
' highest numeric third underscore-separated part, add one and pad it with copies of str_Zehner
' behind a resource prefix. The writers take a sender and a payload, so they fit an event-handler
' signature. Each writer replaces the whole stored file rather than patching it, so user article
' lists are rewritten as the stored list plus the new item.
Imports Galnelio
Imports Galnelio.Artikel
Imports Galnelio.Helper.XML
Imports Galnelio.WetterdatenSynthese

Partial Public Module ModPVscout


#Region "PV-Anlagen"

#Region "PV-Speicher"

    ''' <summary>
    ''' Scans every stored storage unit for the highest number; unlike the module and distributor
    ''' versions, the prefix here is str_EigeneArtikel rather than str_BenutzerdefinierterArtikel.
    ''' </summary>
    Public Function getNextBenutzerPVSpeicherArtikelnummer() As String
        Dim BenutzerPVSpeicherList As List(Of PVSpeicher) = Nothing
        ' The variable starts as Nothing and is tested afterwards, so a missing or empty store
        ' leads to the first-number branch below.
        Serialisation(Of List(Of PVSpeicher)).startDeSerialize(getPfadAnwenderDatenInklDirectorySeparatorChar(False), BenutzerPVSpeicherList, enumSerialisationType.XML, False)

        Dim str_ArtNr As String = My.Resources.Resource.str_EigeneArtikel
        ' The negative start means that with an empty store the counter stays at or below zero
        ' after the increment, which the first-number check relies on.
        Dim counter As Integer = -10

        If BenutzerPVSpeicherList IsNot Nothing AndAlso BenutzerPVSpeicherList.Count > 0 Then
            For Each _Speicher In BenutzerPVSpeicherList
                ' An article number with fewer than three underscore parts, or a third part that
                ' is not an integer, throws here and is skipped silently, so it never raises the
                ' maximum.
                Try
                    If counter < CType(_Speicher.Artikelnummer.Split("_")(2), Integer) Then
                        counter = CType(_Speicher.Artikelnummer.Split("_")(2), Integer)
                    End If
                Catch ex As Exception
                End Try
            Next
        End If

        ' Example: stored third parts 7 and 41 give a maximum of 41, so the new counter is 42.
        counter = counter + 1

        'Es gibt noch keine benutzerdefinierten Speicher
        If counter <= 0 AndAlso (BenutzerPVSpeicherList Is Nothing OrElse BenutzerPVSpeicherList.Count <= 0) Then
            ' The first user storage unit always gets the number 1 with five padding copies, the
            ' same layout the under-ten branch produces.
            str_ArtNr &= My.Resources.Resource.str_Zehner & My.Resources.Resource.str_Zehner & My.Resources.Resource.str_Zehner & My.Resources.Resource.str_Zehner & My.Resources.Resource.str_Zehner & 1
            Return str_ArtNr
        End If

        ' The amount of padding shrinks as the counter gains digits: 42 falls in the under-100
        ' branch and gets four str_Zehner copies before "42". A counter of 1000000 or more matches
        ' no branch, and only the prefix is returned.
        If counter < 10 Then
            str_ArtNr += My.Resources.Resource.str_Zehner & My.Resources.Resource.str_Zehner & My.Resources.Resource.str_Zehner & My.Resources.Resource.str_Zehner & My.Resources.Resource.str_Zehner & counter.ToString
        ElseIf counter < 100 Then
            str_ArtNr += My.Resources.Resource.str_Zehner & My.Resources.Resource.str_Zehner & My.Resources.Resource.str_Zehner & My.Resources.Resource.str_Zehner & counter.ToString
        ElseIf counter < 1000 Then
            str_ArtNr += My.Resources.Resource.str_Zehner & My.Resources.Resource.str_Zehner & My.Resources.Resource.str_Zehner & counter.ToString
        ElseIf counter < 10000 Then
            str_ArtNr += My.Resources.Resource.str_Zehner & My.Resources.Resource.str_Zehner & counter.ToString
        ElseIf counter < 100000 Then
            str_ArtNr += My.Resources.Resource.str_Zehner & counter.ToString
        ElseIf counter < 1000000 Then
            str_ArtNr += counter.ToString
        End If

        Return str_ArtNr
    End Function

#End Region

#Region "PV-Module"
    ''' <summary>
    ''' Same numbering scheme as for storage units, but the list comes from
    ''' getBenuterPVModulDatabase and the prefix is str_BenutzerdefinierterArtikel.
    ''' </summary>
    Public Function getNextBenutzerPVModulArtikelnummer() As String
        Dim BenutzerPVModulList As List(Of PVModul) = getBenuterPVModulDatabase()

        Dim str_ArtNr As String = My.Resources.Resource.str_BenutzerdefinierterArtikel
        Dim counter As Integer = -10

        If BenutzerPVModulList IsNot Nothing AndAlso BenutzerPVModulList.Count > 0 Then
            For Each _pvmodul In BenutzerPVModulList
                Try
                    If counter < CType(_pvmodul.Artikelnummer.Split("_")(2), Integer) Then
                        counter = CType(_pvmodul.Artikelnummer.Split("_")(2), Integer)
                    End If
                Catch ex As Exception
                End Try
            Next
        End If

        counter = counter + 1

        If counter <= 0 AndAlso (BenutzerPVModulList Is Nothing OrElse BenutzerPVModulList.Count <= 0) Then
            str_ArtNr &= My.Resources.Resource.str_Zehner & My.Resources.Resource.str_Zehner & My.Resources.Resource.str_Zehner & My.Resources.Resource.str_Zehner & My.Resources.Resource.str_Zehner & 1
            Return str_ArtNr
        End If

        If counter < 10 Then
            str_ArtNr += My.Resources.Resource.str_Zehner & My.Resources.Resource.str_Zehner & My.Resources.Resource.str_Zehner & My.Resources.Resource.str_Zehner & My.Resources.Resource.str_Zehner & counter.ToString
        ElseIf counter < 100 Then
            str_ArtNr += My.Resources.Resource.str_Zehner & My.Resources.Resource.str_Zehner & My.Resources.Resource.str_Zehner & My.Resources.Resource.str_Zehner & counter.ToString
        ElseIf counter < 1000 Then
            str_ArtNr += My.Resources.Resource.str_Zehner & My.Resources.Resource.str_Zehner & My.Resources.Resource.str_Zehner & counter.ToString
        ElseIf counter < 10000 Then
            str_ArtNr += My.Resources.Resource.str_Zehner & My.Resources.Resource.str_Zehner & counter.ToString
        ElseIf counter < 100000 Then
            str_ArtNr += My.Resources.Resource.str_Zehner & counter.ToString
        ElseIf counter < 1000000 Then
            str_ArtNr += counter.ToString
        End If

        Return str_ArtNr
    End Function

#End Region


#End Region

#Region "Modulverteiler"
    ''' <summary>
    ''' Builds one string of "key=value;" pairs using only the first string of each list, so every
    ''' list must hold at least one entry; for example {"A": ["X","Y"]} becomes "A=X;".
    ''' </summary>
    Private Sub schreibeBenutzerArtikelnummernInDB(ByVal sender As Object, ByVal p_BenutzerArtikelnummernListe As Dictionary(Of String, List(Of String)))
        Dim _Pfad As String = getPfadBenutzerArtikelnummern()
        Dim _Stringliste As String = String.Empty
        For Each kvp As KeyValuePair(Of String, List(Of String)) In p_BenutzerArtikelnummernListe
            _Stringliste &= kvp.Key & "=" & kvp.Value(0) & ";"
        Next
        Try
            ' Passing False overwrites the file, so earlier contents are replaced by this map
            ' alone.
            Using speicher As New System.IO.StreamWriter(_Pfad, False)
                speicher.AutoFlush = True
                speicher.Write(_Stringliste)
            End Using

        Catch ex As Exception
            ' I/O failures are shown to the user and not rethrown; the map is then not saved for
            ' this call.
            showWarningAdvanced(ex)
        End Try

    End Sub

    Private Sub schreibeDbPreiseInDB(ByVal sender As Object, ByVal p_DbPreiseListe As List(Of DbPreise))
        Dim _Pfad As String = getPfadDatabaseInklDirectorySeparatorChar()
        ' Replaces the stored price list with the given list as a whole.
        Serialisation(Of List(Of DbPreise)).startSerialize(_Pfad, p_DbPreiseListe, enumSerialisationType.XML, False)
        ' Die Artikeldatenbanken tragen die Preise nur beim Einlesen ein (SetNeuePreiseAusDb): neu einlesen, damit die
        ' geänderten Preise schon in dieser Sitzung gelten, nicht erst nach dem Neustart.
        reloadDatenbanken()
    End Sub
    Private Sub schreibeVerfuegbarkeitenInDB(ByVal sender As Object, ByVal p_VerfuegbarkeitListe As List(Of Verfuegbarkeit))
        Dim _Pfad As String = getPfadDatabaseInklDirectorySeparatorChar()
        ' Unlike the price writer, no reload follows, so article data already in memory is not
        ' refreshed by this call.
        Serialisation(Of List(Of Verfuegbarkeit)).startSerialize(_Pfad, p_VerfuegbarkeitListe, enumSerialisationType.XML, False)
    End Sub
#End Region

#Region "Modulverteiler"
    ''' <summary>
    ''' Distributor numbers follow the same scheme, reading the stored list from
    ''' getBenutzerModulverteilerDatabase.
    ''' </summary>
    Public Function getNextBenutzerModulverteilerArtikelnummer() As String
        Dim BenutzerModulverteilerList As List(Of Modulverteiler) = getBenutzerModulverteilerDatabase()

        Dim str_ArtNr As String = My.Resources.Resource.str_BenutzerdefinierterArtikel
        Dim counter As Integer = -10

        If BenutzerModulverteilerList IsNot Nothing AndAlso BenutzerModulverteilerList.Count > 0 Then
            For Each _Verteiler In BenutzerModulverteilerList
                Try
                    If counter < CType(_Verteiler.Artikelnummer.Split("_")(2), Integer) Then
                        counter = CType(_Verteiler.Artikelnummer.Split("_")(2), Integer)
                    End If
                Catch ex As Exception
                End Try
            Next
        End If

        counter = counter + 1

        If counter <= 0 AndAlso (BenutzerModulverteilerList Is Nothing OrElse BenutzerModulverteilerList.Count <= 0) Then
            str_ArtNr &= My.Resources.Resource.str_Zehner & My.Resources.Resource.str_Zehner & My.Resources.Resource.str_Zehner & My.Resources.Resource.str_Zehner & My.Resources.Resource.str_Zehner & 1
            Return str_ArtNr
        End If

        If counter < 10 Then
            str_ArtNr += My.Resources.Resource.str_Zehner & My.Resources.Resource.str_Zehner & My.Resources.Resource.str_Zehner & My.Resources.Resource.str_Zehner & My.Resources.Resource.str_Zehner & counter.ToString
        ElseIf counter < 100 Then
            str_ArtNr += My.Resources.Resource.str_Zehner & My.Resources.Resource.str_Zehner & My.Resources.Resource.str_Zehner & My.Resources.Resource.str_Zehner & counter.ToString
        ElseIf counter < 1000 Then
            str_ArtNr += My.Resources.Resource.str_Zehner & My.Resources.Resource.str_Zehner & My.Resources.Resource.str_Zehner & counter.ToString
        ElseIf counter < 10000 Then
            str_ArtNr += My.Resources.Resource.str_Zehner & My.Resources.Resource.str_Zehner & counter.ToString
        ElseIf counter < 100000 Then
            str_ArtNr += My.Resources.Resource.str_Zehner & counter.ToString
        ElseIf counter < 1000000 Then
            str_ArtNr += counter.ToString
        End If

        Return str_ArtNr
    End Function
#End Region

#Region "Modul"

#Region "PV-Modul"

    Private Sub schreibeBenutzerModulInDB(ByVal sender As Object, ByVal p_benutzermodul As Object)
        Dim PV_ModulList As List(Of PVModul)

        PV_ModulList = New List(Of PVModul)
        ' The new module goes to index 0, ahead of the stored ones; a payload that is not a
        ' PVModul throws InvalidCastException here, before anything is written.
        PV_ModulList.Add(DirectCast(p_benutzermodul, PVModul))
        PV_ModulList.AddRange(getBenuterPVModulDatabase)
        ' The combined list overwrites the stored module list in the user-data location.
        Serialisation(Of List(Of PVModul)).startSerialize(getPfadAnwenderDatenInklDirectorySeparatorChar(False), PV_ModulList, enumSerialisationType.XML, False)

    End Sub

#End Region

#Region "PV-Speicher"
    Private Sub schreibeBenutzerPVSpeicherInDB(ByVal sender As Object, ByVal p_benutzerSpeicher As Object)
        Dim PVSpeicherList As List(Of PVSpeicher)

        PVSpeicherList = New List(Of PVSpeicher)
        ' As with modules, the new storage unit is placed first, and the cast fails before any
        ' write if the payload has another type.
        PVSpeicherList.Add(DirectCast(p_benutzerSpeicher, PVSpeicher))
        PVSpeicherList.AddRange(getBenuterPVSpeicherDatabase)
        Serialisation(Of List(Of PVSpeicher)).startSerialize(getPfadAnwenderDatenInklDirectorySeparatorChar(False), PVSpeicherList, enumSerialisationType.XML, False)

    End Sub
#End Region


#End Region

#Region "Modulverteiler"

    ''' <summary>
    ''' Unlike the module and storage writers, the new distributor is appended after the stored
    ''' ones.
    ''' </summary>
    Private Sub bew(ByVal sender As Object, ByVal p_benutzermodul As Object)
        Dim Verteilerliste As List(Of Modulverteiler)

        Verteilerliste = New List(Of Modulverteiler)
        ' The freshly created list is replaced at once by the loaded one, so the Add below goes
        ' into the list object this call returned.
        Verteilerliste = getBenutzerModulverteilerDatabase()
        Verteilerliste.Add(DirectCast(p_benutzermodul, Modulverteiler))
        ' The whole extended list is written back, replacing the stored distributor file.
        Serialisation(Of List(Of Modulverteiler)).startSerialize(getPfadAnwenderDatenInklDirectorySeparatorChar(False), Verteilerliste, enumSerialisationType.XML, False)

    End Sub

#End Region

End Module
