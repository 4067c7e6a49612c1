' Keeps process-wide caches of LANNELIA catalog entries (screws, rails, clamps, hooks,
' substructure parts and rail types) and answers lookups against them. Each parameterless
' getDatabase function fills its private field by binary deserialization when the field is Nothing
' or empty. For article lists it then applies availability and prices when
' PreiseUndVerfügbarkeitAktiv is True, and it always sets the live manufacturer ID. The lookup
' overloads call those getters and scan the cached list in order for the first match, returning
' Nothing when none is found. The erzeuge functions build hard-coded lists in memory and never
' read or write the caches; reloadLANNELIADatenbanken is the only member that sets the fields back
' to Nothing.
Imports LANNELIA
Imports Galnelio.Datentypen

''' <summary>
''' Catalogs for the LANNELIA parts. Each list is loaded from its data file on first use and then
''' kept for the life of the process. reloadLANNELIADatenbanken discards and reloads all of them.
''' </summary>
Module ModDatenbankLANNELIA
    'Datenbank für Schrauben
    Private Database_LANNELIASchrauben As List(Of Artikel.Schraube)             'Datenbank für die Schrauben
    ''' <summary>
    ''' Like the screw field above, each cache field stays Nothing until its getter first runs. An
    ''' empty list counts as not loaded, so a data file that yields no entries is deserialized again
    ''' on every later getter call, not just once.
    ''' </summary>
    Private Database_LANNELIASchienen As List(Of Artikel.Schiene)             'Datenbank für die Schienen
    Private Database_LANNELIAKlemmen As List(Of Artikel.Klemme)           'Datenbank für die Mittelklemmen
    Private Database_LANNELIAHaken As List(Of Artikel.Haken)     'Datenbank für die Befestigungsmittel
    Private Database_LANNELIAUnterkonstruktion As List(Of Artikel.Unterkonstruktion)     'Datenbank für die Unterkonstruktion
    Private Database_LANNELIASchienentyp As List(Of Typ.Schienentyp) 'Datenbank für die Schienentyp

#Region " Schrauben"
    ''' <summary>
    ''' Builds a new list of hard-coded screw and nut entries on every call and returns it to the
    ''' caller. The result is never stored in Database_LANNELIASchrauben, so code that wants the
    ''' catalog the rest of the module uses must call getDatabaseSchraubenLANNELIA instead.
    ''' tmp_Artikel is only a handle: each block starts with its own New, so every list element is a
    ''' separate object and changing one entry does not affect another.
    ''' </summary>
    Public Function erzeugeSchraube() As List(Of Artikel.Schraube)
        Dim _return As New List(Of Artikel.Schraube)
        Dim tmp_Artikel As Artikel.Schraube

#Region "Holzschrauben"
        'Holzschraube 5,5 x 20 z
        tmp_Artikel = New Artikel.Schraube
        ' Artikelnummer must be assigned before BestellNummer, because BestellNummer copies it a
        ' few lines below. If those two lines were swapped, the order number would take whatever
        ' default the fresh instance has, not this article number.
        tmp_Artikel.Artikelnummer = "400330"
        tmp_Artikel.ArtikelIstVerfuegbar = True
        ' ArtikelText takes six strings; in every entry here only the first argument carries text
        ' and the other five are empty.
        tmp_Artikel.Beschreibung1 = New ArtikelText("Holzschraube 5,5 x 20 z", "", "", "", "", "")
        ' Beschreibung2 is filled with an ArtikelText of six empty strings, not left Nothing, so
        ' readers of the second description get an object back for every entry built here.
        tmp_Artikel.Beschreibung2 = New ArtikelText("", "", "", "", "", "")
        tmp_Artikel.BestellNummer = tmp_Artikel.Artikelnummer
        tmp_Artikel.Einheit = Galnelio.Typ.Unit.STUECK
        tmp_Artikel.Hersteller = "LANNELIA"
        tmp_Artikel.IstEigenerArtikel = False
        ' Every entry in this module is counted in pieces (STUECK) with a packaging unit of 1, so
        ' quantities need no rounding to pack sizes.
        tmp_Artikel.Verpackungseinheit = 1
        ' Now stamps each entry with the moment it is built, so entries from one call carry nearly
        ' the same time and a later call gives later dates.
        tmp_Artikel.UpdateDatum = Now
        ' Schraubentyp follows the region the entry sits in; code that filters screws by kind
        ' relies on this enum value, not on the description text.
        tmp_Artikel.Schraubentyp = Artikel.Schraube.enumSchraubenTyp.HolzSchraube
        _return.Add(tmp_Artikel)

        'Holzschraube 5,5 x 30 z
        tmp_Artikel = New Artikel.Schraube
        tmp_Artikel.Artikelnummer = "400331"
        tmp_Artikel.ArtikelIstVerfuegbar = True
        tmp_Artikel.Beschreibung1 = New ArtikelText("Holzschraube 5,5 x 30 z", "", "", "", "", "")
        tmp_Artikel.Beschreibung2 = New ArtikelText("", "", "", "", "", "")
        tmp_Artikel.BestellNummer = tmp_Artikel.Artikelnummer
        tmp_Artikel.Einheit = Galnelio.Typ.Unit.STUECK
        tmp_Artikel.Hersteller = "LANNELIA"
        tmp_Artikel.IstEigenerArtikel = False
        tmp_Artikel.Verpackungseinheit = 1
        tmp_Artikel.UpdateDatum = Now
        tmp_Artikel.Schraubentyp = Artikel.Schraube.enumSchraubenTyp.HolzSchraube
        _return.Add(tmp_Artikel)

        'Holzschraube 5,5 x 40 z
        tmp_Artikel = New Artikel.Schraube
        tmp_Artikel.Artikelnummer = "400332"
        tmp_Artikel.ArtikelIstVerfuegbar = True
        tmp_Artikel.Beschreibung1 = New ArtikelText("Holzschraube 5,5 x 40 z", "", "", "", "", "")
        tmp_Artikel.Beschreibung2 = New ArtikelText("", "", "", "", "", "")
        tmp_Artikel.BestellNummer = tmp_Artikel.Artikelnummer
        tmp_Artikel.Einheit = Galnelio.Typ.Unit.STUECK
        tmp_Artikel.Hersteller = "LANNELIA"
        tmp_Artikel.IstEigenerArtikel = False
        tmp_Artikel.Verpackungseinheit = 1
        tmp_Artikel.UpdateDatum = Now
        tmp_Artikel.Schraubentyp = Artikel.Schraube.enumSchraubenTyp.HolzSchraube
        _return.Add(tmp_Artikel)

#End Region


#Region "Mutter (Befestigung Schienen)"
        'Mutter M8 DIN 582 z
        tmp_Artikel = New Artikel.Schraube
        ' The nut is stored as an Artikel.Schraube with type Mutter, so it appears in the screw
        ' catalog and is found by the same article-number lookup as any screw.
        tmp_Artikel.Artikelnummer = "400410"
        tmp_Artikel.ArtikelIstVerfuegbar = True
        tmp_Artikel.Beschreibung1 = New ArtikelText("Mutter M8 DIN 582 z", "", "", "", "", "")
        tmp_Artikel.Beschreibung2 = New ArtikelText("", "", "", "", "", "")
        tmp_Artikel.BestellNummer = tmp_Artikel.Artikelnummer
        tmp_Artikel.Einheit = Galnelio.Typ.Unit.STUECK
        tmp_Artikel.Hersteller = "LANNELIA"
        tmp_Artikel.IstEigenerArtikel = False
        tmp_Artikel.Verpackungseinheit = 1
        tmp_Artikel.UpdateDatum = Now
        tmp_Artikel.Schraubentyp = Artikel.Schraube.enumSchraubenTyp.Mutter
        _return.Add(tmp_Artikel)

#End Region

#Region "Senkkopfschraube"
        'Senkkopfschraube M8 x 25 A2
        tmp_Artikel = New Artikel.Schraube
        ' Countersunk entries use enumSchraubenTyp.SenkKopf for both M8 and M10 sizes; size and
        ' length appear only in the description text.
        tmp_Artikel.Artikelnummer = "400140"
        tmp_Artikel.ArtikelIstVerfuegbar = True
        tmp_Artikel.Beschreibung1 = New ArtikelText("Senkkopfschraube M8 x 25 A2", "", "", "", "", "")
        tmp_Artikel.Beschreibung2 = New ArtikelText("", "", "", "", "", "")
        tmp_Artikel.BestellNummer = tmp_Artikel.Artikelnummer
        tmp_Artikel.Einheit = Galnelio.Typ.Unit.STUECK
        tmp_Artikel.Hersteller = "LANNELIA"
        tmp_Artikel.IstEigenerArtikel = False
        tmp_Artikel.Verpackungseinheit = 1
        tmp_Artikel.UpdateDatum = Now
        tmp_Artikel.Schraubentyp = Artikel.Schraube.enumSchraubenTyp.SenkKopf
        _return.Add(tmp_Artikel)

        'Senkkopfschraube M8 x 40 A2
        tmp_Artikel = New Artikel.Schraube
        tmp_Artikel.Artikelnummer = "400143"
        tmp_Artikel.ArtikelIstVerfuegbar = True
        tmp_Artikel.Beschreibung1 = New ArtikelText("Senkkopfschraube M8 x 40 A2", "", "", "", "", "")
        tmp_Artikel.Beschreibung2 = New ArtikelText("", "", "", "", "", "")
        tmp_Artikel.BestellNummer = tmp_Artikel.Artikelnummer
        tmp_Artikel.Einheit = Galnelio.Typ.Unit.STUECK
        tmp_Artikel.Hersteller = "LANNELIA"
        tmp_Artikel.IstEigenerArtikel = False
        tmp_Artikel.Verpackungseinheit = 1
        tmp_Artikel.UpdateDatum = Now
        tmp_Artikel.Schraubentyp = Artikel.Schraube.enumSchraubenTyp.SenkKopf
        _return.Add(tmp_Artikel)

        ' The M10 entries have no leading comment but continue the SenkKopf group; only the
        ' description separates them from the M8 ones.
        tmp_Artikel = New Artikel.Schraube
        tmp_Artikel.Artikelnummer = "401342"
        tmp_Artikel.ArtikelIstVerfuegbar = True
        tmp_Artikel.Beschreibung1 = New ArtikelText("Senkkopfschraube M10 x 16 A2", "", "", "", "", "")
        tmp_Artikel.Beschreibung2 = New ArtikelText("", "", "", "", "", "")
        tmp_Artikel.BestellNummer = tmp_Artikel.Artikelnummer
        tmp_Artikel.Einheit = Galnelio.Typ.Unit.STUECK
        tmp_Artikel.Hersteller = "LANNELIA"
        tmp_Artikel.IstEigenerArtikel = False
        tmp_Artikel.Verpackungseinheit = 1
        tmp_Artikel.UpdateDatum = Now
        tmp_Artikel.Schraubentyp = Artikel.Schraube.enumSchraubenTyp.SenkKopf
        _return.Add(tmp_Artikel)

        tmp_Artikel = New Artikel.Schraube
        tmp_Artikel.Artikelnummer = "401343"
        tmp_Artikel.ArtikelIstVerfuegbar = True
        tmp_Artikel.Beschreibung1 = New ArtikelText("Senkkopfschraube M10 x 20 A2", "", "", "", "", "")
        tmp_Artikel.Beschreibung2 = New ArtikelText("", "", "", "", "", "")
        tmp_Artikel.BestellNummer = tmp_Artikel.Artikelnummer
        tmp_Artikel.Einheit = Galnelio.Typ.Unit.STUECK
        tmp_Artikel.Hersteller = "LANNELIA"
        tmp_Artikel.IstEigenerArtikel = False
        tmp_Artikel.Verpackungseinheit = 1
        tmp_Artikel.UpdateDatum = Now
        tmp_Artikel.Schraubentyp = Artikel.Schraube.enumSchraubenTyp.SenkKopf
        _return.Add(tmp_Artikel)

