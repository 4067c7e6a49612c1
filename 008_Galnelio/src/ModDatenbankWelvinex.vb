' Builds and caches the Welvinex article catalogues: screws, rails, rail types, hooks,
' substructures and clamps. The erzeuge functions parse semicolon-separated resource text, one
' article per line, through getAlleZeileEinerResourceDatei. The getDatabase functions instead hand
' a fresh module-level list to the XML deserializer with the database path, then set manufacturer
' IDs and, when PreiseUndVerfügbarkeitAktiv is true, availability and prices through ModPVscout. A
' cache list is reloaded whenever it is Nothing or empty, and reloadWelvinexDatenbanken forces
' every reload. Lookup overloads scan the cached list for the first match; the clamp lookups
' return a copy, the others the cached instance.
Imports System.IO

Module ModDatenbankWelvinex

#Region "Schrauben"

   ''' <summary>
   ''' Parses the screw resource into new Schraube objects without touching the cached database
   ''' list. A line needs at least 17 fields (indices 0 to 16); a line with 16 fields is skipped
   ''' silently, while extra trailing fields are ignored.
   ''' </summary>
   Public Function erzeugeSchraube() As List(Of welvinex.Artikel.Schraube)

      Dim output As New List(Of welvinex.Artikel.Schraube)

      Dim liste_string = getAlleZeileEinerResourceDatei(My.Resources.welvinex_Schraube)
      Dim schraube As welvinex.Artikel.Schraube
      Dim array() As String
      For Each zeile As String In liste_string
         array = zeile.Split(";")
         If (array.GetLength(0) >= 17) Then 'DB-38
            schraube = New welvinex.Artikel.Schraube
            schraube.Artikelnummer = array(0).Trim
            ' Availability is true only when column 1 equals exactly the lookup text at 1126, with
            ' no trimming or case folding; the same value serves as the "yes" marker for every
            ' flag column in this module.
            If array(1) = r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(1126) Then
               schraube.ArtikelIstVerfuegbar = True
            Else
               schraube.ArtikelIstVerfuegbar = False
            End If
            schraube.Beschreibung1 = New Galnelio.Datentypen.ArtikelText(array(2), array(3), array(4), array(5), array(6))
            schraube.Beschreibung2 = New Galnelio.Datentypen.ArtikelText(array(7), array(8), array(9), array(10), array(11))
            ' The order number is not read from the file; it always mirrors the trimmed article
            ' number.
            schraube.BestellNummer = schraube.Artikelnummer
            ' Screws are always counted in pieces, so column 12 is not read here.
            schraube.Einheit = Galnelio.Typ.Unit.STUECK
            schraube.Hersteller = array(13)
            schraube.IstEigenerArtikel = False
            schraube.Verpackungseinheit = array(14)
            schraube.UpdateDatum = array(15)
            ' Column 16 picks the screw type; any text that matches none of the seven lookup
            ' values, including stray spaces, falls through to Unbekannt.
            Select Case array(16)
               Case r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(1138)
                  schraube.Schraubentyp = welvinex.Artikel.Schraube.enumSchraubenTyp.HolzSchraube
               Case r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(1166)
                  schraube.Schraubentyp = welvinex.Artikel.Schraube.enumSchraubenTyp.InbusSchraube
               Case r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(1196)
                  schraube.Schraubentyp = welvinex.Artikel.Schraube.enumSchraubenTyp.Mutter
               Case r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(1212)
                  schraube.Schraubentyp = welvinex.Artikel.Schraube.enumSchraubenTyp.SechskantSchraube
               Case r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(1250)
                  schraube.Schraubentyp = welvinex.Artikel.Schraube.enumSchraubenTyp.SpezialSchraube
               Case r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(1284)
                  schraube.Schraubentyp = welvinex.Artikel.Schraube.enumSchraubenTyp.SenkKopf
               Case r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(1304)
                  schraube.Schraubentyp = welvinex.Artikel.Schraube.enumSchraubenTyp.Zylinderkopfschraube
               Case Else
                  schraube.Schraubentyp = welvinex.Artikel.Schraube.enumSchraubenTyp.Unbekannt
            End Select

            output.Add(schraube)
         End If

      Next

      Return output
   End Function

   Private Database_WelvinexSchrauben As List(Of welvinex.Artikel.Schraube)
   ''' <summary>
   ''' Lazy loader for the screw cache. Because an empty list also triggers a reload, a database
   ''' with no screws is read from disk again on every call.
   ''' </summary>
   Public Function getDatabaseSchraubenWelvinex() As List(Of welvinex.Artikel.Schraube)
      If (Database_WelvinexSchrauben Is Nothing OrElse Database_WelvinexSchrauben.Count = 0) Then
         Database_WelvinexSchrauben = New List(Of welvinex.Artikel.Schraube)
         ' The new empty list is handed to the deserializer; the manufacturer ID, availability and
         ' price steps below run on whatever it ends up holding, so they must stay after this
         ' call.
         Galnelio.Helper.XML.Serialisation(Of List(Of welvinex.Artikel.Schraube)).startDeSerialize(ModPfadangaben.getPfadDatabaseInklDirectorySeparatorChar, Database_WelvinexSchrauben, Galnelio.Helper.XML.enumSerialisationType.Datenbank, True)
         ModPVscout.SetzeLive_HerstellerID(Database_WelvinexSchrauben)
         ' Availability is set before prices, and both run only when PreiseUndVerfügbarkeitAktiv
         ' reports true; otherwise the items keep the values stored in the database.
         If PreiseUndVerfügbarkeitAktiv() Then
            ModPVscout.SetzteVerfuegbarkeit(Database_WelvinexSchrauben, True)
            ModPVscout.SetNeuePreiseAusDb(Database_WelvinexSchrauben, True)
         End If
      End If
      Return Database_WelvinexSchrauben
   End Function

   ''' <summary>
   ''' Linear search by article number that returns the shared cached instance, so changes made by
   ''' the caller are visible to every later caller. String.Equals(Object) matches only when
   ''' p_ArtNum is itself a String, so a number passed in never matches. Returns Nothing when no
   ''' item matches.
   ''' </summary>
   Public Function getDatabaseSchraubenWelvinex(ByVal p_ArtNum) As welvinex.Artikel.Schraube
      Dim output As welvinex.Artikel.Schraube = Nothing
      For Each schraube As welvinex.Artikel.Schraube In getDatabaseSchraubenWelvinex()
         If schraube.Artikelnummer.Equals(p_ArtNum) Then
            output = schraube
            Exit For
         End If
      Next
      Return output
   End Function

#End Region


#Region "Schienen"

   ''' <summary>
   ''' Parses the rail resource; each line needs at least 19 fields (indices 0 to 18), because rails
   ''' add type, length and a bar flag after the common columns 0 to 15.
   ''' </summary>
   Public Function erzeugeSchienen() As List(Of welvinex.Artikel.Schiene)
      Dim output As New List(Of welvinex.Artikel.Schiene)

      Dim liste_string = getAlleZeileEinerResourceDatei(My.Resources.welvinex_Schiene)
      Dim objekt As welvinex.Artikel.Schiene
      Dim array() As String
      For Each zeile As String In liste_string
         array = zeile.Split(";")
         If (array.GetLength(0) >= 19) Then 'DB-38
            objekt = New welvinex.Artikel.Schiene
            objekt.Artikelnummer = array(0).Trim
            If array(1) = r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(1126) Then
               objekt.ArtikelIstVerfuegbar = True
            Else
               objekt.ArtikelIstVerfuegbar = False
            End If
            objekt.Beschreibung1 = New Galnelio.Datentypen.ArtikelText(array(2), array(3), array(4), array(5), array(6))
            objekt.Beschreibung2 = New Galnelio.Datentypen.ArtikelText(array(7), array(8), array(9), array(10), array(11))
            objekt.BestellNummer = objekt.Artikelnummer
            ' Column 12 chooses pieces or metres; when it matches neither lookup value, Einheit is
            ' not assigned and keeps whatever the Schiene constructor left in it.
            If array(12) = r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(1348) Then
               objekt.Einheit = Galnelio.Typ.Unit.STUECK
            ElseIf array(12) = r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(1358) Then
               objekt.Einheit = Galnelio.Typ.Unit.METER_DREI_NKST
            End If
            objekt.Hersteller = array(13)
            objekt.IstEigenerArtikel = False
            objekt.Verpackungseinheit = array(14)
            objekt.UpdateDatum = array(15)
            ' The rail type is resolved by its name through the rail-type cache, so loading rail
            ' types can happen here; an unknown name yields Nothing.
            objekt.Schienentyp = getDatabase_WelvinexSchienentyp(array(16))
            objekt.SchienenLaenge_mm = array(17)
            ' The bar flag uses the same "yes" lookup value as the availability column.
            If array(18) = r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(1126) Then
               objekt.IstStange = True
            Else
               objekt.IstStange = False
            End If

            output.Add(objekt)
         End If

      Next

      Return output
   End Function

   Private Database_WelvinexSchienen As List(Of welvinex.Artikel.Schiene)
   ''' <summary>
   ''' Lazy loader for the rail cache, with the same reload-on-empty rule and post-processing order
   ''' as the screw cache.
   ''' </summary>
   Public Function getDatabaseSchieneWelvinex() As List(Of welvinex.Artikel.Schiene)
      If (Database_WelvinexSchienen Is Nothing OrElse Database_WelvinexSchienen.Count = 0) Then
         Database_WelvinexSchienen = New List(Of welvinex.Artikel.Schiene)
         Galnelio.Helper.XML.Serialisation(Of List(Of welvinex.Artikel.Schiene)).startDeSerialize(ModPfadangaben.getPfadDatabaseInklDirectorySeparatorChar, Database_WelvinexSchienen, Galnelio.Helper.XML.enumSerialisationType.Datenbank, True)
         ModPVscout.SetzeLive_HerstellerID(Database_WelvinexSchienen)
         If PreiseUndVerfügbarkeitAktiv() Then
            ModPVscout.SetzteVerfuegbarkeit(Database_WelvinexSchienen, True)
            ModPVscout.SetNeuePreiseAusDb(Database_WelvinexSchienen, True)
         End If
      End If
      Return Database_WelvinexSchienen
   End Function

   ''' <summary>
   ''' Returns the first cached rail whose article number equals p_artNum under a late-bound
   ''' comparison, or Nothing when none matches.
   ''' </summary>
   Public Function getDatabaseSchieneWelvinex(ByVal p_artNum) As welvinex.Artikel.Schiene
      Dim _return As welvinex.Artikel.Schiene = Nothing
      For Each schiene As welvinex.Artikel.Schiene In getDatabaseSchieneWelvinex()
         If schiene.Artikelnummer = p_artNum Then
            _return = schiene
            Exit For
         End If
      Next
      Return _return
   End Function

   ''' <summary>
   ''' Returns the cached rail through the ITraegerprofil interface, so Nothing comes back when the
   ''' article number is not found.
   ''' </summary>
   Public Function getSchieneWelvinexAusDB(ByVal p_Artikelnummer) As PVscout.Interfaces.ITraegerprofil
      Return getDatabaseSchieneWelvinex(p_Artikelnummer)
   End Function

#End Region

   ''' <summary>
   ''' Collects all cached rails of one type and sorts them longest first. The match uses Is, so it
   ''' succeeds only for the same object instance, which means p_Schienentyp must come from the
   ''' rail-type cache rather than from a newly built object.
   ''' </summary>
   Public Function getDatabase_WelvinexSchienentypUndLänge(ByVal p_Schienentyp) As List(Of welvinex.Artikel.Schiene)
      Dim _return As New List(Of welvinex.Artikel.Schiene)
      For Each schiene As welvinex.Artikel.Schiene In getDatabaseSchieneWelvinex()
         If schiene.Schienentyp Is p_Schienentyp Then
            _return.Add(schiene)
         End If
      Next

      ' Lists with zero or one entry need no sorting and are returned as collected.
      If _return.Count > 1 Then
         Dim _returnSortiert As New List(Of welvinex.Artikel.Schiene)
         _returnSortiert.AddRange(_return)
         ' Exchange sort in descending order: each slot i is swapped with any later, longer rail.
         ' For example, lengths 2100, 4200 and 3150 first become 4200, 2100, 3150 and then 4200,
         ' 3150, 2100. Equal lengths are never swapped.
         For i = 0 To _returnSortiert.Count - 2
            For j = i + 1 To _returnSortiert.Count - 1
               If _returnSortiert(i).SchienenLaenge_mm < _returnSortiert(j).SchienenLaenge_mm Then
                  Dim tmp = _returnSortiert(i)
                  _returnSortiert(i) = _returnSortiert(j)
                  _returnSortiert(j) = tmp
               End If
            Next
         Next
         _return = _returnSortiert
      End If

      Return _return
   End Function

