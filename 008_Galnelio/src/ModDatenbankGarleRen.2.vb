' Loads the Welvotia sheet and profile articles from the binary database into module-level lists
' on first use, and looks up single sheets, profiles and Bügel in those lists. Each loader
' deserializes only when its cached list is Nothing or empty, then sets manufacturer IDs and, when
' prices and availability are active, availability and prices. The lookups call a loader first,
' scan the list in order and return the first match or Nothing. When no cached sheet matches, the
' sheet lookup builds a new article that is not added to the cache.
Imports System.Collections.Generic
Imports Galnelio.Helper.XML
Imports Galnelio.Typ
Imports Galnelio.Auslegung
Imports Galnelio.Sprache
Imports Galnelio.Dachzeichnung
Imports Galnelio.Datentypen
Imports Galnelio.Datentypen.ModArtikelliste

Imports Welvotia.Auslegung
Imports Welvotia.Artikel

Partial Module ModDatenbankGarleRen

#Region "Listen Welvotia"

#End Region

#Region "Blechliste"

    Function getDatabaseSeitenBlecheObenWelvotia(p_Garleren As Object, p_Oberflache As Object, p_ArtDerVerblechung As ArtDerVerblechung) As BlecheVerblechung
        'Seiten und Obenbleche sind gleich 

        If Database_Welvotia_BlecheVerblechung Is Nothing Then
            Database_Welvotia_BlecheVerblechung = getDatabaseBlecheWelvotia()
        End If

        ' A cached sheet matches only if its designation equals p_Garleren, its article number is
        ' the fixed value below and its kind of cladding equals p_ArtDerVerblechung. The first
        ' match in list order is returned.
        For Each _blech In Database_Welvotia_BlecheVerblechung

            If _blech.GetNonNullV5Bezeichnung = p_Garleren Then
                If _blech.Artikelnummer = 130608 Then

                    If CType(_blech, BlecheVerblechung).ArtDerVerblechung = p_ArtDerVerblechung Then

                        Return _blech
                    End If
                End If
            End If
        Next

        Try
            Dim _ArtikelText As ArtikelText

            Dim _Bezeichnung As String
            ' The localised text is a default. It stays only when the kind is none of the four
            ' handled below.
            Dim _text As String = localisation.lokalisierer.Text(36396)

            Dim _garleren_normiert = getGarleRenNameNormiert(p_Garleren)


            If p_ArtDerVerblechung = ArtDerVerblechung.OBERE Then
                _text = BL_Obenblech
            ElseIf p_ArtDerVerblechung = ArtDerVerblechung.SEITEN Then
                _text = BL_Endblech
            ElseIf p_ArtDerVerblechung = ArtDerVerblechung.FIRSTBLECH Then
                _text = BL_Firstblech
            ElseIf p_ArtDerVerblechung = ArtDerVerblechung.DICHTHAND Then
                _text = BL_Dichthand
            End If

            ' The same text fills all six slots of the article text.
            _ArtikelText = New ArtikelText(_text, _text, _text, _text, _text, _text)

            ' The designation is the type text, a space, then the normalized Garleren name.
            _Bezeichnung = _text + " " + _garleren_normiert

            ' The new sheet has an empty second text, unit piece, empty string fields and 0 as its
            ' last argument. Because it is not stored in the cache, every call that finds no match
            ' creates a fresh object.
            Dim _neu = New BlecheVerblechung(_Bezeichnung, _ArtikelText, New ArtikelText, Unit.STUECK, "", "", "", p_Oberflache, p_ArtDerVerblechung, 0)

            Return _neu

        Catch ex As Exception
            Helfer.Logging.writeError("No Blech given: " & ex.ToString())
            Debug.Assert(False)

        End Try
        Return Nothing
    End Function

    ''' <summary>
    ''' Lesen alle Bleche aus der Datenbank in einer Liste von Blechen.
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Function getDatabaseBlecheWelvotia() As List(Of BlecheVerblechung)

        ' Without the Garleren module, an empty list is returned and the cache is left untouched.
        If Not GarlerenModuleVerhanden() Then

            Return New List(Of BlecheVerblechung)
        End If

        ' An empty list counts as not loaded, so if deserialization yields nothing, every call
        ' tries to load again.
        If Database_Welvotia_BlecheVerblechung Is Nothing OrElse Database_Welvotia_BlecheVerblechung.Count = 0 Then

            Database_Welvotia_BlecheVerblechung = New List(Of BlecheVerblechung)
            Dim dbp = getPfadDatabaseInklDirectorySeparatorChar()
            ' The database path ends with a directory separator and is passed to the deserializer
            ' together with the freshly created list.
            Serialisation(Of List(Of BlecheVerblechung)).startDeSerialize(dbp, Database_Welvotia_BlecheVerblechung, enumSerialisationType.binary, True)

            ' Manufacturer IDs are set before availability and prices are applied to the same
            ' list.
            ModPVscout.SetzeLive_HerstellerID(Database_Welvotia_BlecheVerblechung)

            If PreiseUndVerfügbarkeitAktiv() Then
                ModPVscout.SetzteVerfuegbarkeit(Database_Welvotia_BlecheVerblechung, True)
                ModPVscout.SetNeuePreiseAusDb(Database_Welvotia_BlecheVerblechung, True)
            End If

        End If

        Return Database_Welvotia_BlecheVerblechung

    End Function