#End Region


#Region " Zylinderkopfschraube M 8"
        'Zylinderkopfschraube M8 x 25 A2
        tmp_Artikel = New Artikel.Schraube
        ' Cylinder-head entries use enumSchraubenTyp.Zylinderkopfschraube for both M8 and M10
        ' sizes.
        tmp_Artikel.Artikelnummer = "400150"
        tmp_Artikel.ArtikelIstVerfuegbar = True
        tmp_Artikel.Beschreibung1 = New ArtikelText("Zylinderkopfschraube M8 x 25 A2", "", "", "", "", "")
        tmp_Artikel.Beschreibung2 = New ArtikelText("", "", "", "", "", "")
        tmp_Artikel.BestellNummer = tmp_Artikel.Artikelnummer
        tmp_Artikel.Einheit = Galnelio.Typ.Unit.STUECK
        tmp_Artikel.Hersteller = "LANNELIA"
        tmp_Artikel.IstEigenerArtikel = False
        tmp_Artikel.Verpackungseinheit = 1
        tmp_Artikel.UpdateDatum = Now
        tmp_Artikel.Schraubentyp = Artikel.Schraube.enumSchraubenTyp.Zylinderkopfschraube
        _return.Add(tmp_Artikel)

        'Zylinderkopfschraube M8 x 40 A2
        tmp_Artikel = New Artikel.Schraube
        tmp_Artikel.Artikelnummer = "400156"
        tmp_Artikel.ArtikelIstVerfuegbar = True
        tmp_Artikel.Beschreibung1 = New ArtikelText("Zylinderkopfschraube M8 x 40 A2", "", "", "", "", "")
        tmp_Artikel.Beschreibung2 = New ArtikelText("", "", "", "", "", "")
        tmp_Artikel.BestellNummer = tmp_Artikel.Artikelnummer
        tmp_Artikel.Einheit = Galnelio.Typ.Unit.STUECK
        tmp_Artikel.Hersteller = "LANNELIA"
        tmp_Artikel.IstEigenerArtikel = False
        tmp_Artikel.Verpackungseinheit = 1
        tmp_Artikel.UpdateDatum = Now
        tmp_Artikel.Schraubentyp = Artikel.Schraube.enumSchraubenTyp.Zylinderkopfschraube
        _return.Add(tmp_Artikel)

        'Zylinderkopfschraube M10 x 16 A2
        tmp_Artikel = New Artikel.Schraube
        tmp_Artikel.Artikelnummer = "401234"
        tmp_Artikel.ArtikelIstVerfuegbar = True
        tmp_Artikel.Beschreibung1 = New ArtikelText("Zylinderkopfschraube M10 x 16 A2", "", "", "", "", "")
        tmp_Artikel.Beschreibung2 = New ArtikelText("", "", "", "", "", "")
        tmp_Artikel.BestellNummer = tmp_Artikel.Artikelnummer
        tmp_Artikel.Einheit = Galnelio.Typ.Unit.STUECK
        tmp_Artikel.Hersteller = "LANNELIA"
        tmp_Artikel.IstEigenerArtikel = False
        tmp_Artikel.Verpackungseinheit = 1
        tmp_Artikel.UpdateDatum = Now
        tmp_Artikel.Schraubentyp = Artikel.Schraube.enumSchraubenTyp.Zylinderkopfschraube
        _return.Add(tmp_Artikel)

        'Zylinderkopfschraube M10 x 20 A2
        tmp_Artikel = New Artikel.Schraube
        tmp_Artikel.Artikelnummer = "401235"
        tmp_Artikel.ArtikelIstVerfuegbar = True
        tmp_Artikel.Beschreibung1 = New ArtikelText("Zylinderkopfschraube M10 x 20 A2", "", "", "", "", "")
        tmp_Artikel.Beschreibung2 = New ArtikelText("", "", "", "", "", "")
        tmp_Artikel.BestellNummer = tmp_Artikel.Artikelnummer
        tmp_Artikel.Einheit = Galnelio.Typ.Unit.STUECK
        tmp_Artikel.Hersteller = "LANNELIA"
        tmp_Artikel.IstEigenerArtikel = False
        tmp_Artikel.Verpackungseinheit = 1
        tmp_Artikel.UpdateDatum = Now
        tmp_Artikel.Schraubentyp = Artikel.Schraube.enumSchraubenTyp.Zylinderkopfschraube
        _return.Add(tmp_Artikel)

        'Zylinderkopfschraube M10 x 25 A2
        tmp_Artikel = New Artikel.Schraube
        tmp_Artikel.Artikelnummer = "401236"
        tmp_Artikel.ArtikelIstVerfuegbar = True
        tmp_Artikel.Beschreibung1 = New ArtikelText("Zylinderkopfschraube M10 x 25 A2", "", "", "", "", "")
        tmp_Artikel.Beschreibung2 = New ArtikelText("", "", "", "", "", "")
        tmp_Artikel.BestellNummer = tmp_Artikel.Artikelnummer
        tmp_Artikel.Einheit = Galnelio.Typ.Unit.STUECK
        tmp_Artikel.Hersteller = "LANNELIA"
        tmp_Artikel.IstEigenerArtikel = False
        tmp_Artikel.Verpackungseinheit = 1
        tmp_Artikel.UpdateDatum = Now
        tmp_Artikel.Schraubentyp = Artikel.Schraube.enumSchraubenTyp.Zylinderkopfschraube
        _return.Add(tmp_Artikel)

        'Zylinderkopfschraube M10 x 40 A2
        tmp_Artikel = New Artikel.Schraube
        tmp_Artikel.Artikelnummer = "401238"
        tmp_Artikel.ArtikelIstVerfuegbar = True
        tmp_Artikel.Beschreibung1 = New ArtikelText("Zylinderkopfschraube M10 x 40 A2", "", "", "", "", "")
        tmp_Artikel.Beschreibung2 = New ArtikelText("", "", "", "", "", "")
        tmp_Artikel.BestellNummer = tmp_Artikel.Artikelnummer
        tmp_Artikel.Einheit = Galnelio.Typ.Unit.STUECK
        tmp_Artikel.Hersteller = "LANNELIA"
        tmp_Artikel.IstEigenerArtikel = False
        tmp_Artikel.Verpackungseinheit = 1
        tmp_Artikel.UpdateDatum = Now
        tmp_Artikel.Schraubentyp = Artikel.Schraube.enumSchraubenTyp.Zylinderkopfschraube
        _return.Add(tmp_Artikel)

        'Zylinderkopfschraube M10 x 50 A2
        tmp_Artikel = New Artikel.Schraube
        tmp_Artikel.Artikelnummer = "401239"
        tmp_Artikel.ArtikelIstVerfuegbar = True
        tmp_Artikel.Beschreibung1 = New ArtikelText("Zylinderkopfschraube M10 x 50 A2", "", "", "", "", "")
        tmp_Artikel.Beschreibung2 = New ArtikelText("", "", "", "", "", "")
        tmp_Artikel.BestellNummer = tmp_Artikel.Artikelnummer
        tmp_Artikel.Einheit = Galnelio.Typ.Unit.STUECK
        tmp_Artikel.Hersteller = "LANNELIA"
        tmp_Artikel.IstEigenerArtikel = False
        tmp_Artikel.Verpackungseinheit = 1
        tmp_Artikel.UpdateDatum = Now
        tmp_Artikel.Schraubentyp = Artikel.Schraube.enumSchraubenTyp.Zylinderkopfschraube
        _return.Add(tmp_Artikel)

        'Zylinderkopfschraube M10 x 55 A2
        tmp_Artikel = New Artikel.Schraube
        ' 401364 sits between 401239 and 401241 in the list. The list keeps insertion order, not
        ' number order, so code that needs sorted article numbers must sort the list itself.
        tmp_Artikel.Artikelnummer = "401364"
        tmp_Artikel.ArtikelIstVerfuegbar = True
        tmp_Artikel.Beschreibung1 = New ArtikelText("Zylinderkopfschraube M10 x 55 A2", "", "", "", "", "")
        tmp_Artikel.Beschreibung2 = New ArtikelText("", "", "", "", "", "")
        tmp_Artikel.BestellNummer = tmp_Artikel.Artikelnummer
        tmp_Artikel.Einheit = Galnelio.Typ.Unit.STUECK
        tmp_Artikel.Hersteller = "LANNELIA"
        tmp_Artikel.IstEigenerArtikel = False
        tmp_Artikel.Verpackungseinheit = 1
        tmp_Artikel.UpdateDatum = Now
        tmp_Artikel.Schraubentyp = Artikel.Schraube.enumSchraubenTyp.Zylinderkopfschraube
        _return.Add(tmp_Artikel)

        'Zylinderkopfschraube M10 x 60 A2
        tmp_Artikel = New Artikel.Schraube
        tmp_Artikel.Artikelnummer = "401241"
        tmp_Artikel.ArtikelIstVerfuegbar = True
        tmp_Artikel.Beschreibung1 = New ArtikelText("Zylinderkopfschraube M10 x 60 A2", "", "", "", "", "")
        tmp_Artikel.Beschreibung2 = New ArtikelText("", "", "", "", "", "")
        tmp_Artikel.BestellNummer = tmp_Artikel.Artikelnummer
        tmp_Artikel.Einheit = Galnelio.Typ.Unit.STUECK
        tmp_Artikel.Hersteller = "LANNELIA"
        tmp_Artikel.IstEigenerArtikel = False
        tmp_Artikel.Verpackungseinheit = 1
        tmp_Artikel.UpdateDatum = Now
        tmp_Artikel.Schraubentyp = Artikel.Schraube.enumSchraubenTyp.Zylinderkopfschraube
        _return.Add(tmp_Artikel)