#Region "Schienentypen"

   Private Database_WelvinexSchienentyp As List(Of welvinex.Typ.Schienentyp)
   ''' <summary>
   ''' Lazy loader for rail types straight from the XML database. Unlike the article caches, there
   ''' is no manufacturer, availability or price step here.
   ''' </summary>
   Public Function getDatabase_WelvinexSchienentyp() As List(Of welvinex.Typ.Schienentyp)
      If (Database_WelvinexSchienentyp Is Nothing OrElse Database_WelvinexSchienentyp.Count = 0) Then
         Database_WelvinexSchienentyp = New List(Of welvinex.Typ.Schienentyp)
         Galnelio.Helper.XML.Serialisation(Of List(Of welvinex.Typ.Schienentyp)).startDeSerialize(ModPfadangaben.getPfadDatabaseInklDirectorySeparatorChar, Database_WelvinexSchienentyp, Galnelio.Helper.XML.enumSerialisationType.Datenbank, True)
      End If
      Return Database_WelvinexSchienentyp
   End Function

   ''' <summary>
   ''' Finds the first rail type whose Bezeichnung equals p_Bezeichnung, or Nothing; erzeugeSchienen
   ''' depends on this to link rails to types.
   ''' </summary>
   Public Function getDatabase_WelvinexSchienentyp(ByVal p_Bezeichnung) As welvinex.Typ.Schienentyp
      Dim output As welvinex.Typ.Schienentyp = Nothing
      For Each schienentyp As welvinex.Typ.Schienentyp In getDatabase_WelvinexSchienentyp()
         If schienentyp.Bezeichnung = p_Bezeichnung Then
            output = schienentyp
            Exit For
         End If
      Next
      Return output
   End Function

   ''' <summary>
   ''' Builds a fixed rail-type list in code rather than from a resource. Its single entry counts as
   ''' both module carrier profile and base profile, and reuses the same lookup text for its German
   ''' description and two further constructor arguments.
   ''' </summary>
   Public Function erzeugeSchienenTypen() As List(Of welvinex.Typ.Schienentyp)
      Dim output As New List(Of welvinex.Typ.Schienentyp)

      Dim _schiene As welvinex.Typ.Schienentyp
      _schiene = New welvinex.Typ.Schienentyp(Nothing, New List(Of Galnelio.Typ.Profilart)({Galnelio.Typ.Profilart.Modultraegerprofil, Galnelio.Typ.Profilart.Basisprofil}), New Galnelio.Datentypen.ArtikelText(r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(1364), "", "", "", ""), False, r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(1364), r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(1364))
      output.Add(_schiene)

      Return output
   End Function

#End Region

#Region "Befestigungsmittel"

   ''' <summary>
   ''' Parses the hook resource; a line needs at least 18 fields (indices 0 to 17), with column 16
   ''' listing the suitable roof coverings and column 17 the set flag.
   ''' </summary>
   Public Function erzeugeBefestigungsmittel() As List(Of welvinex.Artikel.Haken)
      Dim output As New List(Of welvinex.Artikel.Haken)

      Dim liste_string = getAlleZeileEinerResourceDatei(My.Resources.welvinex_Befestigungsmittel)
      Dim objekt As welvinex.Artikel.Haken
      Dim array() As String
      For Each zeile As String In liste_string
         array = zeile.Split(";")
         If (array.GetLength(0) >= 18) Then 'DB-38
            objekt = New welvinex.Artikel.Haken
            objekt.Artikelnummer = array(0).Trim
            If array(1) = r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(1126) Then
               objekt.ArtikelIstVerfuegbar = True
            Else
               objekt.ArtikelIstVerfuegbar = False
            End If
            objekt.Beschreibung1 = New Galnelio.Datentypen.ArtikelText(array(2), array(3), array(4), array(5), array(6))
            objekt.Beschreibung2 = New Galnelio.Datentypen.ArtikelText(array(7), array(8), array(9), array(10), array(11))
            objekt.BestellNummer = objekt.Artikelnummer
            objekt.Einheit = Galnelio.Typ.Unit.STUECK
            objekt.Hersteller = array(13)
            objekt.IstEigenerArtikel = False
            objekt.Verpackungseinheit = array(14)
            objekt.UpdateDatum = array(15)

            ' The roof-covering list is created fresh for each hook, so hooks never share one
            ' list.
            objekt.GeeigneteDacheindeckungstypen = New List(Of Galnelio.Typ.Dacheindeckung)
            ' Column 16 holds several roof coverings separated by "@". Each entry is trimmed and
            ' mapped; entries that match no lookup value are dropped, and a covering named twice
            ' is added twice. For example, three entries of which one is unknown give a list of
            ' two.
            Dim array_de() As String = array(16).Split("@")
            For index As Integer = 0 To array_de.GetLength(0) - 1
               Select Case Trim(array_de(index))
                  Case r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(1380)
                     objekt.GeeigneteDacheindeckungstypen.Add(Galnelio.Typ.Dacheindeckung.MOENCH_NONNE)
                  Case r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(1408)
                     objekt.GeeigneteDacheindeckungstypen.Add(Galnelio.Typ.Dacheindeckung.BIBERSCHWANZ)
                  Case r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(1436)
                     objekt.GeeigneteDacheindeckungstypen.Add(Galnelio.Typ.Dacheindeckung.TRAPEZBLECH)
                  Case r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(1462)
                     objekt.GeeigneteDacheindeckungstypen.Add(Galnelio.Typ.Dacheindeckung.BLECHFALZ)
                  Case r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(1484)
                     objekt.GeeigneteDacheindeckungstypen.Add(Galnelio.Typ.Dacheindeckung.ZIEGEL_DACHPFANNE)
                  Case r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(1522)
                     objekt.GeeigneteDacheindeckungstypen.Add(Galnelio.Typ.Dacheindeckung.KALZIPDACH)
                  Case r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(1546)
                     objekt.GeeigneteDacheindeckungstypen.Add(Galnelio.Typ.Dacheindeckung.WELLETERNIT)
                  Case r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(1572)
                     objekt.GeeigneteDacheindeckungstypen.Add(Galnelio.Typ.Dacheindeckung.SCHIEFER)
                  Case r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(1592)
                     objekt.GeeigneteDacheindeckungstypen.Add(PVscout.Typ.Dacheindeckung.TEGALIT)
                  Case r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(1610)
                     objekt.GeeigneteDacheindeckungstypen.Add(PVscout.Typ.Dacheindeckung.BITUMEN)
               End Select
            Next
            ' The set flag is true only for the "yes" lookup value; anything else, including an
            ' empty field, means false.
            If array(17) = r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(1126) Then
               objekt.istEinSet = True
            Else
               objekt.istEinSet = False
            End If

            output.Add(objekt)
         End If

      Next

      Return output
   End Function

   Private Database_WelvinexHaken As List(Of welvinex.Artikel.Haken)
   ''' <summary>
   ''' Lazy loader for the hook cache, following the same steps and order as the other article
   ''' caches.
   ''' </summary>
   Public Function getDatabaseHakenWelvinex() As List(Of welvinex.Artikel.Haken)
      If (Database_WelvinexHaken Is Nothing OrElse Database_WelvinexHaken.Count = 0) Then
         Database_WelvinexHaken = New List(Of welvinex.Artikel.Haken)
         Galnelio.Helper.XML.Serialisation(Of List(Of welvinex.Artikel.Haken)).startDeSerialize(ModPfadangaben.getPfadDatabaseInklDirectorySeparatorChar, Database_WelvinexHaken, Galnelio.Helper.XML.enumSerialisationType.Datenbank, True)
         ModPVscout.SetzeLive_HerstellerID(Database_WelvinexHaken)
         If PreiseUndVerfügbarkeitAktiv() Then
            ModPVscout.SetzteVerfuegbarkeit(Database_WelvinexHaken, True)
            ModPVscout.SetNeuePreiseAusDb(Database_WelvinexHaken, True)
         End If
      End If
      Return Database_WelvinexHaken
   End Function

   ''' <summary>
   ''' Linear search that returns the shared cached hook; the String.Equals call matches only a
   ''' String argument with identical text.
   ''' </summary>
   Public Function getDatabaseHakenWelvinex(ByVal p_Artikelnummer) As welvinex.Artikel.Haken
      Dim output As welvinex.Artikel.Haken = Nothing
      For Each haken As welvinex.Artikel.Haken In getDatabaseHakenWelvinex()
         If haken.Artikelnummer.Equals(p_Artikelnummer) Then
            output = haken
            Exit For
         End If
      Next
      Return output
   End Function

#End Region

#Region "Unterkonstruktionen"

   ''' <summary>
   ''' Parses the substructure resource; only the common columns 0 to 15 are read, so 16 fields are
   ''' enough and the unit is always pieces.
   ''' </summary>
   Public Function erzeugeUkArtikel() As List(Of welvinex.Artikel.Unterkonstruktion)
      Dim output As New List(Of welvinex.Artikel.Unterkonstruktion)

      Dim liste_string = getAlleZeileEinerResourceDatei(My.Resources.welvinex_Unterkonstruktion)
      Dim objekt As welvinex.Artikel.Unterkonstruktion
      Dim array() As String
      For Each zeile As String In liste_string
         array = zeile.Split(";")
         If (array.GetLength(0) >= 16) Then 'DB-38
            objekt = New welvinex.Artikel.Unterkonstruktion
            objekt.Artikelnummer = array(0).Trim
            If array(1) = r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(1126) Then
               objekt.ArtikelIstVerfuegbar = True
            Else
               objekt.ArtikelIstVerfuegbar = False
            End If
            objekt.Beschreibung1 = New Galnelio.Datentypen.ArtikelText(array(2), array(3), array(4), array(5), array(6))
            objekt.Beschreibung2 = New Galnelio.Datentypen.ArtikelText(array(7), array(8), array(9), array(10), array(11))
            objekt.BestellNummer = objekt.Artikelnummer
            objekt.Einheit = Galnelio.Typ.Unit.STUECK
            objekt.Hersteller = array(13)
            objekt.IstEigenerArtikel = False
            objekt.Verpackungseinheit = array(14)
            objekt.UpdateDatum = array(15)

            output.Add(objekt)
         End If

      Next

      Return output
   End Function

   Private Database_WelvinexUnterkonstruktion As List(Of welvinex.Artikel.Unterkonstruktion)
   ''' <summary>
   ''' Lazy loader for the substructure cache, with reload-on-empty and the same manufacturer,
   ''' availability and price steps as the others.
   ''' </summary>
   Public Function getDatabaseUnterkonstruktionWelvinex() As List(Of welvinex.Artikel.Unterkonstruktion)
      If (Database_WelvinexUnterkonstruktion Is Nothing OrElse Database_WelvinexUnterkonstruktion.Count = 0) Then
         Database_WelvinexUnterkonstruktion = New List(Of welvinex.Artikel.Unterkonstruktion)
         Galnelio.Helper.XML.Serialisation(Of List(Of welvinex.Artikel.Unterkonstruktion)).startDeSerialize(ModPfadangaben.getPfadDatabaseInklDirectorySeparatorChar, Database_WelvinexUnterkonstruktion, Galnelio.Helper.XML.enumSerialisationType.Datenbank, True)
         ModPVscout.SetzeLive_HerstellerID(Database_WelvinexUnterkonstruktion)
         If PreiseUndVerfügbarkeitAktiv() Then
            ModPVscout.SetzteVerfuegbarkeit(Database_WelvinexUnterkonstruktion, True)
            ModPVscout.SetNeuePreiseAusDb(Database_WelvinexUnterkonstruktion, True)
         End If
      End If
      Return Database_WelvinexUnterkonstruktion
   End Function

   ''' <summary>
   ''' Returns the first cached substructure whose article number equals p_ArtikelNummer, or
   ''' Nothing.
   ''' </summary>
   Public Function getDatabaseUnterkonstruktionWelvinex(ByVal p_ArtikelNummer) As welvinex.Artikel.Unterkonstruktion
      Dim output As welvinex.Artikel.Unterkonstruktion = Nothing
      For Each uk As welvinex.Artikel.Unterkonstruktion In getDatabaseUnterkonstruktionWelvinex()
         If p_ArtikelNummer = uk.Artikelnummer Then
            output = uk
            Exit For
         End If
      Next
      Return output
   End Function

#End Region

#Region "Klemmen"

   ''' <summary>
   ''' Lazy loader for the clamp cache; the two clamp lookups below also reach it through this
   ''' function.
   ''' </summary>
   Public Function getDatabaseKlemmenWelvinex() As List(Of welvinex.Artikel.Klemme)
      If (Database_WelvinexKlemmen Is Nothing OrElse Database_WelvinexKlemmen.Count = 0) Then
         Database_WelvinexKlemmen = New List(Of welvinex.Artikel.Klemme)
         Galnelio.Helper.XML.Serialisation(Of List(Of welvinex.Artikel.Klemme)).startDeSerialize(ModPfadangaben.getPfadDatabaseInklDirectorySeparatorChar, Database_WelvinexKlemmen, Galnelio.Helper.XML.enumSerialisationType.Datenbank, True)
         ModPVscout.SetzeLive_HerstellerID(Database_WelvinexKlemmen)
         If PreiseUndVerfügbarkeitAktiv() Then
            ModPVscout.SetzteVerfuegbarkeit(Database_WelvinexKlemmen, True)
            ModPVscout.SetNeuePreiseAusDb(Database_WelvinexKlemmen, True)
         End If
      End If
      Return Database_WelvinexKlemmen
   End Function

   ''' <summary>
   ''' Article-number lookup for clamps. It ensures the cache exists and is filled first, then
   ''' returns a copy, so callers can change the result without altering the cached clamp. Returns
   ''' Nothing when nothing matches.
   ''' </summary>
   Public Function getDatabaseKlemmenWelvinex(ByVal p_ArtikelNummer) As welvinex.Artikel.Klemme
      If Database_WelvinexKlemmen Is Nothing Then Database_WelvinexKlemmen = New List(Of welvinex.Artikel.Klemme)
      If (Database_WelvinexKlemmen.Count = 0) Then
         ' Delegates the loading to the list loader, which runs the same reload-on-empty check
         ' again and returns the cache field it fills.
         Database_WelvinexKlemmen = getDatabaseKlemmenWelvinex()
      End If
      If Database_WelvinexKlemmen Is Nothing Then Return Nothing
      For Each klemme As welvinex.Artikel.Klemme In Database_WelvinexKlemmen
         If klemme.Artikelnummer = p_ArtikelNummer Then
            Return klemme.Copy()
         End If
      Next
      Return Nothing
   End Function

   ''' <summary>
   ''' Chooses the first cached clamp that fits frame type, module thickness and clamp kind; the
   ''' thickness bounds are inclusive. For example, a 35 mm module matches a clamp rated 30 to 40
   ''' mm, but not one rated 40 to 45 mm. The list order decides between several fitting clamps.
   ''' </summary>
   Public Function getDatabaseKlemmeWelvinex(ByVal p_PVModulrahmen As Galnelio.Typ.PVModulrahmen, ByVal p_PVModulDicke_mm As Decimal, ByVal p_KlemmenArt As Galnelio.Typ.KlemmenArt) As welvinex.Artikel.Klemme
      If Database_WelvinexKlemmen Is Nothing Then Database_WelvinexKlemmen = New List(Of welvinex.Artikel.Klemme)
      If (Database_WelvinexKlemmen.Count = 0) Then
         Database_WelvinexKlemmen = getDatabaseKlemmenWelvinex()
      End If
      If Database_WelvinexKlemmen Is Nothing Then Return Nothing
      For Each klemme As welvinex.Artikel.Klemme In Database_WelvinexKlemmen
         If Not klemme.RahmenArt = p_PVModulrahmen Then Continue For
         If klemme.MinModulDicke_mm > p_PVModulDicke_mm Then Continue For
         If klemme.MaxModulDicke_mm < p_PVModulDicke_mm Then Continue For
         If Not klemme.KlemmenArt = p_KlemmenArt Then Continue For
         ' A copy is returned, so the cached clamp is never handed out for changes.
         Return klemme.Copy
      Next
      Return Nothing
   End Function

   ''' <summary>
   ''' Clamp cache shared by both clamp lookups and reloadWelvinexDatenbanken; it is declared after
   ''' its first use, which Visual Basic allows inside a module.
   ''' </summary>
   Private Database_WelvinexKlemmen As List(Of welvinex.Artikel.Klemme)
   ''' <summary>
   ''' Parses the clamp resource; a line needs at least 24 fields (indices 0 to 23) because of the
   ''' clamp-specific columns 16 to 23.
   ''' </summary>
   Public Function erzeugeKlemmen() As List(Of welvinex.Artikel.Klemme)
      Dim output As New List(Of welvinex.Artikel.Klemme)

      Dim liste_string = getAlleZeileEinerResourceDatei(My.Resources.welvinex_Klemme)
      Dim objekt As welvinex.Artikel.Klemme
      Dim array() As String
      For Each zeile As String In liste_string
         array = zeile.Split(";")
         If (array.GetLength(0) >= 24) Then 'DB-38
            objekt = New welvinex.Artikel.Klemme
            objekt.Artikelnummer = array(0).Trim
            If array(1) = r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(1126) Then
               objekt.ArtikelIstVerfuegbar = True
            Else
               objekt.ArtikelIstVerfuegbar = False
            End If
            objekt.Beschreibung1 = New Galnelio.Datentypen.ArtikelText(array(2), array(3), array(4), array(5), array(6))
            objekt.Beschreibung2 = New Galnelio.Datentypen.ArtikelText(array(7), array(8), array(9), array(10), array(11))
            objekt.BestellNummer = objekt.Artikelnummer
            objekt.Einheit = Galnelio.Typ.Unit.STUECK
            objekt.Hersteller = array(13)
            objekt.IstEigenerArtikel = False
            objekt.Verpackungseinheit = array(14)
            objekt.UpdateDatum = array(15)


            '' : Klemmen : '' DB-38

            objekt.AbstandPVModule_mm = array(16)

            If array(17) = r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(1126) Then
               objekt.Eloxiert = True
            Else
               objekt.Eloxiert = False
            End If
            ' Column 18 picks end clamp or middle clamp; any other text gives UNBEKANNT, which
            ' getDatabaseKlemmeWelvinex can only match when it is asked for that kind.
            If array(18) = r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(1628) Then
               objekt.KlemmenArt = Galnelio.Typ.KlemmenArt.ENDKLEMME
            ElseIf array(18) = r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(1650) Then
               objekt.KlemmenArt = Galnelio.Typ.KlemmenArt.MITTELKLEMME
            Else
               objekt.KlemmenArt = Galnelio.Typ.KlemmenArt.UNBEKANNT
            End If
            ' Column 19 holds the maximum and column 20 the minimum thickness; swapping them in
            ' the data would make the range check in getDatabaseKlemmeWelvinex reject every
            ' module.
            objekt.MaxModulDicke_mm = array(19)
            objekt.MinModulDicke_mm = array(20)
            objekt.MitErdung = array(21)
            ' Column 22 picks framed or frameless modules, and UNBEKANNT otherwise.
            If array(22) = r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(1678) Then
               objekt.RahmenArt = Galnelio.Typ.PVModulrahmen.RAHMEN
            ElseIf array(22) = r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(1694) Then
               objekt.RahmenArt = Galnelio.Typ.PVModulrahmen.RAHMENLOS
            Else
               objekt.RahmenArt = Galnelio.Typ.PVModulrahmen.UNBEKANNT
            End If
            ' There is no unknown case for the fastening kind: anything other than the lookup
            ' value at 1716 becomes HUTKLEMMSTUECK.
            If array(23) = r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(1716) Then
               objekt.Befestigungsart = welvinex.Typ.Befestigungsart.FLACHKLEMMSTUECK
            Else
               objekt.Befestigungsart = welvinex.Typ.Befestigungsart.HUTKLEMMSTUECK
            End If

            output.Add(objekt)
         End If

      Next

      Return output
   End Function

#End Region


   ''' <summary>
   ''' Console check for the hook cache: it prints each article number with its German description,
   ''' and either a note about the missing statics table or the number of rows in it.
   ''' </summary>
   Public Sub hakenTest()
      Dim liste As New List(Of welvinex.Artikel.Haken)
      liste = getDatabaseHakenWelvinex()

      For Each haken As welvinex.Artikel.Haken In liste
         Dim beschreibung As String = ""
         If haken.Beschreibung1 IsNot Nothing Then
            beschreibung = haken.Beschreibung1.Beschreibung_de_DE
         End If
         If haken.StatikWerteTabelle Is Nothing Then
            Console.WriteLine(haken.Artikelnummer & r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(1768) & beschreibung & r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(1838))
         Else
            Console.WriteLine(haken.Artikelnummer & r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(1768) & beschreibung & r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(1780) & CType(haken.StatikWerteTabelle.Werte.Count, String))
         End If

      Next
   End Sub

   ''' <summary>
   ''' Console check that prints the row count of each rail-type statics table and skips types
   ''' without one; the closing ReadLine blocks until Enter is pressed.
   ''' </summary>
   Public Sub schienenTest()
      For Each schienentyp As welvinex.Typ.Schienentyp In getDatabase_WelvinexSchienentyp()
         If schienentyp.StatikWerteTabelle IsNot Nothing Then
            Console.WriteLine(schienentyp.StatikWerteTabelle.Werte.Count)
         End If
      Next
      Console.ReadLine()

   End Sub

   ''' <summary>
   ''' Forces a fresh load of all six caches by clearing each field before calling its loader. Each
   ''' loader refills the module field that lookups later read, so the return values can be ignored
   ''' here.
   ''' </summary>
   Public Sub reloadWelvinexDatenbanken()
      Database_WelvinexSchrauben = Nothing
      getDatabaseSchraubenWelvinex()

      Database_WelvinexSchienen = Nothing
      getDatabaseSchieneWelvinex()

      Database_WelvinexUnterkonstruktion = Nothing
      getDatabaseUnterkonstruktionWelvinex()

      Database_WelvinexKlemmen = Nothing
      getDatabaseKlemmenWelvinex()

      Database_WelvinexSchienentyp = Nothing
      getDatabase_WelvinexSchienentyp()

      Database_WelvinexHaken = Nothing
      getDatabaseHakenWelvinex()

   End Sub

   ''' <summary>
   ''' Splits a resource string into data lines. The first line is a header and is skipped, and
   ''' reading stops at the first empty line, so any lines after a blank line are lost. The Trim in
   ''' each parser handles spaces, but a blank line in the middle of a file still ends the list.
   ''' </summary>
   Private Function getAlleZeileEinerResourceDatei(ByVal p_ResourceName) As List(Of String)
      Dim output As List(Of String) = New List(Of String)

      Dim resManager = My.Resources.ResourceManager
      Dim ressourceOBJ = p_ResourceName
      ' The resource argument is late-bound and is cast to String here, so passing anything other
      ' than a text resource fails at run time.
      Dim DateiAlsString As String = CType(ressourceOBJ, String)
      If DateiAlsString.Length > 0 Then
         Dim content As String = DateiAlsString
         If String.IsNullOrEmpty(content) Then
         Else
            Dim sr As New StringReader(content)

            ' This first ReadLine consumes the header row, so the assignment below holds the first
            ' data line when the loop starts.
            Dim ZeileAlsString As String = sr.ReadLine

            ZeileAlsString = sr.ReadLine '' Überschriften überspringen
            Do Until String.IsNullOrEmpty(ZeileAlsString)
               output.Add(ZeileAlsString)
               ZeileAlsString = sr.ReadLine
            Loop
         End If
      End If


      Return output
   End Function


#Region "Artikel TYPE CAST OPERATOR"

   ''' <summary>
   ''' The parameter has no declared type, so it is Object; returning it as Artikel is a late-bound
   ''' conversion that throws InvalidCastException when the argument does not derive from
   ''' Galnelio.Artikel.Artikel.
   ''' </summary>
   Public Function ConvertWelvinexSchieneToMelvaToArtikel(ByVal p_schiene) As Galnelio.Artikel.Artikel
      Return p_schiene
   End Function

   ''' <summary>
   ''' Same late-bound conversion as for rails, intended for clamps; the parameter name does not
   ''' limit what can be passed.
   ''' </summary>
   Public Function ConvertWelvinexKlemmeToMelvaToArtikel(ByVal p_schiene) As Galnelio.Artikel.Artikel
      Return p_schiene
   End Function

   ''' <summary>
   ''' Same late-bound conversion, intended for substructure articles.
   ''' </summary>
   Public Function ConvertWelvinexUnterkonstruktionToMelvaToArtikel(ByVal p_schiene) As Galnelio.Artikel.Artikel
      Return p_schiene
   End Function

   ''' <summary>
   ''' Same late-bound conversion, intended for screws.
   ''' </summary>
   Public Function ConvertWelvinexSchraubeToMelvaToArtikel(ByVal p_Schraube) As Galnelio.Artikel.Artikel
      Return p_Schraube
   End Function

   ''' <summary>
   ''' Same late-bound conversion, intended for hooks; a Nothing argument comes back as Nothing.
   ''' </summary>
   Public Function ConvertWelvinexHackenToMelvaToArtikel(ByVal p_hacken) As Galnelio.Artikel.Artikel
      Return p_hacken
   End Function


#End Region


End Module
