' Looks up catalogue articles (Klemme, Monitoring, Modulverteiler, PVModul, Stuetzen) in the lists
' returned by the matching database getters and hands back clones of the matches. Most lookups
' scan their list in order and return the first entry that fits, some of them skipping entries
' whose Aktiv is False. They return Nothing when the list is Nothing or nothing fits.
' ModulverteilerSuche puts a module-level Hashtable cache in front of the size-based
' Modulverteiler search, so a repeated search with the same key reuses the first result.
Imports PVscout
Imports PVscout.Artikel

Partial Public Module ModPVscout

    ''' <summary>
    ''' Result cache for ModulverteilerSuche, keyed by m_ModulverteilerKey. It is created on the
    ''' first search and kept for the lifetime of the module. It also stores Nothing for searches
    ''' that found no distributor, so those are not retried.
    ''' </summary>
    Private Database_Modulverteiler_Suche As Hashtable

    Public Function getKlemmenAusDB(ByVal p_Artikelnummer As String) As Artikel.Klemme
        Dim database As List(Of Artikel.Klemme)

        ' The local starts as Nothing on every call, so the list is fetched from getKlemmeDatabase
        ' each time; the other lookups below follow the same pattern.
        If database Is Nothing Then database = getKlemmeDatabase()

        If database Is Nothing Then
            Return Nothing
        End If

        ' Returns a clone of the first entry with this Artikelnummer, even if it is inactive. When
        ' nothing matches, the function ends without a Return and yields Nothing.
        For Each item In database
            If (item.Artikelnummer = p_Artikelnummer) Then
                Dim ArtikelToReturn As Artikel.Klemme
                ArtikelToReturn = DirectCast(item.Clone(), Artikel.Klemme)
                Return ArtikelToReturn
            End If
        Next

    End Function


    Public Function getMonitoringDatabasePVscout(ByVal p_Artikelnummer As String) As Artikel.Monitoring

        Dim database As List(Of Artikel.Monitoring)

        ' Calls the parameterless overload, which supplies the whole Monitoring list.
        If database Is Nothing Then database = getMonitoringDatabasePVscout()

        If database Is Nothing Then
            Return Nothing
        End If

        For Each item In database
            If (item.Artikelnummer = p_Artikelnummer) Then
                ' An inactive match is skipped and the scan goes on, so a later active entry with
                ' the same Artikelnummer can still be returned.
                If Not item.Aktiv Then Continue For
                Dim ArtikelToReturn As Artikel.Monitoring
                ArtikelToReturn = DirectCast(item.Clone(), Artikel.Monitoring)
                Return ArtikelToReturn
            End If
        Next

    End Function

    Public Function getModulverteilerAusDB(ByVal p_Artikelnummer As String) As Artikel.Modulverteiler

        Dim database As List(Of Artikel.Modulverteiler)

        If database Is Nothing Then database = getModulverteilerDatabase()

        If database Is Nothing Then
            Return Nothing
        End If

        For Each item In database
            If (item.Artikelnummer = p_Artikelnummer) Then
                ' As with Monitoring, only an active entry with this Artikelnummer is returned;
                ' inactive duplicates are passed over.
                If Not item.Aktiv Then Continue For
                Dim ArtikelToReturn As Artikel.Modulverteiler
                ArtikelToReturn = DirectCast(item.Clone(), Artikel.Modulverteiler)
                Return ArtikelToReturn
            End If
        Next

    End Function

    ''' <summary>
    ''' Joins the four values with the SEP resource between them, for example 12, True, a module and
    ''' 3 give "12", SEP, "True", SEP, the module as text, SEP, "3". Boolean.ToString writes "True"
    ''' or "False".
    ''' </summary>
    Private Function getModulVerteilerSucheKey(ByVal p_AnzBenutzerEingaenge As Integer, ByVal p_Strangueberwachung As Boolean, ByVal p_PVModul As Object, ByVal p_AnZStraengeProEingang As Integer) As String
        Dim keyArray(6) As String
        keyArray(0) = CType(p_AnzBenutzerEingaenge, String)
        keyArray(1) = Global.My.Resources.Resourcen.SEP
        keyArray(2) = p_Strangueberwachung.ToString
        keyArray(3) = Global.My.Resources.Resourcen.SEP
        keyArray(4) = CType(p_PVModul, String)
        keyArray(5) = Global.My.Resources.Resourcen.SEP
        keyArray(6) = CType(p_AnZStraengeProEingang, String)
        Return String.Concat(keyArray)
    End Function

    Public Function ModulverteilerSuche(ByVal p_UebergabeParamerter_ModulverteilerSuche As Galnelio.Auslegung.UebergabeParameter.UebergabeParamerter_ModulverteilerSuche) As Galnelio.Interface.Elektrik.IModulverteiler

        If Database_Modulverteiler_Suche Is Nothing Then
            Database_Modulverteiler_Suche = New Hashtable()
        End If

        ' A key is searched only once. Any later call with the same m_ModulverteilerKey gets the
        ' cached entry, whatever the other fields of the parameter hold.
        If Not Database_Modulverteiler_Suche.ContainsKey(p_UebergabeParamerter_ModulverteilerSuche.m_ModulverteilerKey) Then
            ' Monitoring is always requested as True. Strings per input is the input count divided
            ' by m_teiler and rounded up, for example 7 inputs and m_teiler 2 give 3.5, which
            ' becomes 4.
            Database_Modulverteiler_Suche.Add(p_UebergabeParamerter_ModulverteilerSuche.m_ModulverteilerKey,
                                         getModulverteilerAusDB(p_UebergabeParamerter_ModulverteilerSuche.m_AnzahlBeschaltenerEingaengeMV, True,
                                                                p_UebergabeParamerter_ModulverteilerSuche.m_PVModul,
                                                                CInt(Math.Ceiling(p_UebergabeParamerter_ModulverteilerSuche.m_AnzahlBeschaltenerEingaengeMV / p_UebergabeParamerter_ModulverteilerSuche.m_teiler)))
                                        )
        End If


        ' A cached Nothing comes back as Nothing; otherwise the stored Modulverteiler is returned
        ' as IModulverteiler.
        Return CType(Database_Modulverteiler_Suche.Item(p_UebergabeParamerter_ModulverteilerSuche.m_ModulverteilerKey), Galnelio.Interface.Elektrik.IModulverteiler)
    End Function


    ''' <summary>
    ''' Picks the distributor with the fewest inputs that still covers the requested inputs and has
    ''' the requested monitoring flag. Returns Nothing when no list is available, the list is empty,
    ''' or the pick is too small, inactive or without the requested monitoring flag.
    ''' </summary>
    Public Function getModulverteilerAusDB(ByVal p_AnzBenutzerEingaenge As Integer, ByVal p_Strangueberwachung As Boolean, ByVal p_PVModul As Galnelio.Artikel.PVModul, ByVal p_AnZStraengeProEingang As Integer) As Artikel.Modulverteiler

        'Constraint Check
        Dim database As List(Of Artikel.Modulverteiler)
        database = getModulverteilerDatabase()

        If database Is Nothing Then Return Nothing

        If Not database.Count > 0 Then Return Nothing

        ' The first entry seeds the pick so that the comparisons below always have something to
        ' compare against; the loop then visits entry 0 again.
        Dim ArtikeltoReturn As Galnelio.Artikel.Modulverteiler = DirectCast(database(0).Clone(), Galnelio.Artikel.Modulverteiler)

        For Each item In database
            ' An entry with the right flag and enough inputs replaces the pick if it is no larger,
            ' or if the pick has the wrong flag. Because of the <= test, the last of several equal
            ' sizes wins. Example with A(4), B(8), C(6), all True and active, and a request of 5
            ' and True: A stays the pick through the ElseIf, B replaces it there, and C then
            ' replaces B here.
            If item.Stringueberwachung = p_Strangueberwachung AndAlso item.AnzahlEingaenge >= p_AnzBenutzerEingaenge AndAlso (item.AnzahlEingaenge <= ArtikeltoReturn.AnzahlEingaenge OrElse ArtikeltoReturn.Stringueberwachung <> p_Strangueberwachung) Then 'finde kleinsten Verteiler
                ArtikeltoReturn = DirectCast(item.Clone(), Galnelio.Artikel.Modulverteiler)
            ElseIf p_AnzBenutzerEingaenge > ArtikeltoReturn.AnzahlEingaenge AndAlso item.Aktiv Then
                ArtikeltoReturn = DirectCast(item.Clone(), Galnelio.Artikel.Modulverteiler)
            End If
        Next

        If ArtikeltoReturn Is Nothing Then
            Return Nothing
        End If

        ' A pick that stays too small after the loop means no entry had enough inputs.
        If p_AnzBenutzerEingaenge > ArtikeltoReturn.AnzahlEingaenge Then
            Return Nothing
        End If

        If Not ArtikeltoReturn.Aktiv OrElse ArtikeltoReturn.Stringueberwachung <> p_Strangueberwachung Then
            Return Nothing
        End If

        Return DirectCast(ArtikeltoReturn.Clone(), Artikel.Modulverteiler)

    End Function

    Public Function getCisBlindmodul(ByVal p_rahmenart As Galnelio.Typ.PVModulrahmen) As Galnelio.Artikel.PVModul
        Dim database As List(Of Galnelio.Artikel.PVModul)

        If database Is Nothing Then database = getPVModulDatabase()

        If database Is Nothing Then
            Return Nothing
        End If

        For Each item In database
            ' A PVModul with Preis 0 counts as a candidate. The first one that is active and has
            ' the requested Rahmentyp is returned.
            If item.Preis = 0 Then
                If Not item.Rahmentyp = p_rahmenart Then Continue For
                If Not item.Aktiv Then Continue For
                Return DirectCast(item.Clone(), Galnelio.Artikel.PVModul)
            End If
        Next

    End Function

    Public Function getPVModulAusDBAnhandBeschreibung(ByVal p_artikelText As String) As Galnelio.Artikel.PVModul
        Dim database As List(Of Galnelio.Artikel.PVModul)

        If database Is Nothing Then database = getPVModulDatabase()

        If database Is Nothing Then
            Return Nothing
        End If

        For Each item As Galnelio.Artikel.PVModul In database
            ' Matches on the text from getBeschreibung1, not on the Artikelnummer, and only active
            ' entries are returned.
            If (item.getBeschreibung1() = p_artikelText) Then
                If Not item.Aktiv Then Continue For
                Return DirectCast(item.Clone(), Galnelio.Artikel.PVModul)
            End If
        Next


    End Function

    Public Function getPVModulAusDB(ByVal p_Artikelnummer As String) As Galnelio.Artikel.PVModul

        Dim database As List(Of Galnelio.Artikel.PVModul)

        If database Is Nothing Then database = getPVModulDatabase()

        If database Is Nothing Then
            Return Nothing
        End If

        For Each item In database
            ' Unlike the size and description lookups, this one returns a match even when it is
            ' inactive.
            If (item.Artikelnummer = p_Artikelnummer) Then
                Dim ArtikelToReturn As Galnelio.Artikel.PVModul
                ArtikelToReturn = DirectCast(item.Clone(), Galnelio.Artikel.PVModul)
                Return ArtikelToReturn
            End If
        Next

    End Function

    Public Function getPVModulAusDBNachAbmessung(ByVal p_ModulSize_MM As Size) As Galnelio.Artikel.PVModul

        Dim database As List(Of Galnelio.Artikel.PVModul)

        If database Is Nothing Then database = getPVModulDatabase()

        If database Is Nothing Then
            Return Nothing
        End If

        For Each item In database
            ' Laenge is compared with Height and Breite with Width, so New Size(1000, 1700) finds
            ' a module with Laenge 1700 and Breite 1000.
            If item.Laenge = p_ModulSize_MM.Height Then
                If item.Breite = p_ModulSize_MM.Width Then
                    If Not item.Aktiv Then Continue For
                    Dim ArtikelToReturn As Galnelio.Artikel.PVModul
                    ArtikelToReturn = DirectCast(item.Clone(), Galnelio.Artikel.PVModul)
                    Return ArtikelToReturn
                End If
            End If
        Next

    End Function

    Public Function getStuetzeAusDB(ByVal p_Artikelnummer As String) As Artikel.Stuetzen

        Dim database As List(Of Artikel.Stuetzen)

        If database Is Nothing Then database = getStuetzenDatabase()

        If database Is Nothing Then
            Return Nothing
        End If

        For Each item In database
            ' Returns the first Stuetzen entry with this Artikelnummer, active or not, or Nothing
            ' when none matches.
            If (item.Artikelnummer = p_Artikelnummer) Then
                Dim ArtikelToReturn As Artikel.Stuetzen
                ArtikelToReturn = DirectCast(item.Clone(), Artikel.Stuetzen)
                Return ArtikelToReturn
            End If
        Next

    End Function

End Module