#End Region

#Region "Profile"

    ''' <summary>
    ''' Gets a profile for Solrifs
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Function getDatabaseProfileWelvotia(p_Artikelnummer) As Profil

        ' Finds a profile by article number. A Nothing list from the loader is replaced by an
        ' empty one, which gives Nothing.
        Dim _liste = getDatabaseProfileWelvotia()


        If _liste Is Nothing Then
            _liste = New List(Of Profil)
        End If

        ' A missing article number returns Nothing without scanning the list.
        If p_Artikelnummer Is Nothing Then


            Return Nothing
        End If

        For Each _p In _liste

            If _p.Artikelnummer = p_Artikelnummer Then

                Return _p
            End If
        Next


        Return Nothing
    End Function

    ''' <summary>
    ''' Gets a profile for Solrifs
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Function getDatabaseProfileWelvotia(p_Garleren As Object, p_Oberflache As Object, p_Position As Object, p_Profiltyp As Integer) As Profil

        ' Filters by surface, designation and profile type, where both type values are compared as
        ' strings.
        Dim _liste = getDatabaseProfileWelvotia()


        If _liste Is Nothing Then
            _liste = New List(Of Profil)
        End If


        For Each _p In _liste

            If _p.Oberflächenart = p_Oberflache Then

                If _p.GetNonNullV5Bezeichnung = p_Garleren Then

                    If CStr(_p.Profiltyp) = CStr(p_Profiltyp) Then



                        ' A profile whose direction equals p_Position matches. Profiles with
                        ' "Lagerregal Holz" in the designation, and Pfette profiles for Garleren
                        ' "100174", match whatever their direction, so the first one in list order
                        ' wins.
                        If _p.Richtung = p_Position Then

                            Dim _artbez As String = _p.GetArtikelBezeichnungAsString

                            Return _p
                        ElseIf InStr(_p.GetNonNullV5Bezeichnung, "Lagerregal Holz") > 0 Then

                            Dim _artbez As String = _p.GetArtikelBezeichnungAsString

                            Return _p
                        ElseIf p_Profiltyp = Profiltyp.Pfette And p_Garleren = "100174" Then
                            'F120 Handligne hat ein Profil für die linke Seite und rechte Seite
                            'Nicht schön ... Änderung wenn möglich offen halten
                            Return _p
                        End If


                    End If

                End If
            End If
        Next

        Return Nothing
    End Function


    ''' <summary>
    ''' Lesen alle Profile aus der Datenbank in einer Liste von Profilen.
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Function getDatabaseProfileWelvotia() As List(Of Profil)

        If Not GarlerenModuleVerhanden() Then

            Return New List(Of Profil)
        End If

        ' Same lazy-load rule as for sheets: reload when the cache is Nothing or empty, then set
        ' IDs, availability and prices.
        If Database_Welvotia_Profile Is Nothing OrElse Database_Welvotia_Profile.Count = 0 Then

            Database_Welvotia_Profile = New List(Of Profil)
            Dim dbp = getPfadDatabaseInklDirectorySeparatorChar()
            Serialisation(Of List(Of Profil)).startDeSerialize(dbp, Database_Welvotia_Profile, enumSerialisationType.binary, True)

            ModPVscout.SetzeLive_HerstellerID(Database_Welvotia_Profile)

            If PreiseUndVerfügbarkeitAktiv() Then
                ModPVscout.SetzteVerfuegbarkeit(Database_Welvotia_Profile, True)
                ModPVscout.SetNeuePreiseAusDb(Database_Welvotia_Profile, True)
            End If

        End If

        Return Database_Welvotia_Profile

    End Function
#End Region

#Region "Bügel"

    ''' <summary>
    ''' Gets a Bügel for Solrifs
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Function getDatabaseBuegelWelvotia(p_Artikelnummer) As Buegel


        ' Looks up a Bügel by article number in the list from the parameterless overload.
        Dim _liste = getDatabaseBuegelWelvotia()


        If _liste Is Nothing Then
            _liste = New List(Of Buegel)
        End If

        If p_Artikelnummer Is Nothing Then


            ' A missing article number triggers a debug assertion and returns Nothing.
            Debug.Assert(False, "Missing Artikelnummberf for Bügel.")
            Return Nothing
        End If

        For Each _p In _liste


            If _p.Artikelnummer = p_Artikelnummer Then

                Return _p
            End If


        Next


        ' Reached only when no Bügel has the number, which asserts in debug builds and returns
        ' Nothing.
        Debug.Assert(False, "Profil not in Database:")
        Return Nothing
    End Function

#End Region

End Module
