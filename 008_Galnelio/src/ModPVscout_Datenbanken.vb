Imports Galnelio
Imports Galnelio.Typ
Imports ALVAVEL.Ertrag

Partial Public Module ModPVscout

#Region "Database Klassen"

#End Region 'Database Klassen

    ''' <summary>
    ''' versucht, den preis anhand der Artikelnummer aus der Datenbank zu beschaffen
    ''' </summary>
    ''' <param name="p_Artikelnummer"></param>
    ''' <returns>null, wenn nicht gefunden</returns>
    ''' <remarks></remarks>
    Public Function getDbPreiseAusDB(ByVal p_Artikelnummer As String) As DbPreise

        Dim liste As New List(Of Galnelio.DbPreise)
        liste = getDbPreiseDatabase()

        If liste Is Nothing Then Return Nothing

        For Each artikel As Galnelio.DbPreise In liste

            If artikel.Artikelnummer = p_Artikelnummer Then
                ' The first match wins, and the Copy result is returned rather than the list
                ' entry.
                Return CType(artikel.Copy(), DbPreise)
            End If

        Next

        ' hier sind wir, wenn der artikel nicht gefunden wurde
        Return Nothing

    End Function

    ''' <summary>
    ''' versucht, die Verfuegbarkeit anhand der Artikelnummer aus der Datenbank zu beschaffen
    ''' </summary>
    ''' <param name="p_Artikelnummer"></param>
    ''' <returns>null, wenn nicht gefunden</returns>
    ''' <remarks></remarks>
    Public Function getVerfuegbarkeitAusDB(ByVal p_Artikelnummer As String) As Verfuegbarkeit

        Dim liste As New List(Of Verfuegbarkeit)
        liste = getVerfuegbarkeitDatabase()

        If liste Is Nothing Then Return Nothing

        For Each artikel As Verfuegbarkeit In liste

            If artikel.Artikelnummer = p_Artikelnummer Then
                Return CType(artikel.Copy(), Verfuegbarkeit)
            End If

        Next

        ' hier sind wir, wenn der artikel nicht gefunden wurde
        Return Nothing

    End Function

    ''' <summary>
    ''' sucht in den Datenbanken nach den Rohdaten mit der angegebenen KompletteID
    ''' </summary>
    ''' <param name="p_KompletteID">Id, nach denen gesucht werden soll</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function getRohdatenAusDB(ByVal p_KompletteID As String) As Rohdaten
        Dim liste As New List(Of Rohdaten)

        ' The databases are loaded on first use.
        If Database_StandorteProjekt Is Nothing Then
            ladeDatenbanken()
        End If

        ' Nothing is returned only if loading the databases still left no project site database.
        If Database_StandorteProjekt IsNot Nothing Then
            liste = Database_StandorteProjekt.RohdatenListe
        Else
            Return Nothing
        End If

        ' Without a list, the lookup falls back to getWolfRohdaten. The same happens below when no
        ' ID matches.
        If liste Is Nothing Then Return CType(getWolfRohdaten(p_KompletteID), Rohdaten)

        Dim avl As Rohdaten

        ' die ID wird links auf 10 Stellen aufgefuellt
        Dim Haltungslaenge As String

        For Each avl In liste

            Haltungslaenge = avl.KompletteID

            ' IDs in the list may be shorter than 10 characters, so they are left-padded with
            ' zeros before comparing. For example, "12345" becomes "0000012345". IDs of 10 or more
            ' characters stay as they are. The comparison is exact, so p_KompletteID must already
            ' be in the padded 10-character form.
            Do Until CStr(Haltungslaenge).Length >= 10
                Haltungslaenge = "0" + CStr(Haltungslaenge)
            Loop

            If Haltungslaenge = p_KompletteID Then

                Return avl
            End If

        Next

        Return CType(getWolfRohdaten(p_KompletteID), Rohdaten)

    End Function

    ''' <summary>
    ''' gibt angenäherte Rohdaten zurück, z.B. für Italien
    ''' </summary>
    ''' <param name="p_KompletteID">Suchbegriff</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function getAngenaeherteRohdatenAusDB(ByVal p_KompletteID As String) As Rohdaten
        ' roheinstrahlungsliste schnappen
        Dim liste As List(Of Rohdaten)

        Dim latitude As Single ' suchbreitengrad
        Dim longitude As Single ' suchlaengengrad

        Dim aktEntf As Decimal
        Dim bestEntf As Decimal = Decimal.MaxValue

        Dim res As Rohdaten = Nothing ' return value

        If Database_StandorteProjekt Is Nothing Then
            ladeDatenbanken()
        End If

        If Database_StandorteProjekt Is Nothing Then Return Nothing

        liste = Database_StandorteProjekt.RohdatenListe

        ' darauf achten, ob die richtige ident verwendet wird 
        latitude = getDBLatitude(p_KompletteID)
        longitude = getDBLongitude(p_KompletteID)
        ' Single.MinValue from either lookup is treated as "ID not found", and the project site
        ' coordinates are used instead.
        If latitude = Single.MinValue OrElse longitude = Single.MinValue Then
            '' wir haben die ident nicht gefunden, also die Koordinaten des Projekts nehmen
            latitude = g_projekt.Standort.Latitude
            longitude = g_projekt.Standort.Longitude
        End If

        If liste Is Nothing Then Return Nothing

        For Each avl In liste

            ' die entfernung berechnen
            aktEntf = CDec(Math.Round(Math.Sqrt(Math.Pow(latitude - avl.Latitude, 2) + Math.Pow(longitude - avl.Longitude, 2)) * 52, 3))

            ' A distance of 0 is skipped, so a site at exactly the search coordinates is never
            ' returned. Ties keep the earlier entry. If the list is empty, or every entry is at
            ' distance 0, the result is Nothing.
            If aktEntf < bestEntf AndAlso aktEntf <> 0 Then
                bestEntf = aktEntf
                res = avl
            End If

        Next

        Return res
    End Function

    ''' <summary>
    ''' findet den Datensatz für den Hersteller und das dieses Modul gehört
    ''' </summary>
    ''' <param name="p_Artikelnummer"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function getVerbindungAusDB(ByVal p_Artikelnummer As String) As Artikel.Verbindung

        Dim liste As List(Of Artikel.Verbindung)

        liste = getYSteckerDatabase()

        If liste Is Nothing Then Return Nothing

        For Each auf In liste
            ' Entries with a matching number that are not istVerfuegbar are skipped, so the result
            ' can be Nothing even if the number exists.
            If auf.Artikelnummer = p_Artikelnummer AndAlso istVerfuegbar(auf) Then
                Return CType(auf.Clone(), Artikel.Verbindung)
            End If
        Next

        Return Nothing

    End Function

    ''' <summary>
    ''' sucht eine Verbindung
    ''' </summary>
    ''' <param name="p_AnschlussTyp"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function getVerbindungAusDB(ByVal p_AnschlussTyp As Typ.Anschluss) As Artikel.Verbindung

        Dim liste As List(Of Artikel.Verbindung)

        liste = getYSteckerDatabase()

        If liste Is Nothing Then Return Nothing

        For Each auf In liste
            If auf.Anschlussart = p_AnschlussTyp AndAlso istVerfuegbar(auf) Then
                Return CType(auf.Clone(), Artikel.Verbindung)
            End If
        Next

        Return Nothing

    End Function

    ''' <summary>
    ''' sucht eine Verbindung
    ''' </summary>
    ''' <param name="p_AnschlussTyp">der gewünscht ist</param>
    ''' <param name="p_Steckertyp">der gewünscht ist</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function getVerbindungAusDB(ByVal p_AnschlussTyp As Typ.Anschluss, ByVal p_Steckertyp As Typ.Stecker) As Artikel.Verbindung

        Dim liste As List(Of Artikel.Verbindung)

        liste = getYSteckerDatabase()

        If liste Is Nothing Then Return Nothing

        For Each verb In liste
            If verb.Anschlussart = p_AnschlussTyp _
                AndAlso verb.Steckertyp = p_Steckertyp _
                AndAlso istVerfuegbar(verb) Then
                Return CType(verb.Clone(), Artikel.Verbindung)
            End If
        Next

        Return Nothing

    End Function

    ''' <summary>
    ''' sucht den kleinsten verteiler des Herstellers, der immer noch ausreicht
    ''' </summary>
    ''' <param name="p_Hersteller"></param>
    ''' <param name="p_Stingueberwachung">true, nur Modulverteiler liefern, die eine Stringueberwachung eingebaut haben</param>
    ''' <param name="p_StraengeAnEinemModulverteiler"></param>
    ''' <param name="p_anzPVModuleProString"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function getModulverteilerAusDBVonHerstellerSputnik(ByVal p_Hersteller As String, ByVal p_Stingueberwachung As Boolean, ByVal p_StraengeAnEinemModulverteiler As Integer, ByVal p_anzPVModuleProString As Integer, ByVal p_Ver As Auslegung.Verschaltung) As Artikel.Modulverteiler

        Dim liste As List(Of PVscout.Artikel.Modulverteiler) = getModulverteilerDatabase()

        If liste Is Nothing Then Return Nothing

        Dim x As Artikel.Modulverteiler
        Dim y As Artikel.Modulverteiler = Nothing

        For Each x In liste

            If x.Hersteller <> p_Hersteller Then Continue For
            If x.Stringueberwachung <> p_Stingueberwachung Then Continue For
            If x.StranganzahlMax_Eingang < p_StraengeAnEinemModulverteiler Then Continue For
            ' The compensated current is scaled by 1000 and split across the strings on one box.
            ' For example, 8 * 1000 / 4 strings = 2000, which MaxI must reach.
            If x.MaxI < (p_Ver.MaxSysStrInputCurrentCompensated * 1000) / p_StraengeAnEinemModulverteiler Then Continue For
            ' The same scaled current is divided by the modules per string, and MaxIAnschluss must
            ' reach that value.
            If x.MaxIAnschluss < (p_Ver.MaxSysStrInputCurrentCompensated * 1000) / p_anzPVModuleProString Then Continue For
            If Not istVerfuegbar(x) Then Continue For

            ' The first entry that passes every filter becomes the starting candidate.
            If y Is Nothing Then y = CType(x.Clone(), Artikel.Modulverteiler)

            ' A candidate is replaced only by a strictly smaller StranganzahlMax_Eingang (the strings the box takes in), so among
            ' equal sizes the first one in the list wins.
            If x.StranganzahlMax_Eingang >= y.StranganzahlMax_Eingang Then Continue For

            y = CType(x.Clone(), Artikel.Modulverteiler)
        Next

        Return y
    End Function

    ''' <summary>
    ''' findet den Datensatz, der am besten ist
    ''' </summary>
    ''' <param name="p_BuchseStecker"></param>
    ''' <param name="p_AnschlussTyp"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function getArtikelnummerVerbindungAusDB(ByVal p_BuchseStecker As Stecker, ByVal p_AnschlussTyp As Anschluss) As Artikel.Verbindung

        Dim y As Artikel.Verbindung

        Dim liste As List(Of Artikel.Verbindung)

        liste = getYSteckerDatabase()


        If liste Is Nothing Then Return Nothing

        For Each x In liste

            ' Availability is not checked here. The first entry matching both plug type and
            ' connection type is taken.
            If x.Steckertyp = p_BuchseStecker _
                And x.Anschlussart = p_AnschlussTyp Then

                y = CType(x.Clone(), Artikel.Verbindung)
                Exit For
            End If
        Next

        ' This is Nothing when no entry matched.
        Return y
    End Function

End Module