#End Region

        ' The last three entries lie outside the typed regions and use enumSchraubenTyp.Unbekannt,
        ' so a filter on one specific screw kind will not return them.
        tmp_Artikel = New Artikel.Schraube
        tmp_Artikel.Artikelnummer = "401642"
        tmp_Artikel.ArtikelIstVerfuegbar = True
        tmp_Artikel.Beschreibung1 = New ArtikelText("HV Schraube M10 x 55 S 235 JR DIN 933 8.8-A2K verzinkt-beschichtet", "", "", "", "", "")
        tmp_Artikel.Beschreibung2 = New ArtikelText("", "", "", "", "", "")
        tmp_Artikel.BestellNummer = tmp_Artikel.Artikelnummer
        tmp_Artikel.Einheit = Galnelio.Typ.Unit.STUECK
        tmp_Artikel.Hersteller = "LANNELIA"
        tmp_Artikel.IstEigenerArtikel = False
        tmp_Artikel.Verpackungseinheit = 1
        tmp_Artikel.UpdateDatum = Now
        tmp_Artikel.Schraubentyp = Artikel.Schraube.enumSchraubenTyp.Unbekannt
        _return.Add(tmp_Artikel)

        tmp_Artikel = New Artikel.Schraube
        tmp_Artikel.Artikelnummer = "400132"
        tmp_Artikel.ArtikelIstVerfuegbar = True
        tmp_Artikel.Beschreibung1 = New ArtikelText("Linsenkopfschraube M5 x 25 A2", "", "", "", "", "")
        tmp_Artikel.Beschreibung2 = New ArtikelText("", "", "", "", "", "")
        tmp_Artikel.BestellNummer = tmp_Artikel.Artikelnummer
        tmp_Artikel.Einheit = Galnelio.Typ.Unit.STUECK
        tmp_Artikel.Hersteller = "LANNELIA"
        tmp_Artikel.IstEigenerArtikel = False
        tmp_Artikel.Verpackungseinheit = 1
        tmp_Artikel.UpdateDatum = Now
        tmp_Artikel.Schraubentyp = Artikel.Schraube.enumSchraubenTyp.Unbekannt
        _return.Add(tmp_Artikel)

        ' Article number 402532 also appears in erzeugeSchienen and erzeugeBefestigungsmittel.
        ' Each lookup scans only its own list, so the shared number cannot return an entry from
        ' another catalog.
        tmp_Artikel = New Artikel.Schraube
        tmp_Artikel.Artikelnummer = "402532"
        tmp_Artikel.ArtikelIstVerfuegbar = True
        tmp_Artikel.Beschreibung1 = New ArtikelText("Schnorr.Cobra 2 M6/15", "", "", "", "", "")
        tmp_Artikel.Beschreibung2 = New ArtikelText("", "", "", "", "", "")
        tmp_Artikel.BestellNummer = tmp_Artikel.Artikelnummer
        tmp_Artikel.Einheit = Galnelio.Typ.Unit.STUECK
        tmp_Artikel.Hersteller = "LANNELIA"
        tmp_Artikel.IstEigenerArtikel = False
        tmp_Artikel.Verpackungseinheit = 1
        tmp_Artikel.UpdateDatum = Now
        tmp_Artikel.Schraubentyp = Artikel.Schraube.enumSchraubenTyp.Unbekannt
        _return.Add(tmp_Artikel)

        ' The caller gets a new list with no link to the cache; adding or removing entries in it
        ' changes nothing elsewhere.
        Return _return
    End Function

    ''' <summary>
    ''' Liefert die Datenbank an Schrauben, welche für die Interaktive Montageplanung verwendet wird
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function getDatabaseSchraubenLANNELIA() As List(Of Artikel.Schraube)
        ' Loads only when the cache is Nothing or empty; otherwise the same list instance is
        ' returned each time. Changes a caller makes to this list or its items are therefore seen
        ' by every later caller and by the lookup overload below.
        If Database_LANNELIASchrauben Is Nothing OrElse Database_LANNELIASchrauben.Count = 0 Then
            ' A fresh empty list is assigned first so the helper gets a non-Nothing list for the
            ' field, and the field is not Nothing when the function returns.
            Database_LANNELIASchrauben = New List(Of Artikel.Schraube)
            ' Reads the stored screw list in binary form from the path given by
            ' getPfadDatabaseInklDirectorySeparatorChar. No result is checked here; if the read
            ' leaves the list empty, Count stays 0 and the next call tries to load again.
            Galnelio.Helper.XML.Serialisation(Of List(Of Artikel.Schraube)).startDeSerialize(getPfadDatabaseInklDirectorySeparatorChar, Database_LANNELIASchrauben, Galnelio.Helper.XML.enumSerialisationType.Binär, True)

            ' Availability is set before prices, and both steps run only when
            ' PreiseUndVerfügbarkeitAktiv returns True; with it off, the entries keep the values
            ' read from the file.
            If PreiseUndVerfügbarkeitAktiv() Then
                'Die Artikelverfügbarkeit setzen
                ModPVscout.SetzteVerfuegbarkeit(Of Artikel.Schraube)(Database_LANNELIASchrauben, True)
                ModPVscout.SetNeuePreiseAusDb(Of Artikel.Schraube)(Database_LANNELIASchrauben, True) 'True, weil es sich immer um einen Vertriebler handelt
            End If

            ' Runs whether or not prices are active, so every freshly loaded screw list gets the
            ' live manufacturer ID before it is returned.
            ModPVscout.SetzeLive_HerstellerID(Of Artikel.Schraube)(Database_LANNELIASchrauben)
        End If

        Return Database_LANNELIASchrauben
    End Function

    ''' <summary>
    ''' Liefert eine Schraube aus der Datenbank nach der Artikelnummer 
    ''' </summary>
    ''' <param name="p_ArtNum"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function getDatabaseSchraubenLANNELIA(p_ArtNum) As Artikel.Schraube
        ' Overload that takes an untyped argument. It scans the cached list in order; the first
        ' entry whose Artikelnummer equals the argument wins, and later entries with the same
        ' number are never returned.
        Dim _return As Artikel.Schraube = Nothing 'Das sicher mal Nothing

        For Each item In getDatabaseSchraubenLANNELIA()
            ' DirectCast to String throws InvalidCastException when p_ArtNum holds a non-String
            ' value such as an Integer, so the number must be passed as text, for example "400140"
            ' and not 400140. String.Equals here compares ordinally and case-sensitively.
            If item.Artikelnummer.Equals(DirectCast(p_ArtNum, String)) Then
                _return = item

                ' Exit For stops at the first hit, so the cost is proportional to the position of
                ' the match, or to the whole list when none matches.
                Exit For
            End If
        Next

        ' Stays Nothing when no entry matched; callers must check for Nothing before using the
        ' result.
        Return _return
    End Function
#End Region

#Region " Schienen"
    ''' <summary>
    ''' Main-Funtion zum Erstellen der Schienen
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function erzeugeSchienen() As List(Of Artikel.Schiene)
        ' Builds three rail bars on each call, all with IstStange True and lengths of 6100 mm or
        ' 3000 mm. Schienentyp is left Nothing on every entry, so no rail here links back to a
        ' Schienentyp object; ber matches rails to a type by article number instead.
        Dim _return As New List(Of Artikel.Schiene)
        Dim tmp_Artikel As Artikel.Schiene

        'Schienen
#Region " Basisprofile DCH 40 Q6 F"
        tmp_Artikel = New Artikel.Schiene
        tmp_Artikel.Artikelnummer = "400341"
        tmp_Artikel.ArtikelIstVerfuegbar = True
        tmp_Artikel.Beschreibung1 = New ArtikelText("Basisprofil DCH 40 / Q6 F", "", "", "", "", "")
        tmp_Artikel.Beschreibung2 = New ArtikelText("", "", "", "", "", "")
        tmp_Artikel.BestellNummer = tmp_Artikel.Artikelnummer
        tmp_Artikel.Einheit = Galnelio.Typ.Unit.STUECK
        tmp_Artikel.Hersteller = "LANNELIA"
        tmp_Artikel.IstEigenerArtikel = False
        tmp_Artikel.Verpackungseinheit = 1
        tmp_Artikel.UpdateDatum = Now
        tmp_Artikel.Schienentyp = Nothing
        ' SchienenLaenge_mm is in millimetres, so 6100 is the 6.1 m bar also named in the
        ' description of 402532 below.
        tmp_Artikel.SchienenLaenge_mm = 6100
        tmp_Artikel.IstStange = True
        _return.Add(tmp_Artikel)

        tmp_Artikel = New Artikel.Schiene
        tmp_Artikel.Artikelnummer = "400475"
        tmp_Artikel.ArtikelIstVerfuegbar = True
        tmp_Artikel.Beschreibung1 = New ArtikelText("Basisprofil DCH 40 / Q6 F", "", "", "", "", "")
        tmp_Artikel.Beschreibung2 = New ArtikelText("", "", "", "", "", "")
        tmp_Artikel.BestellNummer = tmp_Artikel.Artikelnummer
        tmp_Artikel.Einheit = Galnelio.Typ.Unit.STUECK
        tmp_Artikel.Hersteller = "LANNELIA"
        tmp_Artikel.IstEigenerArtikel = False
        tmp_Artikel.Verpackungseinheit = 1
        tmp_Artikel.UpdateDatum = Now
        tmp_Artikel.Schienentyp = Nothing
        ' 400475 has the same description as 400341 but is 3000 mm long; two bar lengths of one
        ' profile differ only in number and length.
        tmp_Artikel.SchienenLaenge_mm = 3000
        tmp_Artikel.IstStange = True
        _return.Add(tmp_Artikel)

        ' 402532 repeats the 6100 mm length of 400341 under its own article number and a shorter
        ' description.
        tmp_Artikel = New Artikel.Schiene
        tmp_Artikel.Artikelnummer = "402532"
        tmp_Artikel.ArtikelIstVerfuegbar = True
        tmp_Artikel.Beschreibung1 = New ArtikelText("DCH 40 Q6 F 6,1m", "", "", "", "", "")
        tmp_Artikel.Beschreibung2 = New ArtikelText("", "", "", "", "", "")
        tmp_Artikel.BestellNummer = tmp_Artikel.Artikelnummer
        tmp_Artikel.Einheit = Galnelio.Typ.Unit.STUECK
        tmp_Artikel.Hersteller = "LANNELIA"
        tmp_Artikel.IstEigenerArtikel = False
        tmp_Artikel.Verpackungseinheit = 1
        tmp_Artikel.UpdateDatum = Now
        tmp_Artikel.Schienentyp = Nothing
        tmp_Artikel.SchienenLaenge_mm = 6100
        tmp_Artikel.IstStange = True
        _return.Add(tmp_Artikel)
