' Loads Calnovia article data from serialized files into module-level lists on first use and
' answers lookups against those lists. Each list getter deserializes from the database path only
' when its cache is Nothing or empty, then sets the manufacturer ID, and sets availability and
' prices only when PreiseUndVerfügbarkeitAktiv() is true. The overloads that take an article
' number or name call the matching list getter, so any lookup can trigger the initial load, and
' they return the first match or Nothing. One rail query filters rails by type, unit and standard
' length, then sorts the result by length in descending order.
Imports Galnelio.Practices
Imports Galnelio.Typ
Imports Galnelio.Interface
Imports Galnelio.Artikel
Imports Galnelio.Sprache
Imports Galnelio.Helper.XML
Imports PVscout.Interfaces
Imports Galnelio.Wirtschaftlichkeit
Imports Galnelio.Web

Partial Module ModDatenbankCalnovia

  ''' <summary>
  ''' Per-kind caches that stay Nothing until their getter first runs; each getter replaces its
  ''' cache with a freshly deserialized list.
  ''' </summary>
  Private Database_CalnoviaArtikel As List(Of Calnovia.Artikel.Artikel)
  Private Database_CalnoviaSchrauben As List(Of Calnovia.Artikel.Schraube)
  Private Database_CalnoviaSchienen As List(Of Calnovia.Artikel.Schiene)
  Private Database_CalnoviaStuetzen As List(Of Calnovia.Artikel.Stuetze)
  Private Database_HakenCalnovia As List(Of Calnovia.Artikel.Haken)
  Private Database_UnterkonstruktionCalnovia As List(Of Calnovia.Artikel.Unterkonstruktion)
  Private DatabaseCalnovia_Klemmen As List(Of Calnovia.Artikel.Klemme)

  ''' <summary>
  ''' Direct-clamping articles have their own cache and load separately from the general article
  ''' list.
  ''' </summary>
  Private Database_CalnoviaDKArtikel As List(Of Calnovia.Artikel.DKArtikel)

  ''' <summary>
  ''' Rail-type cache; unlike the article caches, it gets no manufacturer-ID, availability or price
  ''' step after loading.
  ''' </summary>
  Private DB_SCHIENEN_TYP As List(Of Calnovia.Typ.Schienentyp)
  Private DbErzeuge As Boolean = False

#Region "Database Calnovia - Artikel"

  ''' <summary>
  ''' Gibt einen Calnovia Artikel als Artikel zurück.
  ''' </summary>
  ''' <param name="p_Artikelnummer">Artikelnummer</param>
  Public Function getDatabaseCalnoviaArtikel(ByVal p_Artikelnummer As Object) As Calnovia.Artikel.Artikel
    Dim _liste As List(Of Calnovia.Artikel.Artikel)

    Dim _a As Calnovia.Artikel.Artikel

    ' Going through the list getter means the first lookup also performs the initial load.
    _liste = getDatabaseArtikelCalnovia()

    If _liste Is Nothing Then Return Nothing

    For Each _a In _liste
      ' Both operands are Object, so this comparison is resolved at run time; the loop returns the
      ' first matching entry, and any later duplicates are never reached.
      If Not _a.Artikelnummer = p_Artikelnummer Then Continue For
      If Not TypeOf (_a) Is Calnovia.Artikel.Artikel Then Continue For
      Return _a
    Next

    Return Nothing

  End Function

  ''' <summary>
  ''' Die defaultmäßige Funktion zur Datenbank Calnovia - Artikel
  ''' </summary>
  Public Function getDatabaseArtikelCalnovia() As List(Of Calnovia.Artikel.Artikel)

    ' An empty list counts as not loaded, so if deserialization yields no entries, every later
    ' call deserializes the file again.
    If Database_CalnoviaArtikel Is Nothing OrElse Database_CalnoviaArtikel.Count = 0 Then

      Database_CalnoviaArtikel = New List(Of Calnovia.Artikel.Artikel)
      Serialisation(Of List(Of Calnovia.Artikel.Artikel)).startDeSerialize(getPfadDatabaseInklDirectorySeparatorChar, Database_CalnoviaArtikel)
      ' The manufacturer ID is set before availability and prices, and the availability and price
      ' steps run only when PreiseUndVerfügbarkeitAktiv() is true at load time.
      SetzeLive_HerstellerID(Database_CalnoviaArtikel)
      If PreiseUndVerfügbarkeitAktiv() Then
        SetzteVerfuegbarkeit(Database_CalnoviaArtikel)
        SetNeuePreiseAusDb(Database_CalnoviaArtikel)
      End If

    End If
    Return Database_CalnoviaArtikel
  End Function
  ''' <summary>
  ''' Same search as getDatabaseCalnoviaArtikel but without the type check; _a stays Nothing when no
  ''' article number matches.
  ''' </summary>
  Public Function getDatabaseArtikelCalnovia(ByVal artnum As Object) As Calnovia.Artikel.Artikel
    Dim _a As Calnovia.Artikel.Artikel = Nothing

    For Each item In getDatabaseArtikelCalnovia()

      If artnum = item.Artikelnummer Then
        _a = item
        Exit For
      End If

    Next

    Return _a

  End Function
#End Region

#Region "Database Calnovia DK - Artikel"

  ''' <summary>
  ''' Gibt einen Calnovia Artikel als Artikel zurück.
  ''' </summary>
  ''' <param name="p_ArtikelNummer">Artikelnummer</param>
  Public Function getDatabaseDKArtikelCalnovia(ByVal p_ArtikelNummer As Object) As Calnovia.Artikel.DKArtikel
    Dim _a As Calnovia.Artikel.DKArtikel
    Dim _DK_List = getDatabaseDKArtikelCalnovia()

    If _DK_List Is Nothing Then
      Return Nothing
    End If

    ' The first DK article whose number matches is returned, otherwise Nothing.
    For Each _a In _DK_List
      If Not _a.Artikelnummer = p_ArtikelNummer Then Continue For
      Return _a
    Next
    Return Nothing
  End Function

  ''' <summary>
  ''' Die defaultmäßige Funktion zur Datenbank Calnovia - Artikel für Direktklemmung
  ''' </summary>
  Function getDatabaseDKArtikelCalnovia() As List(Of Calnovia.Artikel.DKArtikel)

    ' Same lazy-load pattern as the general article list, including a reload whenever the cached
    ' list is empty.
    If Database_CalnoviaDKArtikel Is Nothing OrElse Database_CalnoviaDKArtikel.Count = 0 Then

      Database_CalnoviaDKArtikel = New List(Of Calnovia.Artikel.DKArtikel)
      Serialisation(Of List(Of Calnovia.Artikel.DKArtikel)).startDeSerialize(getPfadDatabaseInklDirectorySeparatorChar, Database_CalnoviaDKArtikel)
      SetzeLive_HerstellerID(Database_CalnoviaDKArtikel)
      If PreiseUndVerfügbarkeitAktiv() Then
        SetzteVerfuegbarkeit(Database_CalnoviaDKArtikel)
        SetNeuePreiseAusDb(Database_CalnoviaDKArtikel)
      End If

    End If
    Return Database_CalnoviaDKArtikel
  End Function


