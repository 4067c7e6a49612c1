' Keeps two module-level article lists, one of supports and one of substructures, and offers
' lookups into them. The parameterless getters load a list from the local database path on first
' use, or again whenever it is empty. After loading they set the live manufacturer IDs and, if
' prices and availability are active, they update availability and prices. The lookups by article
' number scan these cached lists. The support for a solar module is found in two steps: a fixed
' mapping from module article number to support article number, then the article lookup.
' reloadSelraRioDatenbanken drops both caches and loads them again, supports first.
Imports Galnelio.Datentypen
Imports SelraRio.Artikel
Imports Galnelio.Helper.XML

''' <summary>
''' Modul zu RB - Datenbank.
''' </summary>
Module ModDatenbankSelraRio

#Region "Privat"

    ''' <summary>
    ''' Cache for the support list. It is Nothing until the first call of
    ''' getDatabaseStuetzenSelraRio(). An empty list counts as not loaded, so the next call tries to
    ''' load it again.
    ''' </summary>
    Dim Database_SelraRioStuetze As List(Of SelraRio.Artikel.Stuetze)
    ''' <summary>
    ''' Cache for the substructure list, with the same rules as the support cache: Nothing or empty
    ''' means the next getter call loads it.
    ''' </summary>
    Dim Database_SelraRioUnterkonstuktion As List(Of SelraRio.Artikel.Unterkonstruktion)

#End Region