#End Region

        Return _return
    End Function

    ''' <summary>
    ''' Applikationsweites Datenblatt für Schienen einschließt Laufzeitoptimierung für die Anwendung
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function getDatabaseSchieneLANNELIA() As List(Of Artikel.Schiene)
        ' Same load-once pattern as the screw cache: load only when Nothing or empty, a fresh list
        ' before deserializing, then availability and prices when active, and always the
        ' manufacturer ID.
        If Database_LANNELIASchienen Is Nothing OrElse Database_LANNELIASchienen.Count = 0 Then
            Database_LANNELIASchienen = New List(Of Artikel.Schiene)
            Galnelio.Helper.XML.Serialisation(Of List(Of Artikel.Schiene)).startDeSerialize(getPfadDatabaseInklDirectorySeparatorChar, Database_LANNELIASchienen, Galnelio.Helper.XML.enumSerialisationType.Binär, True)

            If PreiseUndVerfügbarkeitAktiv() Then
                'Die Artikelverfügbarkeit setzen
                ModPVscout.SetzteVerfuegbarkeit(Of Artikel.Schiene)(Database_LANNELIASchienen, True)
                ModPVscout.SetNeuePreiseAusDb(Of Artikel.Schiene)(Database_LANNELIASchienen, True) 'True, weil es sich immer um einen Vertriebler handelt
            End If

            ' Runs even when prices are off, so rails from the cache always carry the live
            ' manufacturer ID.
            ModPVscout.SetzeLive_HerstellerID(Of Artikel.Schiene)(Database_LANNELIASchienen)
        End If

        Return Database_LANNELIASchienen
    End Function

    ''' <summary>
    ''' Liefert anhand der Artikelnummer die Schiene, falls nicht vorhanden, wird ein Nothing zurückgegeben
    ''' </summary>
    ''' <param name="p_artNum">Artikelnummer an welcher gesucht werden soll gesucht werden soll</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function getDatabaseSchieneLANNELIA(p_artNum) As Artikel.Schiene
        ' First rail in cache order with an equal article number wins; Nothing is returned when no
        ' rail matches.
        Dim _return As Artikel.Schiene = Nothing

        For Each item In getDatabaseSchieneLANNELIA()
            ' Shared String.Equals accepts Nothing on either side, so a rail without an
            ' Artikelnummer just fails to match. DirectCast still throws for a non-String
            ' argument.
            If String.Equals(item.Artikelnummer, DirectCast(p_artNum, String)) Then
                _return = item

                Exit For
            End If
        Next

        Return _return
    End Function

    ''' <summary>
    ''' Funktion liefert die passende Schiene zur Artikelnummer zurück.
    ''' </summary>
    ''' <param name="p_Artikelnummer">Artikelnummer, für welche die passende Schiene gesucht wird</param>
    ''' <returns></returns>
    ''' <remarks>Soll es in Zukunft aus einem DAU-Sympathiegründen notwendig sein, dass die Schiene nachträglich konfiguriert werden kann, dann ist die Funktion auch nicht mehr statisch. (Bsp. irgendein neider sagt, dass die Schiene ja schon so alt ist.)</remarks>
    Public Function getSchieneLANNELIAAusDB(p_Artikelnummer) As PVscout.Interfaces.ITraegerprofil
        ' Hands the rail found by article number back typed as ITraegerprofil; when no rail
        ' matches, Nothing passes through unchanged.
        Return getDatabaseSchieneLANNELIA(p_Artikelnummer)
    End Function

    ''' <summary>
    ''' Loging, ob zu dem Schienentyp ein Artikel in der Artikeldatenbank verfügbar ist
    ''' </summary>
    ''' <param name="p_Schienentyp"></param>
    ''' <returns>Rückgabe sind die gefundenen Artikel, die Rückgabe enthält im Regelfall einen Eintrag, dann kann das Artikelset verändert werden, wird der Rückgabeparamter keine Artikel enthalten, dann kann ein Artikel hinzugefügt werden und selbst ein neues Artikelset daraus gebildet werden ortsberiet ersetzt, durch eine Artikelnummer, da jetzt andere Faktoren Beteiligt sind!</returns>
    ''' <remarks>Es gibt die folgenden Möglichkeiten: Schiene = Artikel, es gibt mehr als ein Artikel zur Schiene, gar keine Artikel zur Schiene</remarks>
    Public Function ber(ByVal p_Schienentyp As Object) As List(Of Artikel.Schiene)
        ' Collects every cached rail whose Artikelnummer equals the number the given rail type
        ' reports, so several lengths of one profile can come back together. The returns note
        ' lists three cases: none, one or more than one match.
        Dim _return As New List(Of Artikel.Schiene)
        ' p_Schienentyp must be a Typ.Schienentyp; CType throws InvalidCastException for any other
        ' type. The wanted article number comes from that type's getArtNrPassendeSchiene.
        Dim tmp_artNum As String = CType(p_Schienentyp, Typ.Schienentyp).getArtNrPassendeSchiene

        For Each itm As Artikel.Schiene In getDatabaseSchieneLANNELIA()
            ' Every match is kept, with no Exit For, unlike the single-result lookups; when
            ' nothing matches, the empty list is returned as is.
            If itm.Artikelnummer = tmp_artNum Then
                _return.Add(itm) 'Schiene gefunden

            End If
        Next

        'Falls mehr als eine Schiene zurückgegeben wird, dann dann sortieren
        If _return.Count > 1 Then
            'Sortierung ist notwendig, da, die längste Schienenlänge oben stehen soll.
            Dim tmp_curList As New List(Of Artikel.Schiene)
            ' The sort runs on a copy, and _return is replaced by that copy afterwards; the rails
            ' themselves are the cached instances in both lists.
            tmp_curList.AddRange(_return)

            ' Pairwise exchange sort: for each position i it swaps in any later rail that is
            ' longer, so position i ends up with the longest remaining rail. Example with lengths
            ' 3000, 6100, 3000: i=0,k=1 swaps to 6100, 3000, 3000; no further swap happens because
            ' 3000 < 3000 is False.
            For i = 0 To tmp_curList.Count - 2
                For k = i + 1 To tmp_curList.Count - 1
                    ' The strict less-than gives descending order and never swaps equal lengths
                    ' directly, but rails of equal length can still change their relative order
                    ' through other swaps.
                    If tmp_curList(i).SchienenLaenge_mm < tmp_curList(k).SchienenLaenge_mm Then
                        'Zu sortieren
                        Dim tmp_Swap As Artikel.Schiene = tmp_curList(i)
                        tmp_curList(i) = tmp_curList(k)
                        tmp_curList(k) = tmp_Swap
                    End If
                Next
            Next

            ' After this line _return holds the same rails as before, with the longest first.
            _return = tmp_curList
        End If

        Return _return
    End Function

#End Region

#Region "Schienentyp"
    ''' <summary>
    ''' Liefert die Datenbank mit allen verfügbaren Schienentypen
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function getDatabase_LANNELIASchienentyp() As List(Of Typ.Schienentyp)
        ' Unlike the article caches, rail types are only deserialized; no availability, price or
        ' manufacturer-ID step runs on them, here or in reloadLANNELIADatenbanken.
        If Database_LANNELIASchienentyp Is Nothing OrElse Database_LANNELIASchienentyp.Count = 0 Then
            Database_LANNELIASchienentyp = New List(Of Typ.Schienentyp)
            ' Uses the same path argument and binary mode as the article lists, with the list type
            ' as the generic parameter.
            Galnelio.Helper.XML.Serialisation(Of List(Of Typ.Schienentyp)).startDeSerialize(getPfadDatabaseInklDirectorySeparatorChar, Database_LANNELIASchienentyp, Galnelio.Helper.XML.enumSerialisationType.Binär, True)
        End If

        Return Database_LANNELIASchienentyp
    End Function

    ''' <summary>
    ''' Gibt einen passenden Schienentyp anhand der Bezeichnung zurück, nicht vorhanden = Nothing 
    ''' </summary>
    ''' <param name="p_Bezeichnung">Bezeichnung des Schienentyp, welcher zurückgegeben werden soll</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function getDatabase_LANNELIASchienentyp(p_Bezeichnung) As Typ.Schienentyp
        ' Overload by designation. It returns the first rail type in cache order whose Bezeichnung
        ' equals the argument, or Nothing when none does.
        Dim _return As Typ.Schienentyp = Nothing

        For Each item In getDatabase_LANNELIASchienentyp()
            ' p_Bezeichnung must hold a String, or DirectCast throws. The VB = operator is used
            ' here, unlike the Equals calls in the article lookups.
            If item.Bezeichnung = DirectCast(p_Bezeichnung, String) Then
                _return = item

                Exit For
            End If
        Next

        Return _return
    End Function

    ''' <summary>
    ''' Liefert die mögichen Schienentypen die Hersteller ein Anbieter hat 
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function erzeugeSchienenTypen() As List(Of Typ.Schienentyp)
        ' Builds three rail types on each call, all with the text DCH 40. Each one passes its own
        ' article number twice as the last two constructor arguments: 400341, 400342 and 400343.
        ' The list is not stored in Database_LANNELIASchienentyp.
        Dim _return As New List(Of Typ.Schienentyp)
        Dim tmp_SchienenTyp As Typ.Schienentyp

        'Automatisch generierter Typ 1x
        tmp_SchienenTyp = New Typ.Schienentyp(Nothing, New List(Of Galnelio.Typ.Profilart)(New Galnelio.Typ.Profilart() {Galnelio.Typ.Profilart.Basisprofil, Galnelio.Typ.Profilart.Modultraegerprofil}), New ArtikelText("DCH 40", "", "", "", "", ""), False, "400341", "400341") 'Basisprofil 40
        _return.Add(tmp_SchienenTyp)

        'Automatisch generierter Typ 1x
        tmp_SchienenTyp = New Typ.Schienentyp(Nothing, New List(Of Galnelio.Typ.Profilart)(New Galnelio.Typ.Profilart() {Galnelio.Typ.Profilart.Basisprofil, Galnelio.Typ.Profilart.Modultraegerprofil}), New ArtikelText("DCH 40", "", "", "", "", ""), False, "400342", "400342") 'Modulträgerprofil 40
        _return.Add(tmp_SchienenTyp)

        'Automatisch generierter Typ 1x
        tmp_SchienenTyp = New Typ.Schienentyp(Nothing, New List(Of Galnelio.Typ.Profilart)(New Galnelio.Typ.Profilart() {Galnelio.Typ.Profilart.Basisprofil, Galnelio.Typ.Profilart.Basisprofil}), New ArtikelText("DCH 40", "", "", "", "", ""), False, "400343", "400343") 'Basisprofil 40
        ' This third type lists Basisprofil twice in its Profilart array.
        _return.Add(tmp_SchienenTyp)

        Return _return
    End Function