#End Region

#Region "Schienen"
  ''' <summary>
  ''' Screws are cached and loaded here with the same pattern as the rails.
  ''' </summary>
  Public Function getDatabaseSchraubenCalnovia() As List(Of Calnovia.Artikel.Schraube)
    If Database_CalnoviaSchrauben Is Nothing OrElse Database_CalnoviaSchrauben.Count = 0 Then
      Database_CalnoviaSchrauben = New List(Of Calnovia.Artikel.Schraube)
      Serialisation(Of List(Of Calnovia.Artikel.Schraube)).startDeSerialize(getPfadDatabaseInklDirectorySeparatorChar, Database_CalnoviaSchrauben)
      SetzeLive_HerstellerID(Database_CalnoviaSchrauben)
      If PreiseUndVerfügbarkeitAktiv() Then
        SetzteVerfuegbarkeit(Database_CalnoviaSchrauben)
        SetNeuePreiseAusDb(Database_CalnoviaSchrauben)
      End If
    End If
    Return Database_CalnoviaSchrauben
  End Function
  Public Function getDatabaseSchraubenCalnovia(ByVal p_ArtNum As Object) As Calnovia.Artikel.Schraube
    Dim _a As Calnovia.Artikel.Schraube = Nothing

    ' For Each reuses _a as its loop variable, so the initial Nothing only matters if the list is
    ' empty, and the final Return Nothing covers that case.
    For Each _a In getDatabaseSchraubenCalnovia()
      If Not _a.Artikelnummer = p_ArtNum Then Continue For
      Return _a
    Next

    Return Nothing

  End Function
  Public Function getDatabaseSchieneCalnovia() As List(Of Calnovia.Artikel.Schiene)
    If Database_CalnoviaSchienen Is Nothing OrElse Database_CalnoviaSchienen.Count = 0 Then
      Database_CalnoviaSchienen = New List(Of Calnovia.Artikel.Schiene)
      Serialisation(Of List(Of Calnovia.Artikel.Schiene)).startDeSerialize(getPfadDatabaseInklDirectorySeparatorChar, Database_CalnoviaSchienen)
      SetzeLive_HerstellerID(Database_CalnoviaSchienen)
      If PreiseUndVerfügbarkeitAktiv() Then
        SetzteVerfuegbarkeit(Database_CalnoviaSchienen)
        SetNeuePreiseAusDb(Database_CalnoviaSchienen)
      End If
    End If
    Return Database_CalnoviaSchienen
  End Function
  Public Function getDatabaseSchieneCalnovia(ByVal p_artNum As Object) As Calnovia.Artikel.Schiene
    Dim _a As Calnovia.Artikel.Schiene = Nothing

    For Each _a In getDatabaseSchieneCalnovia()
      If Not _a.Artikelnummer = p_artNum Then Continue For
      ' The type test runs after the number comparison, so a matching entry that is not a Schiene
      ' is skipped and the search continues.
      If Not TypeOf (_a) Is Calnovia.Artikel.Schiene Then Continue For
      Return _a
    Next

    Return Nothing
  End Function

  Public Function getSchieneCalnoviaAusDB(p_Artikelnummer As Object) As ITraegerprofil
    ' Returns the rail found by article number typed as ITraegerprofil, or Nothing when no rail
    ' matches.
    Return getDatabaseSchieneCalnovia(p_Artikelnummer)
  End Function

  ''' <summary>
  ''' Die entsprechenden Schienen aus der Artikel-Datenbank ziehen.
  ''' </summary>
  ''' <param name="p_Schienentyp">Nach Typ auswählen oder alle Typen zurückliefern</param>
  ''' <returns>Liste der Schienen</returns>
  Public Function getDatabaseSchieneCalnovia(p_Schienentyp As Object, p_Einheit As Object, p_nur4MSchiene As Boolean, p_pvmodul As Object, p_gestell As Object) As List(Of Calnovia.Artikel.Schiene)
    ' Artikel durchgehen und in geeignete Kanditaten-Liste übertragen
    Dim _kanditaten As List(Of Calnovia.Artikel.Schiene) = New List(Of Calnovia.Artikel.Schiene) ' Kanditaten für Schienen 
    For Each _a In getDatabaseSchieneCalnovia()
      If Not TypeOf _a Is Calnovia.Artikel.Schiene Then Continue For

      Dim _Artikel As Calnovia.Artikel.Schiene = _a
      ' A Nothing p_Schienentyp disables type filtering, so rails of every type pass this check.
      If p_Schienentyp IsNot Nothing AndAlso Not Calnovia.Typ.Schienentyp.Equals(_Artikel.Schienentyp, p_Schienentyp) Then Continue For

      ' Unit and length filtering applies only when the rod-stock setting is on and a unit is
      ' passed; otherwise every rail that passes the type check is added unfiltered.
      If getNurStangenware() AndAlso p_Einheit IsNot Nothing Then
        ' A unit counts as rod or piece only when both its long and short text keys match; any
        ' other unit, including Nothing, skips the rail.
        If _Artikel.Einheit IsNot Nothing AndAlso _Artikel.Einheit.TextKeyLang = Galnelio.Typ.Unit.STANGE.TextKeyLang AndAlso _Artikel.Einheit.TextKeyKurz = Galnelio.Typ.Unit.STANGE.TextKeyKurz Then
        ElseIf _Artikel.Einheit IsNot Nothing AndAlso _Artikel.Einheit.TextKeyLang = Galnelio.Typ.Unit.STUECK.TextKeyLang AndAlso _Artikel.Einheit.TextKeyKurz = Galnelio.Typ.Unit.STUECK.TextKeyKurz Then
        Else
          Continue For
        End If

        If p_nur4MSchiene Then
          ' With p_nur4MSchiene set, only 4000 mm rails are kept.
          If _Artikel.SchienenLaenge_mm = 4000.0 Then
            _kanditaten.Add(_Artikel)
          End If
        Else

          ' Without the 4 m restriction, only 4000, 6000 and 4200 mm rails pass, and any other
          ' length falls through without being added.
          If Not (_Artikel.SchienenLaenge_mm = 4000.0 OrElse _Artikel.SchienenLaenge_mm = 6000.0 OrElse _Artikel.SchienenLaenge_mm = 4200.0) Then

          Else
            _kanditaten.Add(_Artikel)
          End If
        End If

      Else
        _kanditaten.Add(_Artikel)
      End If
    Next

    ' Liste nach Schienenlänge sortieren
    If _kanditaten.Count > 1 Then
      ' Liste nach Schienenlänge sortieren (absteigend)
      ' Die Liste hat mehr als einen Eintrag. Sortierung mittels Bubblesort
      Dim _list As List(Of Calnovia.Artikel.Schiene) = New List(Of Calnovia.Artikel.Schiene)
      _list.AddRange(_kanditaten)

      ' Each position i is swapped with every later longer rail, so the longest remaining rail
      ' ends up at i; for example, 4000, 6000, 4200 becomes 6000, 4000, 4200 after i=0 and 6000,
      ' 4200, 4000 after i=1.
      For i = 0 To _list.Count - 2
        For j = i + 1 To _list.Count - 1

          If _list(i).SchienenLaenge_mm < _list(j).SchienenLaenge_mm Then
            Dim k2 As Calnovia.Artikel.Schiene
            k2 = _list(i)
            _list(i) = _list(j)
            _list(j) = k2
          End If

        Next
      Next

      ' The sorted copy replaces the candidate list, which is returned unchanged when it holds
      ' zero or one rails.
      _kanditaten = _list

    End If

    Return _kanditaten
  End Function

  Public Function getDatabase_CalnoviaSchienentyp() As ICollection(Of Calnovia.Typ.Schienentyp)
    ' Rail types are reloaded on each call while this list is empty, just like the article caches.
    If DB_SCHIENEN_TYP Is Nothing OrElse DB_SCHIENEN_TYP.Count = 0 Then
      DB_SCHIENEN_TYP = New List(Of Calnovia.Typ.Schienentyp)
      Serialisation(Of List(Of Calnovia.Typ.Schienentyp)).startDeSerialize(getPfadDatabaseInklDirectorySeparatorChar, DB_SCHIENEN_TYP)
    End If
    Return DB_SCHIENEN_TYP
  End Function

  Public Function getDatabase_CalnoviaSchienentyp(ByVal p_Bezeichnung As Object) As Calnovia.Typ.Schienentyp
    Dim _st As Calnovia.Typ.Schienentyp = Nothing

    For Each _s In getDatabase_CalnoviaSchienentyp()
      ' Matching is by Bezeichnung with a run-time comparison, and the first match wins.
      If Not _s.Bezeichnung = p_Bezeichnung Then Continue For
      _st = _s
      Exit For
    Next

    Return _st

  End Function