#Region " -- STÜTZlen artikel --"

    ''' <summary>
    ''' Erstellt eine Datenbank Attrappe für die Stützen.
    ''' </summary>
    Public Function erzeugestuetze() As List(Of Stuetze)

        ' Assigning to the function name makes this list the return value, and each entry below is
        ' added to it in order. The list ends up with seven supports, built in code and not read
        ' from the database.
        erzeugestuetze = New List(Of Stuetze)
        Dim strTemp As String
        '#### stuetze
        '<Stuetze>
        Dim newstuetze As New Stuetze
        newstuetze.Artikelnummer = "386272"
        newstuetze.ArtikelIstVerfuegbar = True
        ' One text fills all six slots of ArtikelText and both descriptions. strTemp is set again
        ' before each entry, so every support carries only its own text.
        strTemp = "1.664/2.300-2.040" : newstuetze.Beschreibung1 = New ArtikelText(strTemp, strTemp, strTemp, strTemp, strTemp, strTemp)
        newstuetze.Beschreibung2 = New ArtikelText(strTemp, strTemp, strTemp, strTemp, strTemp, strTemp)
        ' The order number is copied from the article number, so Artikelnummer has to be set
        ' before this line.
        newstuetze.BestellNummer = newstuetze.Artikelnummer
        newstuetze.Einheit = Galnelio.Typ.Unit.STUECK
        newstuetze.Hersteller = "RB"
        newstuetze.IstEigenerArtikel = False
        newstuetze.Verpackungseinheit = 1
        ' The timestamp is the moment of the call, so every call of erzeugestuetze gives newer
        ' dates for the same articles.
        newstuetze.UpdateDatum = Date.Now

        ' Grid sizes in millimetres. For this entry, 1664 and 2300 match the first two numbers in
        ' its description "1.664/2.300".
        newstuetze.RastermassInnnerhalbEinerModulreihe_mm = 1664
        newstuetze.RastermassVonReiheZuReihe_mm = 2300

        erzeugestuetze.Add(newstuetze)
        '</Stuetze>

        '<Stuetze>
        newstuetze = New Stuetze
        ' newstuetze was just replaced by a new object. Without that, every Add would store the
        ' same instance, and every entry would carry the values of the last support built.
        newstuetze.Artikelnummer = "386422"
        newstuetze.ArtikelIstVerfuegbar = True
        strTemp = "1.594/1.900-1.900" : newstuetze.Beschreibung1 = New ArtikelText(strTemp, strTemp, strTemp, strTemp, strTemp, strTemp)
        newstuetze.Beschreibung2 = New ArtikelText(strTemp, strTemp, strTemp, strTemp, strTemp, strTemp)
        newstuetze.BestellNummer = newstuetze.Artikelnummer
        newstuetze.Einheit = Galnelio.Typ.Unit.STUECK
        newstuetze.Hersteller = "RB"
        newstuetze.IstEigenerArtikel = False
        newstuetze.Verpackungseinheit = 1
        newstuetze.UpdateDatum = Date.Now

        newstuetze.RastermassInnnerhalbEinerModulreihe_mm = 1594
        newstuetze.RastermassVonReiheZuReihe_mm = 1900

        erzeugestuetze.Add(newstuetze)
        '</Stuetze>

        '<Stuetze>
        newstuetze = New Stuetze
        newstuetze.Artikelnummer = "386542"
        newstuetze.ArtikelIstVerfuegbar = True
        strTemp = "1.590/1.900-1.900" : newstuetze.Beschreibung1 = New ArtikelText(strTemp, strTemp, strTemp, strTemp, strTemp, strTemp)
        newstuetze.Beschreibung2 = New ArtikelText(strTemp, strTemp, strTemp, strTemp, strTemp, strTemp)
        newstuetze.BestellNummer = newstuetze.Artikelnummer
        newstuetze.Einheit = Galnelio.Typ.Unit.STUECK
        newstuetze.Hersteller = "RB"
        newstuetze.IstEigenerArtikel = False
        newstuetze.Verpackungseinheit = 1
        newstuetze.UpdateDatum = Date.Now

        newstuetze.RastermassInnnerhalbEinerModulreihe_mm = 1590
        newstuetze.RastermassVonReiheZuReihe_mm = 1900

        erzeugestuetze.Add(newstuetze)
        '</Stuetze>

        '<Stuetze>
        newstuetze = New Stuetze
        newstuetze.Artikelnummer = "386666"
        newstuetze.ArtikelIstVerfuegbar = True
        strTemp = "1.595/2.300-1.900" : newstuetze.Beschreibung1 = New ArtikelText(strTemp, strTemp, strTemp, strTemp, strTemp, strTemp)
        newstuetze.Beschreibung2 = New ArtikelText(strTemp, strTemp, strTemp, strTemp, strTemp, strTemp)
        newstuetze.BestellNummer = newstuetze.Artikelnummer
        newstuetze.Einheit = Galnelio.Typ.Unit.STUECK
        newstuetze.Hersteller = "RB"
        newstuetze.IstEigenerArtikel = False
        newstuetze.Verpackungseinheit = 1
        newstuetze.UpdateDatum = Date.Now

        newstuetze.RastermassInnnerhalbEinerModulreihe_mm = 1595
        newstuetze.RastermassVonReiheZuReihe_mm = 2300

        erzeugestuetze.Add(newstuetze)
        '</Stuetze>

        '<Stuetze>
        newstuetze = New Stuetze
        newstuetze.Artikelnummer = "386804"
        newstuetze.ArtikelIstVerfuegbar = True
        strTemp = "1.654/2.300-1.900" : newstuetze.Beschreibung1 = New ArtikelText(strTemp, strTemp, strTemp, strTemp, strTemp, strTemp)
        newstuetze.Beschreibung2 = New ArtikelText(strTemp, strTemp, strTemp, strTemp, strTemp, strTemp)
        newstuetze.BestellNummer = newstuetze.Artikelnummer
        newstuetze.Einheit = Galnelio.Typ.Unit.STUECK
        newstuetze.Hersteller = "RB"
        newstuetze.IstEigenerArtikel = False
        newstuetze.Verpackungseinheit = 1
        newstuetze.UpdateDatum = Date.Now

        newstuetze.RastermassInnnerhalbEinerModulreihe_mm = 1654
        newstuetze.RastermassVonReiheZuReihe_mm = 2300

        erzeugestuetze.Add(newstuetze)
        '</Stuetze>

        '<Stuetze>
        newstuetze = New Stuetze
        newstuetze.Artikelnummer = "386942"
        newstuetze.ArtikelIstVerfuegbar = True
        strTemp = "1.694/2.300-1.900" : newstuetze.Beschreibung1 = New ArtikelText(strTemp, strTemp, strTemp, strTemp, strTemp, strTemp)
        newstuetze.Beschreibung2 = New ArtikelText(strTemp, strTemp, strTemp, strTemp, strTemp, strTemp)
        newstuetze.BestellNummer = newstuetze.Artikelnummer
        newstuetze.Einheit = Galnelio.Typ.Unit.STUECK
        newstuetze.Hersteller = "RB"
        newstuetze.IstEigenerArtikel = False
        newstuetze.Verpackungseinheit = 1
        newstuetze.UpdateDatum = Date.Now

        newstuetze.RastermassInnnerhalbEinerModulreihe_mm = 1694
        newstuetze.RastermassVonReiheZuReihe_mm = 2300

        erzeugestuetze.Add(newstuetze)
        '</Stuetze>

        '<Stuetze>
        newstuetze = New Stuetze
        ' This entry has the same grid sizes and description as 386942. No module number in
        ' getZuordnungStuetze points to 387088.
        newstuetze.Artikelnummer = "387088"
        newstuetze.ArtikelIstVerfuegbar = True
        strTemp = "1.694/2.300-1.900" : newstuetze.Beschreibung1 = New ArtikelText(strTemp, strTemp, strTemp, strTemp, strTemp, strTemp)
        newstuetze.Beschreibung2 = New ArtikelText(strTemp, strTemp, strTemp, strTemp, strTemp, strTemp)
        newstuetze.BestellNummer = newstuetze.Artikelnummer
        newstuetze.Einheit = Galnelio.Typ.Unit.STUECK
        newstuetze.Hersteller = "RB"
        newstuetze.IstEigenerArtikel = False
        newstuetze.Verpackungseinheit = 1
        newstuetze.UpdateDatum = Date.Now

        newstuetze.RastermassInnnerhalbEinerModulreihe_mm = 1694
        newstuetze.RastermassVonReiheZuReihe_mm = 2300

        erzeugestuetze.Add(newstuetze)
        '</Stuetze>

    End Function

    ''' <summary>
    ''' Erzeugt eine Liste von Stützen Artikeln.
    ''' </summary>
    Public Function getDatabaseStuetzenSelraRio() As List(Of SelraRio.Artikel.Stuetze)

        ' A reload happens only when the cache is Nothing or has no entries. A list that stays
        ' empty after deserializing is therefore loaded again on every call.
        If (Database_SelraRioStuetze Is Nothing OrElse Database_SelraRioStuetze.Count = 0) Then
            Database_SelraRioStuetze = New List(Of Stuetze)()
            ' The list is read from the local database path. Until reloadSelraRioDatenbanken runs,
            ' every caller shares this same list instance.
            Serialisation(Of List(Of Stuetze)).startDeSerialize(getPfadDatabaseInklDirectorySeparatorChar(), Database_SelraRioStuetze, enumSerialisationType.EXTERNAL_LOCAL, True)

            ' Manufacturer IDs are set first. Availability and prices are then applied to the same
            ' list, and only when PreiseUndVerfügbarkeitAktiv() returns True.
            ModPVscout.SetzeLive_HerstellerID(Database_SelraRioStuetze)

            If (PreiseUndVerfügbarkeitAktiv()) Then
                ModPVscout.SetzteVerfuegbarkeit(Database_SelraRioStuetze, True)
                ModPVscout.SetNeuePreiseAusDb(Database_SelraRioStuetze, True)
            End If

        End If

        Return Database_SelraRioStuetze
    End Function


    ''' <summary>
    ''' Liefert eine Stütze aus der Datenbank anhand der Artikelnummer.
    ''' </summary>
    ''' <param name="p_ArtNum">Artikelnummer der gesuchten Stütze.</param>
    Public Function getDatabaseStuetzenSelraRio(ByVal p_ArtNum As Object) As SelraRio.Artikel.Stuetze
        ' The result stays Nothing when no article matches. If several entries share a number, the
        ' first one in the list wins. A p_ArtNum that is not a String makes DirectCast throw. A
        ' Nothing value never matches, so the result is Nothing.
        getDatabaseStuetzenSelraRio = Nothing

        ' This calls the parameterless overload, so a lookup can trigger the first load of the
        ' support list.
        For Each elem As SelraRio.Artikel.Stuetze In getDatabaseStuetzenSelraRio()
            If (elem.Artikelnummer.Equals(DirectCast(p_ArtNum, String))) Then
                Return elem
            End If
        Next
    End Function

    ''' <summary>
    ''' Liefert die Stütze, die dem Solarmodul zugeordnet ist.
    ''' </summary>
    Public Function getStuetzeZuPvModul(p_PvModul As Object) As SelraRio.Artikel.Stuetze

        ' Possible results are Nothing for a missing module, Nothing for a module without a
        ' mapping, or the result of the article lookup.
        getStuetzeZuPvModul = Nothing

        '#### Prüfung, ob ein Modul übergeben wurde.
        If p_PvModul Is Nothing Then Return Nothing

        Dim artNr As String = ""

        '#### Abfrage der Artnr., die der Stütze zugeordnet ist, falls es zum Modul eine Stütze in unserer Datenbank gibt.
        If getZuordnungStuetze().ContainsKey(DirectCast(p_PvModul, Galnelio.Artikel.Artikel).Artikelnummer) Then
            artNr = getZuordnungStuetze().Item(DirectCast(p_PvModul, Galnelio.Artikel.Artikel).Artikelnummer)
        End If

        '#### Prüfung, ob der Dictionary-Eintrag über eine Artnr. verfügt.
        If artNr = "" Then
            Return Nothing
        Else
            getStuetzeZuPvModul = getDatabaseStuetzenSelraRio(artNr)
        End If

    End Function


    ''' <summary>
    ''' Liefert die zum Modul zugehörige Artikelnummer.
    ''' </summary>
    Public Function getZuordnungStuetze() As Dictionary(Of String, String)

        ' The dictionary uses the default string comparer, so keys match only when case and
        ' spelling are exactly the same. Add throws on a duplicate key, so every module number may
        ' appear once. Several modules may point to the same support, as the first three point to
        ' 386272.
        getZuordnungStuetze = New Dictionary(Of String, String)
        getZuordnungStuetze.Add("210 Si-15/Q",
                          "386272")

        getZuordnungStuetze.Add("260 Si-60/P",
                          "386272")

        getZuordnungStuetze.Add("255 Si-60/P",
                          "386272")

        getZuordnungStuetze.Add("270 Si-60/P",
                          "386422")

        getZuordnungStuetze.Add("295 Si-60/P",
                          "386542")

        getZuordnungStuetze.Add("Trina 300",
                          "386666")

        getZuordnungStuetze.Add("Trina 320",
                          "386804")

        getZuordnungStuetze.Add("Trina 325",
                          "386942")

    End Function