#End Region

#Region " Befestigungsmittel"



    ''' <summary>
    ''' Liefert eine Datenbank mit allen Hakenartikel zurück
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function erzeugeBefestigungsmittel() As List(Of Artikel.Haken)
        ' Builds the hook catalog on each call. Each hook lists the roof coverings it suits;
        ' weight is 0, not computed dynamically, and no hook is a set. The result is independent
        ' of Database_LANNELIAHaken.
        Dim _return As New List(Of Artikel.Haken)
        Dim tmp_Artikel As Artikel.Haken

#Region " Hakenartikel"
        'Die Artikel sind noch unbekant

        tmp_Artikel = New Artikel.Haken
        ' 400143 is also a screw number in erzeugeSchraube; the two catalogs are separate lists,
        ' so the hook lookup only ever returns this hook for it.
        tmp_Artikel.Artikelnummer = "400143"
        tmp_Artikel.ArtikelIstVerfuegbar = True
        tmp_Artikel.Beschreibung1 = New ArtikelText("Universal-Dachhaken 468", "", "", "", "", "")
        tmp_Artikel.Beschreibung2 = New ArtikelText("", "", "", "", "", "")
        tmp_Artikel.BestellNummer = tmp_Artikel.Artikelnummer
        tmp_Artikel.Einheit = Galnelio.Typ.Unit.STUECK
        ' GeeigneteDacheindeckungstypen is a list, so one hook can suit several coverings. Among
        ' these entries, a selection by BIBERSCHWANZ would match only 402532, and one by
        ' ZIEGEL_DACHPFANNE the first three hooks.
        tmp_Artikel.GeeigneteDacheindeckungstypen = New List(Of Galnelio.Typ.Dacheindeckung)(New Galnelio.Typ.Dacheindeckung() {Galnelio.Typ.Dacheindeckung.ZIEGEL_DACHPFANNE})
        ' Gewicht_kg 0 together with istGewichtDynamischBerechnet False means these entries carry
        ' a fixed weight of zero kilograms.
        tmp_Artikel.Gewicht_kg = 0
        tmp_Artikel.Hersteller = "LANNELIA"
        tmp_Artikel.IstEigenerArtikel = False
        tmp_Artikel.istGewichtDynamischBerechnet = False
        tmp_Artikel.istEinSet = False
        tmp_Artikel.Verpackungseinheit = 1
        tmp_Artikel.UpdateDatum = Now
        _return.Add(tmp_Artikel)

        tmp_Artikel = New Artikel.Haken
        tmp_Artikel.Artikelnummer = "400150"
        tmp_Artikel.ArtikelIstVerfuegbar = True
        tmp_Artikel.Beschreibung1 = New ArtikelText("Universal-Dachhaken 468 vz", "", "", "", "", "")
        tmp_Artikel.Beschreibung2 = New ArtikelText("", "", "", "", "", "")
        tmp_Artikel.BestellNummer = tmp_Artikel.Artikelnummer
        tmp_Artikel.Einheit = Galnelio.Typ.Unit.STUECK
        tmp_Artikel.GeeigneteDacheindeckungstypen = New List(Of Galnelio.Typ.Dacheindeckung)(New Galnelio.Typ.Dacheindeckung() {Galnelio.Typ.Dacheindeckung.ZIEGEL_DACHPFANNE})
        tmp_Artikel.Gewicht_kg = 0
        tmp_Artikel.Hersteller = "LANNELIA"
        tmp_Artikel.IstEigenerArtikel = False
        tmp_Artikel.istGewichtDynamischBerechnet = False
        tmp_Artikel.istEinSet = False
        tmp_Artikel.Verpackungseinheit = 1
        tmp_Artikel.UpdateDatum = Now
        _return.Add(tmp_Artikel)

        tmp_Artikel = New Artikel.Haken
        tmp_Artikel.Artikelnummer = "400932"
        tmp_Artikel.ArtikelIstVerfuegbar = True
        tmp_Artikel.Beschreibung1 = New ArtikelText("Dachhaken", "", "", "", "", "")
        tmp_Artikel.Beschreibung2 = New ArtikelText("", "", "", "", "", "")
        tmp_Artikel.BestellNummer = tmp_Artikel.Artikelnummer
        tmp_Artikel.Einheit = Galnelio.Typ.Unit.STUECK
        tmp_Artikel.GeeigneteDacheindeckungstypen = New List(Of Galnelio.Typ.Dacheindeckung)(New Galnelio.Typ.Dacheindeckung() {Galnelio.Typ.Dacheindeckung.ZIEGEL_DACHPFANNE})
        tmp_Artikel.Gewicht_kg = 0
        tmp_Artikel.Hersteller = "LANNELIA"
        tmp_Artikel.IstEigenerArtikel = False
        tmp_Artikel.istGewichtDynamischBerechnet = False
        tmp_Artikel.istEinSet = False
        tmp_Artikel.Verpackungseinheit = 1
        tmp_Artikel.UpdateDatum = Now
        _return.Add(tmp_Artikel)

        tmp_Artikel = New Artikel.Haken
        tmp_Artikel.Artikelnummer = "402532"
        tmp_Artikel.ArtikelIstVerfuegbar = True
        tmp_Artikel.Beschreibung1 = New ArtikelText("Dachhaken", "", "", "", "", "")
        tmp_Artikel.Beschreibung2 = New ArtikelText("", "", "", "", "", "")
        tmp_Artikel.BestellNummer = tmp_Artikel.Artikelnummer
        tmp_Artikel.Einheit = Galnelio.Typ.Unit.STUECK
        tmp_Artikel.GeeigneteDacheindeckungstypen = New List(Of Galnelio.Typ.Dacheindeckung)(New Galnelio.Typ.Dacheindeckung() {Galnelio.Typ.Dacheindeckung.BIBERSCHWANZ})
        tmp_Artikel.Gewicht_kg = 0
        tmp_Artikel.Hersteller = "LANNELIA"
        tmp_Artikel.IstEigenerArtikel = False
        tmp_Artikel.istGewichtDynamischBerechnet = False
        tmp_Artikel.istEinSet = False
        tmp_Artikel.Verpackungseinheit = 1
        tmp_Artikel.UpdateDatum = Now
        _return.Add(tmp_Artikel)

        tmp_Artikel = New Artikel.Haken
        tmp_Artikel.Artikelnummer = "400140"
        tmp_Artikel.ArtikelIstVerfuegbar = True
        tmp_Artikel.Beschreibung1 = New ArtikelText("Kniehebelhaken, M8 x 50", "", "", "", "", "")
        tmp_Artikel.Beschreibung2 = New ArtikelText("", "", "", "", "", "")
        tmp_Artikel.BestellNummer = tmp_Artikel.Artikelnummer
        tmp_Artikel.Einheit = Galnelio.Typ.Unit.STUECK
        ' The knee-lever hook is listed for WELLETERNIT and TRAPEZBLECH, not for tile roofs.
        tmp_Artikel.GeeigneteDacheindeckungstypen = New List(Of Galnelio.Typ.Dacheindeckung)(New Galnelio.Typ.Dacheindeckung() {Galnelio.Typ.Dacheindeckung.WELLETERNIT, Galnelio.Typ.Dacheindeckung.TRAPEZBLECH})
        tmp_Artikel.Gewicht_kg = 0
        tmp_Artikel.Hersteller = "LANNELIA"
        tmp_Artikel.IstEigenerArtikel = False
        tmp_Artikel.istGewichtDynamischBerechnet = False
        tmp_Artikel.istEinSet = False
        tmp_Artikel.Verpackungseinheit = 1
        tmp_Artikel.UpdateDatum = Now
        _return.Add(tmp_Artikel)

        tmp_Artikel = New Artikel.Haken
        tmp_Artikel.Artikelnummer = "400153"
        tmp_Artikel.ArtikelIstVerfuegbar = True
        tmp_Artikel.Beschreibung1 = New ArtikelText("Kniehebelhaken, M8 x 60, BiPV/ Bitumenbahn", "", "", "", "", "")
        tmp_Artikel.Beschreibung2 = New ArtikelText("", "", "", "", "", "")
        tmp_Artikel.BestellNummer = tmp_Artikel.Artikelnummer
        tmp_Artikel.Einheit = Galnelio.Typ.Unit.STUECK
        ' 400153 is the only hook here that lists BITUMENBAHN, next to the same two coverings as
        ' 400140.
        tmp_Artikel.GeeigneteDacheindeckungstypen = New List(Of Galnelio.Typ.Dacheindeckung)(New Galnelio.Typ.Dacheindeckung() {Galnelio.Typ.Dacheindeckung.BITUMENBAHN, Galnelio.Typ.Dacheindeckung.WELLETERNIT, Galnelio.Typ.Dacheindeckung.TRAPEZBLECH})
        tmp_Artikel.Gewicht_kg = 0
        tmp_Artikel.Hersteller = "LANNELIA"
        tmp_Artikel.IstEigenerArtikel = False
        tmp_Artikel.istGewichtDynamischBerechnet = False
        tmp_Artikel.istEinSet = False
        tmp_Artikel.Verpackungseinheit = 1
        tmp_Artikel.UpdateDatum = Now
        _return.Add(tmp_Artikel)