#End Region

#Region "Stützen"

  ''' <summary>
  ''' Supports are cached and loaded with the shared pattern: deserialize, set the manufacturer ID,
  ''' then apply availability and prices only if enabled.
  ''' </summary>
  Public Function getDatabaseStuetzenCalnovia() As List(Of Calnovia.Artikel.Stuetze)
    If Database_CalnoviaStuetzen Is Nothing OrElse Database_CalnoviaStuetzen.Count = 0 Then

      Database_CalnoviaStuetzen = New List(Of Calnovia.Artikel.Stuetze)
      Serialisation(Of List(Of Calnovia.Artikel.Stuetze)).startDeSerialize(getPfadDatabaseInklDirectorySeparatorChar, Database_CalnoviaStuetzen)
      SetzeLive_HerstellerID(Database_CalnoviaStuetzen)
      If PreiseUndVerfügbarkeitAktiv() Then
        SetzteVerfuegbarkeit(Database_CalnoviaStuetzen)
        SetNeuePreiseAusDb(Database_CalnoviaStuetzen)
      End If

    End If
    Return Database_CalnoviaStuetzen
  End Function

  Public Function getDatabaseStuetzenCalnovia(ByVal p_ArtikelNummer As Object) As Calnovia.Artikel.Stuetze
    Dim _a As Calnovia.Artikel.Stuetze = Nothing

    For Each _a In getDatabaseStuetzenCalnovia()
      ' The operands are in reverse order compared with the other lookups, but the result is the
      ' same, namely the first support whose number equals p_ArtikelNummer.
      If Not p_ArtikelNummer = _a.Artikelnummer Then Continue For
      Return _a
    Next

    Return Nothing
  End Function