#End Region

#Region " -- UNTERKONTSTRUKTION --"

    ''' <summary>
    ''' Erstellt eine Datenbank Attrappe für die Unterkonstruktionen.
    ''' </summary>
    Public Function erzeugeUnterkunstruktion() As List(Of Unterkonstruktion)

        ' Builds a list with a single substructure, made in code and not read from the database.
        ' The fields are filled the same way as for the supports.
        erzeugeUnterkunstruktion = New List(Of Unterkonstruktion)
        Dim strTemp As String

        '<Unterkonstruktion>
        Dim neueUnterkunstruktion As New Unterkonstruktion
        neueUnterkunstruktion.Artikelnummer = "387432"
        neueUnterkunstruktion.ArtikelIstVerfuegbar = True
        strTemp = "1.496/1.635-1.006" : neueUnterkunstruktion.Beschreibung1 = New ArtikelText(strTemp, strTemp, strTemp, strTemp, strTemp, strTemp)
        neueUnterkunstruktion.Beschreibung2 = New ArtikelText(strTemp, strTemp, strTemp, strTemp, strTemp, strTemp)
        neueUnterkunstruktion.BestellNummer = neueUnterkunstruktion.Artikelnummer
        neueUnterkunstruktion.Einheit = Galnelio.Typ.Unit.STUECK
        neueUnterkunstruktion.Hersteller = "RB"
        neueUnterkunstruktion.IstEigenerArtikel = False
        neueUnterkunstruktion.Verpackungseinheit = 1
        neueUnterkunstruktion.UpdateDatum = Date.Now
        erzeugeUnterkunstruktion.Add(neueUnterkunstruktion)
        '</Unterkonstruktion>

    End Function

    ''' <summary>
    ''' Erzeugt eine Liste von Unterkonstruktioen.
    ''' </summary>
    Public Function getDatabaseUnterkonstruktionSelraRio() As List(Of Unterkonstruktion)

        ' Same loading rules as for the supports: Nothing or empty triggers deserializing, then
        ' manufacturer IDs, then availability and prices when they are active.
        If (Database_SelraRioUnterkonstuktion Is Nothing OrElse Database_SelraRioUnterkonstuktion.Count = 0) Then
            Database_SelraRioUnterkonstuktion = New List(Of Unterkonstruktion)()
            Serialisation(Of List(Of Unterkonstruktion)).startDeSerialize(getPfadDatabaseInklDirectorySeparatorChar(), Database_SelraRioUnterkonstuktion, enumSerialisationType.EXTERNAL_LOCAL, True)

            ModPVscout.SetzeLive_HerstellerID(Database_SelraRioUnterkonstuktion)

            If (PreiseUndVerfügbarkeitAktiv()) Then
                ModPVscout.SetzteVerfuegbarkeit(Database_SelraRioUnterkonstuktion, True)
                ModPVscout.SetNeuePreiseAusDb(Database_SelraRioUnterkonstuktion, True)
            End If

        End If

        ' Returns the cached list itself, so every caller works on the same instance until the
        ' next reload.
        Return Database_SelraRioUnterkonstuktion
    End Function


    ''' <summary>
    ''' Ermittelt die Unterkonstruktion anhand der Artnr.
    ''' </summary>
    ''' <param name="p_ArtNum">Artikelnummer der gesuchten Unterkonstruktion.</param>
    Public Function getDatabaseUnterkonstruktionSelraRio(ByVal p_ArtNum As Object) As SelraRio.Artikel.Unterkonstruktion
        ' Returns Nothing when nothing matches, and the first match when numbers repeat. A
        ' p_ArtNum that is not a String makes DirectCast throw. The scan can trigger the first
        ' load of the substructure list.
        getDatabaseUnterkonstruktionSelraRio = Nothing

        For Each elem As SelraRio.Artikel.Unterkonstruktion In getDatabaseUnterkonstruktionSelraRio()
            If (elem.Artikelnummer.Equals(DirectCast(p_ArtNum, String))) Then
                Return elem
            End If
        Next
    End Function