#End Region

        Return _return
    End Function


    ''' <summary>
    ''' Liefert eine Datenbank mit allen Hakenartikel zurück
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function getDatabaseHakenLANNELIA() As List(Of Artikel.Haken)
        ' Same load-once pattern as the other article caches, applied to hooks.
        If Database_LANNELIAHaken Is Nothing OrElse Database_LANNELIAHaken.Count = 0 Then
            Database_LANNELIAHaken = New List(Of Artikel.Haken)
            Galnelio.Helper.XML.Serialisation(Of List(Of Artikel.Haken)).startDeSerialize(getPfadDatabaseInklDirectorySeparatorChar, Database_LANNELIAHaken, Galnelio.Helper.XML.enumSerialisationType.Binär, True)

            If PreiseUndVerfügbarkeitAktiv() Then
                'Die Artikelverfügbarkeit setzen
                ModPVscout.SetzteVerfuegbarkeit(Of Artikel.Haken)(Database_LANNELIAHaken, True)
                ModPVscout.SetNeuePreiseAusDb(Of Artikel.Haken)(Database_LANNELIAHaken, True) 'True, weil es sich immer um einen Vertriebler handelt
            End If

            ' Runs regardless of the price setting, so freshly loaded hooks always get the live
            ' manufacturer ID.
            ModPVscout.SetzeLive_HerstellerID(Of Artikel.Haken)(Database_LANNELIAHaken)
        End If

        Return Database_LANNELIAHaken
    End Function

    ''' <summary>
    ''' Liefert den gefundenen Hakenartikel, falls nicht vorhanden, wird Nothing zurückgegeben
    ''' </summary>
    ''' <param name="p_Artikelnummer"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function getDatabaseHakenLANNELIA(p_Artikelnummer) As Artikel.Haken
        ' First hook in cache order with an equal article number wins; Nothing is returned when
        ' none matches.
        Dim _return As Artikel.Haken = Nothing

        For Each itm As Artikel.Haken In getDatabaseHakenLANNELIA()
            ' The instance Equals compares ordinally; the argument must be a String or DirectCast
            ' throws InvalidCastException.
            If itm.Artikelnummer.Equals(DirectCast(p_Artikelnummer, String)) Then
                _return = itm

                Exit For
            End If
        Next

        Return _return
    End Function

#End Region

#Region " Unterkonstruktion"


    ''' <summary>
    ''' Befüllt die Datenbank mit den existierenden Unterkonstruktionsartikeln
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function erzeugeUkArtikel() As List(Of Artikel.Unterkonstruktion)
        ' Builds the substructure catalog on each call, using only the common article fields with
        ' no type-specific settings. The last entry has an empty Artikelnummer and empty texts, so
        ' its BestellNummer is empty as well.
        Dim _return As New List(Of Artikel.Unterkonstruktion)
        Dim tmp_Artikel As Artikel.Unterkonstruktion

        tmp_Artikel = New Artikel.Unterkonstruktion
        tmp_Artikel.Artikelnummer = "400420"
        tmp_Artikel.ArtikelIstVerfuegbar = True
        tmp_Artikel.Beschreibung1 = New ArtikelText("Expresshalterung K 4 - 35 / M6", "", "", "", "", "")
        tmp_Artikel.Beschreibung2 = New ArtikelText("", "", "", "", "", "")
        tmp_Artikel.BestellNummer = tmp_Artikel.Artikelnummer
        tmp_Artikel.Einheit = Galnelio.Typ.Unit.STUECK
        tmp_Artikel.Hersteller = "LANNELIA"
        tmp_Artikel.IstEigenerArtikel = False
        tmp_Artikel.Verpackungseinheit = 1
        tmp_Artikel.UpdateDatum = Now
        _return.Add(tmp_Artikel)

        tmp_Artikel = New Artikel.Unterkonstruktion
        tmp_Artikel.Artikelnummer = "400480"
        tmp_Artikel.ArtikelIstVerfuegbar = True
        tmp_Artikel.Beschreibung1 = New ArtikelText("Expresshalterung K 4 - 35", "", "", "", "", "")
        tmp_Artikel.Beschreibung2 = New ArtikelText("", "", "", "", "", "")
        tmp_Artikel.BestellNummer = tmp_Artikel.Artikelnummer
        tmp_Artikel.Einheit = Galnelio.Typ.Unit.STUECK
        tmp_Artikel.Hersteller = "LANNELIA"
        tmp_Artikel.IstEigenerArtikel = False
        tmp_Artikel.Verpackungseinheit = 1
        tmp_Artikel.UpdateDatum = Now
        _return.Add(tmp_Artikel)

        tmp_Artikel = New Artikel.Unterkonstruktion
        tmp_Artikel.Artikelnummer = "401244"
        tmp_Artikel.ArtikelIstVerfuegbar = True
        tmp_Artikel.Beschreibung1 = New ArtikelText("ES-Halterung Nr.6676, M6x12", "", "", "", "", "")
        tmp_Artikel.Beschreibung2 = New ArtikelText("", "", "", "", "", "")
        tmp_Artikel.BestellNummer = tmp_Artikel.Artikelnummer
        tmp_Artikel.Einheit = Galnelio.Typ.Unit.STUECK
        tmp_Artikel.Hersteller = "LANNELIA"
        tmp_Artikel.IstEigenerArtikel = False
        tmp_Artikel.Verpackungseinheit = 1
        tmp_Artikel.UpdateDatum = Now
        _return.Add(tmp_Artikel)

        tmp_Artikel = New Artikel.Unterkonstruktion
        tmp_Artikel.Artikelnummer = "400460"
        tmp_Artikel.ArtikelIstVerfuegbar = True
        tmp_Artikel.Beschreibung1 = New ArtikelText("Mini-Klemmschuh für Schienen Vollkunststoff Nr: 6915", "", "", "", "", "")
        tmp_Artikel.Beschreibung2 = New ArtikelText("", "", "", "", "", "")
        tmp_Artikel.BestellNummer = tmp_Artikel.Artikelnummer
        tmp_Artikel.Einheit = Galnelio.Typ.Unit.STUECK
        tmp_Artikel.Hersteller = "LANNELIA"
        tmp_Artikel.IstEigenerArtikel = False
        tmp_Artikel.Verpackungseinheit = 1
        tmp_Artikel.UpdateDatum = Now
        _return.Add(tmp_Artikel)

        tmp_Artikel = New Artikel.Unterkonstruktion
        tmp_Artikel.Artikelnummer = "401248"
        tmp_Artikel.ArtikelIstVerfuegbar = True
        tmp_Artikel.Beschreibung1 = New ArtikelText("ES-Halterung Nr.6672 für VAS VL 35/ 40", "", "", "", "", "")
        tmp_Artikel.Beschreibung2 = New ArtikelText("", "", "", "", "", "")
        tmp_Artikel.BestellNummer = tmp_Artikel.Artikelnummer
        tmp_Artikel.Einheit = Galnelio.Typ.Unit.STUECK
        tmp_Artikel.Hersteller = "LANNELIA"
        tmp_Artikel.IstEigenerArtikel = False
        tmp_Artikel.Verpackungseinheit = 1
        tmp_Artikel.UpdateDatum = Now
        _return.Add(tmp_Artikel)

        tmp_Artikel = New Artikel.Unterkonstruktion
        tmp_Artikel.Artikelnummer = "401252"
        tmp_Artikel.ArtikelIstVerfuegbar = True
        tmp_Artikel.Beschreibung1 = New ArtikelText("ES-Halterung Nr.6673 für VAS VL 35/ 40", "", "", "", "", "")
        tmp_Artikel.Beschreibung2 = New ArtikelText("", "", "", "", "", "")
        tmp_Artikel.BestellNummer = tmp_Artikel.Artikelnummer
        tmp_Artikel.Einheit = Galnelio.Typ.Unit.STUECK
        tmp_Artikel.Hersteller = "LANNELIA"
        tmp_Artikel.IstEigenerArtikel = False
        tmp_Artikel.Verpackungseinheit = 1
        tmp_Artikel.UpdateDatum = Now
        _return.Add(tmp_Artikel)
        ' This block follows the previous one without a blank line but is a separate entry created
        ' by its own New.
        tmp_Artikel = New Artikel.Unterkonstruktion
        tmp_Artikel.Artikelnummer = "401256"
        tmp_Artikel.ArtikelIstVerfuegbar = True
        tmp_Artikel.Beschreibung1 = New ArtikelText("ES schmaler Montageschuh Nr. 6833200", "", "", "", "", "")
        tmp_Artikel.Beschreibung2 = New ArtikelText("", "", "", "", "", "")
        tmp_Artikel.BestellNummer = tmp_Artikel.Artikelnummer
        tmp_Artikel.Einheit = Galnelio.Typ.Unit.STUECK
        tmp_Artikel.Hersteller = "LANNELIA"
        tmp_Artikel.IstEigenerArtikel = False
        tmp_Artikel.Verpackungseinheit = 1
        tmp_Artikel.UpdateDatum = Now
        _return.Add(tmp_Artikel)

        tmp_Artikel = New Artikel.Unterkonstruktion
        ' Artikelnummer is the empty string here, and BestellNummer copies it below.
        tmp_Artikel.Artikelnummer = ""
        tmp_Artikel.ArtikelIstVerfuegbar = True
        tmp_Artikel.Beschreibung1 = New ArtikelText("", "", "", "", "", "")
        tmp_Artikel.Beschreibung2 = New ArtikelText("", "", "", "", "", "")
        tmp_Artikel.BestellNummer = tmp_Artikel.Artikelnummer
        tmp_Artikel.Einheit = Galnelio.Typ.Unit.STUECK
        tmp_Artikel.Hersteller = "LANNELIA"
        tmp_Artikel.IstEigenerArtikel = False
        tmp_Artikel.Verpackungseinheit = 1
        tmp_Artikel.UpdateDatum = Now
        _return.Add(tmp_Artikel)

        Return _return
    End Function


    Public Function getDatabaseUnterkonstruktionLANNELIA() As List(Of Artikel.Unterkonstruktion)
        ' Same load-once pattern as the other article caches, applied to substructure parts.
        If Database_LANNELIAUnterkonstruktion Is Nothing OrElse Database_LANNELIAUnterkonstruktion.Count = 0 Then
            Database_LANNELIAUnterkonstruktion = New List(Of Artikel.Unterkonstruktion)
            Galnelio.Helper.XML.Serialisation(Of List(Of Artikel.Unterkonstruktion)).startDeSerialize(getPfadDatabaseInklDirectorySeparatorChar, Database_LANNELIAUnterkonstruktion, Galnelio.Helper.XML.enumSerialisationType.Binär, True)

            If PreiseUndVerfügbarkeitAktiv() Then
                'Die Artikelverfügbarkeit setzen
                ModPVscout.SetzteVerfuegbarkeit(Of Artikel.Unterkonstruktion)(Database_LANNELIAUnterkonstruktion, True)
                ModPVscout.SetNeuePreiseAusDb(Of Artikel.Unterkonstruktion)(Database_LANNELIAUnterkonstruktion, True) 'True, weil es sich immer um einen Vertriebler handelt
            End If

            ' As in the other article getters, the manufacturer ID is set on every fresh load
            ' whether or not prices are active.
            ModPVscout.SetzeLive_HerstellerID(Of Artikel.Unterkonstruktion)(Database_LANNELIAUnterkonstruktion)
        End If

        Return Database_LANNELIAUnterkonstruktion
    End Function


    Public Function getDatabaseUnterkonstruktionLANNELIA(p_ArtikelNummer) As Artikel.Unterkonstruktion
        ' First substructure part in cache order with an equal article number wins; Nothing is
        ' returned when none matches.
        Dim _return As Artikel.Unterkonstruktion = Nothing

        For Each itm As Artikel.Unterkonstruktion In getDatabaseUnterkonstruktionLANNELIA()
            ' Shared String.Equals is symmetric, so the argument order swapped relative to the
            ' rail lookup makes no difference. Nothing on either side gives False instead of an
            ' exception.
            If String.Equals(DirectCast(p_ArtikelNummer, String), itm.Artikelnummer) Then
                _return = itm

                Exit For
            End If
        Next

        Return _return
    End Function