#End Region

#Region "Dachhaken"
  ''' <summary>
  ''' Roof hooks follow the same lazy-load pattern, so an empty result is loaded again on the next
  ''' call.
  ''' </summary>
  Public Function getDatabaseHakenCalnovia() As List(Of Calnovia.Artikel.Haken)
    If Database_HakenCalnovia Is Nothing OrElse Database_HakenCalnovia.Count = 0 Then

      Database_HakenCalnovia = New List(Of Calnovia.Artikel.Haken)
      Serialisation(Of List(Of Calnovia.Artikel.Haken)).startDeSerialize(getPfadDatabaseInklDirectorySeparatorChar, Database_HakenCalnovia)
      SetzeLive_HerstellerID(Database_HakenCalnovia)
      If PreiseUndVerfügbarkeitAktiv() Then
        SetzteVerfuegbarkeit(Database_HakenCalnovia)
        SetNeuePreiseAusDb(Database_HakenCalnovia)
      End If

    End If
    Return Database_HakenCalnovia
  End Function
  Public Function getDatabaseHakenCalnovia(ByVal p_Artikelnummer As Object) As Calnovia.Artikel.Haken
    Dim _a As Calnovia.Artikel.Haken = Nothing

    ' Returns the first hook with the given article number, or Nothing when the list has no match.
    For Each _a In getDatabaseHakenCalnovia()
      If Not _a.Artikelnummer = p_Artikelnummer Then Continue For
      Return _a
    Next
    Return Nothing
  End Function

#End Region


End Module
