' Fills PV module and inverter selection controls and answers two dialog events. Module and
' inverter type combos are built from a given array, filtered by manufacturer and availability,
' and then given a preselection, with the first entry as a fallback. The manufacturer lists are
' built from getWechselrichterDatabase and hold each manufacturer once; the ListView variant is
' sorted by a SortedDictionary. The filter handler passes a prefiltered inverter array to a
' callback. The walkway handler picks the Wartungsgang: the settings value, or a default that caps
' XAbstandBeginnNach_mm for Zenlalio frames.
Option Explicit On
Option Strict On
Option Infer Off

Imports Galnelio.Artikel
Imports Galnelio.Dachzeichnung.Data
Imports Galnelio.PVGenerator

Namespace Global
Partial Public Module ModPVscout

  'Galnelio Applikation


  Public Sub initModulTypen(ByVal p_comboModulTypen As Galnelio.Controls.ComboBox,
                            ByVal hersteller As String,
                            ByVal p_arrPVModule() As Galnelio.Artikel.PVModul)

    ' A Nothing array leaves the combo untouched, so its old items and selection stay.
    If p_arrPVModule IsNot Nothing Then

      p_comboModulTypen.Items.Clear()

      For Each m As Galnelio.Artikel.PVModul In p_arrPVModule

        ' String.Compare with ignoreCase False makes the manufacturer match case-sensitive, and
        ' unavailable modules are never added.
        If String.Compare(hersteller, m.Hersteller, False) = 0 And p_comboModulTypen.Items.IndexOf(m.Typ) = -1 Then

          If m.Verfuegbar Then
            p_comboModulTypen.Items.Add(m)
          End If

        End If

      Next

      ' A module stored in the settings takes priority over the project's module choice; a match
      ' needs both Hersteller and Typ to be equal.
      If g_SettingsApplication.PVModul IsNot Nothing Then

        ' The loop does not stop at a match, so if several items match, the last one stays
        ' selected.
        For i As Int32 = 0 To p_comboModulTypen.Items.Count - 1

          Dim modul As Galnelio.Artikel.PVModul = CType(p_comboModulTypen.Items(i), Galnelio.Artikel.PVModul)

          If modul IsNot Nothing Then

            If String.Equals(modul.Hersteller, g_SettingsApplication.PVModul.Hersteller) Then

              If String.Equals(modul.Typ, g_SettingsApplication.PVModul.Typ) Then
                p_comboModulTypen.SelectedIndex = i
              End If

            End If

          End If

        Next

        ' If the settings module is not in the list, the first item is selected instead, so the
        ' combo is not left empty while it has items.
        If p_comboModulTypen.SelectedIndex = -1 And p_comboModulTypen.Items.Count > 0 Then
          p_comboModulTypen.SelectedIndex = 0
        End If

      Else

        ' The first item is selected in advance, so it stays selected when the project has no
        ' choice or its ModulTyp matches no item's Bezeichnung.
        If p_comboModulTypen.Items.Count > 0 Then
          p_comboModulTypen.SelectedIndex = 0
        End If

        If g_Projekt IsNot Nothing AndAlso g_Projekt.PVModulAuswahl IsNot Nothing Then

          For i As Int32 = 0 To p_comboModulTypen.Items.Count - 1

            Dim modul As Galnelio.Artikel.PVModul = CType(p_comboModulTypen.Items(i), Galnelio.Artikel.PVModul)

            If modul IsNot Nothing AndAlso String.Equals(g_Projekt.PVModulAuswahl.ModulTyp, modul.Bezeichnung) Then
              p_comboModulTypen.SelectedIndex = i
            End If

          Next

        End If

      End If

    End If

  End Sub

  ''' <summary>
  ''' Alle Wechselrichterdatenbanken durchlaufen und nach Herstellern sortieren.
  ''' Danach gegen die Combobox vergleichen und Hersteller einsortieren
  ''' </summary>
  Public Sub initHerstellerFilter(ByRef p_combo As Galnelio.Controls.ComboBox)

    ' The combo is cleared first, so calling this again rebuilds the list instead of appending to
    ' it.
    p_combo.Items.Clear()

    Dim l_gefiltertWR As List(Of PVscout.Artikel.Wechselrichter) = getWechselrichterDatabase()

    ' Nothing entries are skipped, and the order of the manufacturers follows the database order;
    ' availability is not checked here.
    For Each wr As PVscout.Artikel.Wechselrichter In l_gefiltertWR.ToArray()

      If wr Is Nothing Then Continue For

      If Not p_combo.Items.Contains(wr.Hersteller) Then
        p_combo.Items.Add(wr.Hersteller)
      End If

    Next

    If p_combo.SelectedIndex = -1 And p_combo.Items.Count > 0 Then
      p_combo.SelectedIndex = 0
    End If

  End Sub

  ''' <summary>
  ''' Alle Wechselrichterdatenbanken durchlaufen und nach Herstellern sortieren
  ''' </summary>
  Public Sub initHerstellerFilterListView(ByRef p_Listview As Galnelio.Controls.ListView)

    p_Listview.Items.Clear()

    ' Keying by Hersteller sorts the manufacturers with the default string order and keeps only
    ' the first inverter of each.
    Dim dictionaryHersteller As New SortedDictionary(Of String, PVscout.Artikel.Wechselrichter)
    Dim arrWR() As PVscout.Artikel.Wechselrichter = getWechselrichterDatabase().ToArray()

    For Each wr As PVscout.Artikel.Wechselrichter In arrWR

      'MOS-1695
      'wegen "unsauberen" Daten kann es schon zu doppelten kommen
      If wr Is Nothing Then Continue For

      ' Skipping existing keys is needed because SortedDictionary.Add throws on a duplicate key.
      If dictionaryHersteller.Keys.Contains(wr.Hersteller) Then Continue For 'doppelte skippen

      dictionaryHersteller.Add(wr.Hersteller, wr)

    Next

    Dim listItemHersteller As ListViewItem

    'gemäß Sortierung in Listview schreiben
    For Each hersteller As KeyValuePair(Of String, PVscout.Artikel.Wechselrichter) In dictionaryHersteller

      listItemHersteller = New ListViewItem(hersteller.Key)
      ' The Tag carries the first inverter found for this manufacturer, not all of them.
      listItemHersteller.Tag = hersteller.Value
      p_Listview.Items.Add(listItemHersteller)

    Next

  End Sub

  ''' <summary>
  ''' Reads the database itself and fetches it again for each check below.
  ''' </summary>
  Public Sub initWechselrichterHersteller(ByRef p_combo As Galnelio.Controls.ComboBoxLanguageSelfTranslatedClass)

    ' A Nothing or empty database returns before Clear, so the combo keeps its previous items.
    If getWechselrichterDatabase() Is Nothing Then Return

    If getWechselrichterDatabase().Count <= 0 Then
      'Fehler beim Initialisieren der Wechselrichter!
      Return

    End If

    Dim arrWR() As PVscout.Artikel.Wechselrichter = getWechselrichterDatabase().ToArray()

    If arrWR Is Nothing Then Return

    p_combo.Items.Clear()
    ' Sorted is set before any item is added; the array overload below does not set it.
    p_combo.Sorted = True

    For Each wr As PVscout.Artikel.Wechselrichter In arrWR

      'Filtern wenn Hersteller schon einmal eingefügt wurde
      If p_combo.Items.IndexOf(wr.Hersteller) <> -1 Then Continue For

      ' Unavailable inverters are skipped, so a manufacturer whose inverters are all unavailable
      ' does not appear.
      If Not wr.Verfuegbar Then Continue For

      p_combo.Items.Add(wr.Hersteller)

    Next

    If p_combo.SelectedIndex = -1 And p_combo.Items.Count > 0 Then

      p_combo.SelectedIndex = 0

    End If

  End Sub

  ''' <summary>
  ''' Same filtering as above, but on a given array; a Nothing array leaves the combo unchanged.
  ''' </summary>
  Public Sub initWechselrichterHersteller(ByVal p_combo As Galnelio.Controls.ComboBoxLanguageSelfTranslatedClass,
                                          ByVal p_arrWR() As PVscout.Artikel.Wechselrichter)

    If p_arrWR IsNot Nothing Then

      p_combo.Items.Clear()

      For Each wr As PVscout.Artikel.Wechselrichter In p_arrWR

        If p_combo.Items.IndexOf(wr.Hersteller) <> -1 Then Continue For

        If Not wr.Verfuegbar Then Continue For

        p_combo.Items.Add(wr.Hersteller)

      Next

      If p_combo.SelectedIndex = -1 And p_combo.Items.Count > 0 Then

        p_combo.SelectedIndex = 0

      End If

    End If

  End Sub

  ''' <summary>
  ''' Fills the type combo for one manufacturer with inverter objects, one per type, keeping the
  ''' first available inverter of each Typ.
  ''' </summary>
  Public Sub initWechselrichterTypen(ByVal p_combo As Galnelio.Controls.ComboBoxLanguageSelfTranslatedClass,
                                     ByVal hersteller As String,
                                     ByVal p_arrWR() As PVscout.Artikel.Wechselrichter,
                                     ByVal p_SelectDefault As Boolean)

    If p_arrWR IsNot Nothing Then

      p_combo.Items.Clear()

      Dim listTypen As New List(Of String)

      For Each wr As PVscout.Artikel.Wechselrichter In p_arrWR

        If String.Compare(hersteller, wr.Hersteller, False) = 0 And p_combo.Items.IndexOf(wr.Typ) = -1 Then

          ' listTypen records which Typ strings are already added, because the combo holds
          ' inverter objects rather than strings.
          If Not listTypen.Contains(wr.Typ) Then

            If wr.Verfuegbar Then

              listTypen.Add(wr.Typ)
              p_combo.Items.Add(wr)

            End If

          End If

        End If

      Next

      ' With p_SelectDefault False, nothing is selected after a rebuild.
      If p_combo.SelectedIndex = -1 And p_combo.Items.Count > 0 Then

        If p_SelectDefault Then
          p_combo.SelectedIndex = 0
        End If

      End If

    End If

  End Sub

  ''' <summary>
  ''' Each Object parameter is cast to a fixed type (FilterWechselrichter, String, Action of a
  ''' Wechselrichter array), and an argument of another type throws InvalidCastException.
  ''' </summary>
  Private Sub g_dlgMain_WRFilterAuswerten(ByVal sender As Object,
                                          ByVal p_filter As Object,
                                          ByVal p_name As Object,
                                          ByVal func As Object)

    'Übergebende Wechselrichter verkümmern
    CType(func, Action(Of PVscout.Artikel.Wechselrichter())).Invoke(
      CType(p_filter, FilterWechselrichter).WechselrichterVorsortieren(
      getWechselrichterDatabase(), CType(p_name, String)).ToArray())

  End Sub

  ''' <summary>
  ''' The result goes back through the ByRef parameter r_wartungsgang.
  ''' </summary>
  Private Sub g_dlgMain_WartungsgangChanged(ByVal sender As Object, ByVal e As Object, ByRef r_wartungsgang As Wartungsgang)

    ' Result for the early returns, so without a project, without a frame, or with a non-Zenlalio
    ' frame the settings walkway is used unchanged.
    r_wartungsgang = g_SettingsApplication.Wartungsgang

    If g_Projekt Is Nothing Then Return
    If g_Projekt.Gestell Is Nothing Then Return
    If Not TypeOf g_Projekt.Gestell Is PVscout.Gestellsystem.Zenlalio.BasisGestellZenlalio Then Return

    ' The settings walkway is kept only if it exists, is active and starts below 18000 mm.
    If g_SettingsApplication.Wartungsgang IsNot Nothing AndAlso
       g_SettingsApplication.Wartungsgang.istXAktiv AndAlso
       g_SettingsApplication.Wartungsgang.XAbstandBeginnNach_mm < 18000D Then

      r_wartungsgang = g_SettingsApplication.Wartungsgang

    Else

      ' Reached when the settings walkway is missing, inactive or has XAbstandBeginnNach_mm of 18000 or more;
      ' a default with the 18000 limit replaces it. For example, a settings XAbstandBeginnNach_mm of 20000 is
      ' not kept.
      r_wartungsgang = New Wartungsgang(True, False, 400D, 0D, 18000D, 0D)

    End If

    ' Runs after the general rule and overrides it, so the stricter 16000 limit wins. For example,
    ' an active settings XAbstandBeginnNach_mm of 17000 passes the 18000 check above but is replaced here
    ' when Querverlegung is off.
    If TypeOf g_Projekt.Gestell Is PVscout.Gestellsystem.Zenlalio.TRfixEinlagigTrapez Then

      ' With Querverlegung on, the 18000 result from above stays unchanged.
      If Not CType(g_Projekt.Gestell, PVscout.Gestellsystem.Zenlalio.TRfixEinlagigTrapez).Querverlegung Then

        If g_SettingsApplication.Wartungsgang IsNot Nothing AndAlso
           g_SettingsApplication.Wartungsgang.istXAktiv AndAlso
           g_SettingsApplication.Wartungsgang.XAbstandBeginnNach_mm < 16000D Then

          r_wartungsgang = g_SettingsApplication.Wartungsgang

        Else

          r_wartungsgang = New Wartungsgang(True, False, 400D, 0D, 16000D, 0D)

        End If

      End If

    End If

  End Sub

End Module
End Namespace