#End Region

#Region " Klemmen"
    ''' <summary>
    ''' LANNELIA-Datenbank aller Klemmen Vergangenheit / Gegenwart und  Zukunft
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function getDatabaseKlemmenLANNELIA() As List(Of Artikel.Klemme)
        ' Same load-once pattern as the other article caches, applied to clamps. Both clamp
        ' lookups below read this list.
        If Database_LANNELIAKlemmen Is Nothing OrElse Database_LANNELIAKlemmen.Count = 0 Then
            Database_LANNELIAKlemmen = New List(Of Artikel.Klemme)
            Galnelio.Helper.XML.Serialisation(Of List(Of Artikel.Klemme)).startDeSerialize(getPfadDatabaseInklDirectorySeparatorChar, Database_LANNELIAKlemmen, Galnelio.Helper.XML.enumSerialisationType.Binär, True)

            If PreiseUndVerfügbarkeitAktiv() Then
                'Die Artikelverfügbarkeit setzen
                ModPVscout.SetzteVerfuegbarkeit(Of Artikel.Klemme)(Database_LANNELIAKlemmen, True)
                ModPVscout.SetNeuePreiseAusDb(Of Artikel.Klemme)(Database_LANNELIAKlemmen, True) 'True, weil es sich immer um einen Vertriebler handelt
            End If

            ' As in the other getters, this step runs on every fresh load regardless of
            ' PreiseUndVerfügbarkeitAktiv.
            ModPVscout.SetzeLive_HerstellerID(Of Artikel.Klemme)(Database_LANNELIAKlemmen)
        End If

        Return Database_LANNELIAKlemmen
    End Function

    Public Function getDatabaseKlemmenLANNELIA(p_ArtikelNummer) As Artikel.Klemme
        Dim tmp_Klemmen As New List(Of Artikel.Klemme)
        ' The list created on the line above is replaced at once by the cached list from the
        ' getter.
        tmp_Klemmen = getDatabaseKlemmenLANNELIA()

        If tmp_Klemmen Is Nothing Then
            Return Nothing
        End If

        ' Linear scan in cache order; the first clamp with an equal article number is returned and
        ' later duplicates are ignored.
        For Each itm In tmp_Klemmen
            ' The VB = operator compares the strings; p_ArtikelNummer must hold a String or
            ' DirectCast throws.
            If itm.Artikelnummer = DirectCast(p_ArtikelNummer, String) Then
                ' Returns the result of itm.Copy cast to Klemme, not the cached instance itself,
                ' unlike the other lookups in this module, which hand out the cached object.
                Return CType(itm.Copy, Artikel.Klemme)
            End If
        Next

        ' Reached only when no clamp has the given article number.
        Return Nothing
    End Function

    ''' <summary>
    ''' Picks the first clamp in cache order that has the given frame type, a thickness range
    ''' containing p_PVModulDicke_mm, and the given clamp kind. Frame type and clamp kind are
    ''' untyped parameters, compared through the type-qualified two-argument Equals.
    ''' </summary>
    Public Function getDatabaseKlemmeLANNELIA(ByVal p_PVModulrahmen As Object, ByVal p_PVModulDicke_mm As Decimal, ByVal p_KlemmenArt As Object) As Artikel.Klemme
        Dim tmp_Klemmen As New List(Of Artikel.Klemme)
        tmp_Klemmen = getDatabaseKlemmenLANNELIA()

        If tmp_Klemmen Is Nothing Then
            Return Nothing
        End If

        For Each itm In tmp_Klemmen
            ' The frame check comes first; clamps for another frame type are skipped before their
            ' thickness range is looked at.
            If Galnelio.Typ.PVModulrahmen.Equals(itm.RahmenArt, p_PVModulrahmen) Then
                ' Both bounds are inclusive. With ranges like those in erzeugeKlemmen and kind
                ' ENDKLEMME, thickness 35 matches 33 to 35 (400215) because 35 <= 35, and 36 skips
                ' it and matches 36 to 37 (400220). Because the first hit returns, overlapping
                ' ranges resolve to the earlier entry.
                If itm.MinModulDicke_mm <= p_PVModulDicke_mm AndAlso _
                itm.MaxModulDicke_mm >= p_PVModulDicke_mm AndAlso _
                Galnelio.Typ.KlemmenArt.Equals(itm.KlemmenArt, p_KlemmenArt) Then
                    ' Like the article-number overload, this hands out itm.Copy cast to Klemme and
                    ' not the cached clamp.
                    Return CType(itm.Copy, Artikel.Klemme)
                End If
            End If
        Next

        ' Nothing when no clamp meets all three conditions; callers must handle that case.
        Return Nothing
    End Function

    ''' <summary>
    ''' Erstellung der Datenbank für die maschinelle Auswertung 
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function erzeugeKlemmen() As List(Of Artikel.Klemme)
        ' Builds the clamp catalog on each call: six ENDKLEMME entries with back-to-back thickness
        ' ranges from 0 to 50 mm, and one MITTELKLEMME covering 0 to 50 mm. All keep 20 mm module
        ' spacing, no anodizing and no grounding. RahmenArt is not set on any of them.
        Dim _return As New List(Of Artikel.Klemme)
        Dim tmp_Artikel As Artikel.Klemme

        'Klemmen
#Region " Mittelliegende Version"
        '32 mm
        tmp_Artikel = New Artikel.Klemme
        tmp_Artikel.Artikelnummer = "400210"
        tmp_Artikel.ArtikelIstVerfuegbar = True
        tmp_Artikel.Beschreibung1 = New ArtikelText("Mittelklemme aluminium, unten: M8, oben: M8, Modulkante 30 - 32 mm", "", "", "", "", "")
        tmp_Artikel.Beschreibung2 = New ArtikelText("", "", "", "", "", "")
        tmp_Artikel.BestellNummer = tmp_Artikel.Artikelnummer
        tmp_Artikel.Einheit = Galnelio.Typ.Unit.STUECK
        tmp_Artikel.Hersteller = "LANNELIA"
        tmp_Artikel.IstEigenerArtikel = False
        tmp_Artikel.Verpackungseinheit = 1
        tmp_Artikel.UpdateDatum = Now
        ' AbstandPVModule_mm is 20 for every clamp built here.
        tmp_Artikel.AbstandPVModule_mm = 20
        tmp_Artikel.Eloxiert = False
        tmp_Artikel.KlemmenArt = Galnelio.Typ.KlemmenArt.ENDKLEMME
        ' MaxModulDicke_mm and MinModulDicke_mm form the inclusive range used by
        ' getDatabaseKlemmeLANNELIA.
        tmp_Artikel.MaxModulDicke_mm = 32
        ' A minimum of 0 opens the first range at the bottom, so any thickness up to 32 mm falls
        ' into it.
        tmp_Artikel.MinModulDicke_mm = 0
        tmp_Artikel.MitErdung = False
        _return.Add(tmp_Artikel)


        '35 mm
        tmp_Artikel = New Artikel.Klemme
        tmp_Artikel.Artikelnummer = "400215"
        tmp_Artikel.ArtikelIstVerfuegbar = True
        tmp_Artikel.Beschreibung1 = New ArtikelText("Mittelklemme aluminium, unten: M8, oben: M8, Modulkante 33 - 35 mm", "", "", "", "", "")
        tmp_Artikel.Beschreibung2 = New ArtikelText("", "", "", "", "", "")
        tmp_Artikel.BestellNummer = tmp_Artikel.Artikelnummer
        tmp_Artikel.Einheit = Galnelio.Typ.Unit.STUECK
        tmp_Artikel.Hersteller = "LANNELIA"
        tmp_Artikel.IstEigenerArtikel = False
        tmp_Artikel.Verpackungseinheit = 1
        tmp_Artikel.UpdateDatum = Now
        tmp_Artikel.AbstandPVModule_mm = 20
        tmp_Artikel.Eloxiert = False
        tmp_Artikel.KlemmenArt = Galnelio.Typ.KlemmenArt.ENDKLEMME
        tmp_Artikel.MaxModulDicke_mm = 35
        ' The next range starts at 33, one above the previous maximum of 32.
        tmp_Artikel.MinModulDicke_mm = 33
        tmp_Artikel.MitErdung = False
        _return.Add(tmp_Artikel)

        '37 mm
        tmp_Artikel = New Artikel.Klemme
        tmp_Artikel.Artikelnummer = "400220"
        tmp_Artikel.ArtikelIstVerfuegbar = True
        tmp_Artikel.Beschreibung1 = New ArtikelText("Mittelklemme aluminium, unten: M8, oben: M8, Modulkante 36 - 37 mm", "", "", "", "", "")
        tmp_Artikel.Beschreibung2 = New ArtikelText("", "", "", "", "", "")
        tmp_Artikel.BestellNummer = tmp_Artikel.Artikelnummer
        tmp_Artikel.Einheit = Galnelio.Typ.Unit.STUECK
        tmp_Artikel.Hersteller = "LANNELIA"
        tmp_Artikel.IstEigenerArtikel = False
        tmp_Artikel.Verpackungseinheit = 1
        tmp_Artikel.UpdateDatum = Now
        tmp_Artikel.AbstandPVModule_mm = 20
        tmp_Artikel.Eloxiert = False
        tmp_Artikel.KlemmenArt = Galnelio.Typ.KlemmenArt.ENDKLEMME
        tmp_Artikel.MaxModulDicke_mm = 37
        tmp_Artikel.MinModulDicke_mm = 36
        tmp_Artikel.MitErdung = False
        _return.Add(tmp_Artikel)

        '40 mm
        tmp_Artikel = New Artikel.Klemme
        tmp_Artikel.Artikelnummer = "400225"
        tmp_Artikel.ArtikelIstVerfuegbar = True
        tmp_Artikel.Beschreibung1 = New ArtikelText("Mittelklemme aluminium, unten: M8, oben: M8, Modulkante 38 - 40 mm", "", "", "", "", "")
        tmp_Artikel.Beschreibung2 = New ArtikelText("", "", "", "", "", "")
        tmp_Artikel.BestellNummer = tmp_Artikel.Artikelnummer
        tmp_Artikel.Einheit = Galnelio.Typ.Unit.STUECK
        tmp_Artikel.Hersteller = "LANNELIA"
        tmp_Artikel.IstEigenerArtikel = False
        tmp_Artikel.Verpackungseinheit = 1
        tmp_Artikel.UpdateDatum = Now
        tmp_Artikel.AbstandPVModule_mm = 20
        tmp_Artikel.Eloxiert = False
        tmp_Artikel.KlemmenArt = Galnelio.Typ.KlemmenArt.ENDKLEMME
        tmp_Artikel.MaxModulDicke_mm = 40
        tmp_Artikel.MinModulDicke_mm = 38
        tmp_Artikel.MitErdung = False
        _return.Add(tmp_Artikel)

        '47 mm
        tmp_Artikel = New Artikel.Klemme
        tmp_Artikel.Artikelnummer = "400230"
        tmp_Artikel.ArtikelIstVerfuegbar = True
        tmp_Artikel.Beschreibung1 = New ArtikelText("Mittelklemme aluminium, unten: M8, oben: M8, Modulkante 41 - 47 mm", "", "", "", "", "")
        tmp_Artikel.Beschreibung2 = New ArtikelText("", "", "", "", "", "")
        tmp_Artikel.BestellNummer = tmp_Artikel.Artikelnummer
        tmp_Artikel.Einheit = Galnelio.Typ.Unit.STUECK
        tmp_Artikel.Hersteller = "LANNELIA"
        tmp_Artikel.IstEigenerArtikel = False
        tmp_Artikel.Verpackungseinheit = 1
        tmp_Artikel.UpdateDatum = Now
        tmp_Artikel.AbstandPVModule_mm = 20
        tmp_Artikel.Eloxiert = False
        tmp_Artikel.KlemmenArt = Galnelio.Typ.KlemmenArt.ENDKLEMME
        tmp_Artikel.MaxModulDicke_mm = 47
        tmp_Artikel.MinModulDicke_mm = 41
        tmp_Artikel.MitErdung = False
        _return.Add(tmp_Artikel)

        '50 mm
        tmp_Artikel = New Artikel.Klemme
        tmp_Artikel.Artikelnummer = "400235"
        tmp_Artikel.ArtikelIstVerfuegbar = True
        tmp_Artikel.Beschreibung1 = New ArtikelText("Mittelklemme aluminium, unten: M8, oben: M8, Modulkante 48 - 50 mm", "", "", "", "", "")
        tmp_Artikel.Beschreibung2 = New ArtikelText("", "", "", "", "", "")
        tmp_Artikel.BestellNummer = tmp_Artikel.Artikelnummer
        tmp_Artikel.Einheit = Galnelio.Typ.Unit.STUECK
        tmp_Artikel.Hersteller = "LANNELIA"
        tmp_Artikel.IstEigenerArtikel = False
        tmp_Artikel.Verpackungseinheit = 1
        tmp_Artikel.UpdateDatum = Now
        tmp_Artikel.AbstandPVModule_mm = 20
        tmp_Artikel.Eloxiert = False
        tmp_Artikel.KlemmenArt = Galnelio.Typ.KlemmenArt.ENDKLEMME
        tmp_Artikel.MaxModulDicke_mm = 50
        tmp_Artikel.MinModulDicke_mm = 48
        tmp_Artikel.MitErdung = False
        _return.Add(tmp_Artikel)

        'Bis 50 mm als Mittelklemme
        tmp_Artikel = New Artikel.Klemme
        tmp_Artikel.Artikelnummer = "400240"
        tmp_Artikel.ArtikelIstVerfuegbar = True
        tmp_Artikel.Beschreibung1 = New ArtikelText("Mittelklemme aluminium, unten: M8, oben: M8, Modulkante < 50 mm", "", "", "", "", "")
        tmp_Artikel.Beschreibung2 = New ArtikelText("", "", "", "", "", "")
        tmp_Artikel.BestellNummer = tmp_Artikel.Artikelnummer
        tmp_Artikel.Einheit = Galnelio.Typ.Unit.STUECK
        tmp_Artikel.Hersteller = "LANNELIA"
        tmp_Artikel.IstEigenerArtikel = False
        tmp_Artikel.Verpackungseinheit = 1
        tmp_Artikel.UpdateDatum = Now
        tmp_Artikel.AbstandPVModule_mm = 20
        tmp_Artikel.Eloxiert = False
        ' The only MITTELKLEMME here. Its 0 to 50 range overlaps all six ENDKLEMME ranges, but the
        ' kind check in getDatabaseKlemmeLANNELIA keeps them apart.
        tmp_Artikel.KlemmenArt = Galnelio.Typ.KlemmenArt.MITTELKLEMME
        tmp_Artikel.MaxModulDicke_mm = 50
        tmp_Artikel.MinModulDicke_mm = 0
        tmp_Artikel.MitErdung = False
        _return.Add(tmp_Artikel)

#End Region

        Return _return
    End Function
#End Region

    ''' <summary>
    ''' Loads the hook cache and reads each hook's German description into a local variable. Nothing
    ''' is returned or printed, so the only lasting effect is that the hook cache gets loaded.
    ''' </summary>
    Public Sub hakenTest()
        Dim tmp_Haken As New List(Of Artikel.Haken)
        tmp_Haken = getDatabaseHakenLANNELIA()

        For Each item In tmp_Haken
            Dim tmp_Test As String = ""

            ' The Nothing check lets hooks without a Beschreibung1 pass without a
            ' NullReferenceException.
            If item.Beschreibung1 IsNot Nothing Then
                tmp_Test = item.Beschreibung1.Beschreibung_de_DE
            End If

            Dim dummy As Boolean = True
        Next
    End Sub

    ''' <summary>
    ''' Writes to the console the number of StatikWerteTabelle values of each cached rail type that
    ''' has a table.
    ''' </summary>
    Public Sub schienenTest()
        For Each item In getDatabase_LANNELIASchienentyp()
            ' "Is Nothing = False" means the table exists; rail types without a table are skipped
            ' silently.
            If item.StatikWerteTabelle Is Nothing = False Then
                Console.WriteLine(item.StatikWerteTabelle.Werte.Count)
            End If
        Next

        ' Blocks until a line is read from the console, so a caller that gives no console input
        ' will wait here.
        Console.ReadLine()
    End Sub

    ''' <summary>
    ''' Each field is cleared right before its own getter, so the Nothing check in that getter
    ''' forces a fresh load with the current price and availability setting. If one load throws,
    ''' that cache stays as the getter left it, and the caches after it in this order keep their
    ''' previous lists.
    ''' </summary>
    Public Sub reloadLANNELIADatenbanken()
        'Schrauben
        Database_LANNELIASchrauben = Nothing
        getDatabaseSchraubenLANNELIA()

        'Schienen
        Database_LANNELIASchienen = Nothing
        getDatabaseSchieneLANNELIA()

        'Unterkonstruktion
        Database_LANNELIAUnterkonstruktion = Nothing
        getDatabaseUnterkonstruktionLANNELIA()

        'Klemmen
        Database_LANNELIAKlemmen = Nothing
        getDatabaseKlemmenLANNELIA()

        'Schienentyp
        Database_LANNELIASchienentyp = Nothing
        ' Rail types are reloaded by deserialization only, matching their getter.
        getDatabase_LANNELIASchienentyp()

        'Haken
        Database_LANNELIAHaken = Nothing
        getDatabaseHakenLANNELIA()
    End Sub

#Region " Konvertierungstest-Funktionen"
    ''' <summary>
    ''' p_schiene is Object. The same instance comes back typed as Galnelio.Artikel.Artikel, with no
    ''' data converted. A value that is not an Artikel throws InvalidCastException.
    ''' </summary>
    Public Function ConvertLANNELIASchieneToMelvaToArtikel(p_schiene) As Galnelio.Artikel.Artikel
        Return p_schiene
    End Function

    ''' <summary>
    ''' Same pass-through as the rail version: the argument comes back as the same instance typed as
    ''' Artikel, and a non-Artikel value throws InvalidCastException.
    ''' </summary>
    Public Function ConvertLANNELIAKlemmeToMelvaToArtikel(p_schiene) As Galnelio.Artikel.Artikel
        Return p_schiene
    End Function

    ''' <summary>
    ''' Substructure pass-through with the same behaviour; despite the parameter name p_schiene, any
    ''' Artikel instance comes back unchanged.
    ''' </summary>
    Public Function ConvertLANNELIAUnterkonstruktionToMelvaToArtikel(p_schiene) As Galnelio.Artikel.Artikel
        Return p_schiene
    End Function

    ''' <summary>
    ''' p_Schraube is Object and comes back as the same instance, typed as Galnelio.Artikel.Artikel.
    ''' </summary>
    Public Function ConvertLANNELIASchraubeToMelvaToArtikel(p_Schraube) As Galnelio.Artikel.Artikel
        Return p_Schraube
    End Function

    ''' <summary>
    ''' Hook pass-through: the same instance comes back typed as Artikel, with no fields converted.
    ''' </summary>
    Public Function ConvertLANNELIAHackenToMelvaToArtikel(p_hacken) As Galnelio.Artikel.Artikel
        Return p_hacken
    End Function
#End Region

End Module