#End Region

    ''' <summary>
    ''' Läd die Datenbank neu.
    ''' </summary>
    Public Sub reloadSelraRioDatenbanken()

        ' Setting each cache to Nothing forces the getter that follows to load again. Both lists
        ' are therefore fresh when this Sub returns, supports first.
        Database_SelraRioStuetze = Nothing
        getDatabaseStuetzenSelraRio()
        Database_SelraRioUnterkonstuktion = Nothing
        getDatabaseUnterkonstruktionSelraRio()

    End Sub

    ''' <summary>
    ''' The untyped parameter is returned unchanged, without any mapping of fields. Because it is
    ''' Object, the conversion to Galnelio.Artikel.Artikel happens at run time and throws if the
    ''' object is not an Artikel.
    ''' </summary>
    Public Function ConvertSelraRioStuetzeToMelvaToArtikel(ByVal p_stuetze) As Galnelio.Artikel.Artikel
        Return p_stuetze
    End Function

    ''' <summary>
    ''' Works the same way as the support conversion above: the object is returned as it is and
    ''' converted to Galnelio.Artikel.Artikel at run time.
    ''' </summary>
    Public Function ConvertSelraRioUnterkonstuktionToMelvaToArtikel(ByVal p_stuetze) As Galnelio.Artikel.Artikel
        Return p_stuetze
    End Function

End Module
