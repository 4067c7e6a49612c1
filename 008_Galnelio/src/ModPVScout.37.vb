' Connects the main and settings dialogs' PV module events to the project, the settings and the
' module database. Filter lists from the main dialog are stored in the project. When a filter is
' read back, the code picks one: the filter passed in, the settings' named default in expert mode,
' or a new filter. The database is presorted with that filter and written to the GUI through
' delegate callbacks that arrive typed as Object. Selecting a module uses the module choice's
' current module, or the settings' default if it has none. Helper functions search the module
' distributor database by input count and return the Clone() of the chosen entry.
Imports Microsoft.Synchronization
Imports Microsoft.Synchronization.Files
Imports Galnelio.Artikel
Imports Galnelio.Auslegung
Imports Galnelio.DateienVerwalter
Imports Galnelio.Lastberechnung
Imports Galnelio.Meldung
Imports Galnelio.PVGenerator
Imports Galnelio.Typ
Imports Galnelio.Wirtschaftlichkeit
Imports Galnelio.WetterdatenSynthese

'IMPORTANT!!! when REMOVING reference to this namespace we will
'get the error "Keyword not recognised". This can happen if the
'VB file is reloaded from disk without an assembly reference
Imports PVscout.CAD
Imports PVscout.Dachzeichnung
Imports PVscout.Galnelio.Druck

Partial Public Module ModPVscout


#Region "Projekt - these should all be read only"
#End Region

#Region "Datenbanken - these should all be read only"

#End Region

#Region "Private getter/setter for module variables"
  Private WithEvents m_auslegungsBackgroundWorker As System.ComponentModel.BackgroundWorker
#End Region

#Region "procedures that are called when the user has selected something in the GUI"
#Region "Modul"
  ''' <summary>
  ''' Only the list argument is kept, replacing the project's filter list; the single filter in
  ''' p_filter is ignored.
  ''' </summary>
  Private Sub g_dlgMain_schreibeDiePVFilterInsProjekt(ByVal sender As Object, ByVal p_filter As Object, ByVal p_liste As Object) Handles g_dlgMain.speicherPVModuleFilterInProjekt
    PVModuleFilterListe = p_liste
  End Sub

  Private Sub g_dlgPSetting_schreibeDiePVFilterInsProjekt(ByVal sender As Object, ByVal p_filter As Object)
    'do nothing
  End Sub

  ''' <summary>
  ''' Resolves which filter to show and hands schreibePVModulFilterAufGui six things: the filter,
  ''' the modules it presorts, the whole database, the filter list, a flag and a filter name.
  ''' </summary>
  Private Sub PVModuleFilterAufGuiSchreiben(ByVal aktuellerFilter As Object, _
                                            ByVal p_func As Object)
    Dim l_listFilters As FilterPVModulListe = Nothing
    Dim l_currentFilter As FilterPVModule = Nothing

    ' CType leaves Nothing as Nothing, and the expert-mode branch below checks for that; any other
    ' non-list object throws InvalidCastException.
    l_listFilters = CType(PVModuleFilterListe, FilterPVModulListe)

    If (aktuellerFilter IsNot Nothing) Then
      ' A filter supplied by the caller is shown with flag True and no name. It is cast to
      ' FilterPVModule, so it must be one.
      schreibePVModulFilterAufGui(p_func, aktuellerFilter,
                                  konvertierePVModulListe(CType(aktuellerFilter, FilterPVModule).PVModuleVorsortieren(getPVModulDatabase(), 0)),
                                  konvertierePVModulListe(getPVModulDatabase()),
                                  l_listFilters, True, String.Empty)

    Else
      l_currentFilter = Nothing

      ' The settings' default filter is looked up only in expert mode with an existing filter
      ' list; in every other case a new filter is shown.
      If (g_SettingsApplication.ExpertenMode AndAlso l_listFilters IsNot Nothing) Then
        l_currentFilter = CType(l_listFilters.getFilter(g_SettingsApplication.DefaultPVFilterName), FilterPVModule)

        ' The default name is not in the list, so a fresh filter is shown with flag False and an
        ' empty name.
        If (l_currentFilter Is Nothing) Then
          l_currentFilter = New FilterPVModule
          schreibePVModulFilterAufGui(p_func, l_currentFilter,
                                      konvertierePVModulListe(l_currentFilter.PVModuleVorsortieren(getPVModulDatabase(), 0)),
                                      konvertierePVModulListe(getPVModulDatabase()),
                                      l_listFilters, False, String.Empty)
        Else
          schreibePVModulFilterAufGui(p_func, l_currentFilter,
                                      konvertierePVModulListe(l_currentFilter.PVModuleVorsortieren(getPVModulDatabase(), 0)),
                                      konvertierePVModulListe(getPVModulDatabase()),
                                      l_listFilters,
                                      g_SettingsApplication.ExpertenMode,
                                      g_SettingsApplication.DefaultPVFilterName)
        End If

      Else
        ' Two separate new FilterPVModule instances are made here: one is passed as the filter and
        ' the other only produces the presorted list.
        schreibePVModulFilterAufGui(p_func, New FilterPVModule,
                                    konvertierePVModulListe(New FilterPVModule().PVModuleVorsortieren(getPVModulDatabase(), 0)),
                                    konvertierePVModulListe(getPVModulDatabase()),
                                    l_listFilters, False, String.Empty)
      End If

    End If

  End Sub

  Private Sub LesePVModuleFilterVonProjekt(ByVal sender As Object, ByVal aktuellerFilter As Object, ByVal p_func As Object) Handles g_dlgMain.LesePVModuleFilterVonProjekt
    PVModuleFilterAufGuiSchreiben(aktuellerFilter, p_func)
  End Sub

  ''' <summary>
  ''' Passing Nothing forces PVModuleFilterAufGuiSchreiben to resolve the filter from the
  ''' application settings.
  ''' </summary>
  Private Sub LesePVModuleFilterVonProjektProgrammSettings(ByVal sender As Object, ByVal p_func As Object)
    PVModuleFilterAufGuiSchreiben(Nothing, p_func)
  End Sub


  ''' <summary>
  ''' The database is fetched once. The modules presorted by the given filter, or by a new filter
  ''' when none is given, are handed to the dialog's schreibeWerte callback.
  ''' </summary>
  Private Sub g_dlgMain_UserAuswahlModultyp_SchreibeWerteAufGui(ByVal sender As Object, ByVal p_filter As Object, ByVal func As Object) Handles g_dlgMain.SchreibePVModuleAufGui
    Dim l_pvModulDatenbank As List(Of Galnelio.Artikel.PVModul) = getPVModulDatabase()

    If (p_filter IsNot Nothing) Then
      Dim frmUserAuswahlModul As UserAuswahlModul.schreibeWerte = CType(func, UserAuswahlModul.schreibeWerte)
      frmUserAuswahlModul.Invoke(CType(p_filter, FilterPVModule).PVModuleVorsortieren(l_pvModulDatenbank, 0))

    Else
      Dim frmUserAuswahlModul As UserAuswahlModul.schreibeWerte = CType(func, UserAuswahlModul.schreibeWerte)
      frmUserAuswahlModul.Invoke(New FilterPVModule().PVModuleVorsortieren(l_pvModulDatenbank, 0))

    End If
  End Sub

  ''' <summary>
  ''' Unlike the main-dialog handler, this one has no fallback and casts p_filter directly to
  ''' FilterPVModule before presorting.
  ''' </summary>
  Private Sub g_dlgPSetting_UserAuswahlModultyp_SchreibeWerteAufGui(ByVal sender As Object, ByVal p_filter As Object, ByVal func As Object)
    Dim frmUserAuswahlModul As UserAuswahlModul.schreibeWerte = CType(func, UserAuswahlModul.schreibeWerte)
    frmUserAuswahlModul.Invoke(CType(p_filter, FilterPVModule).PVModuleVorsortieren(getPVModulDatabase(), 0))
  End Sub


  Private Sub g_dlgMain_UserAuswahlModultyp_SelektierePVModulAufGui(ByVal sender As Object, ByVal func As Object) Handles g_dlgMain.SelektierePVModulAufGui
    'hier muss abgefragt werden, ob a) die Umgebung selektiert ist. Dann soll das Modul im Dialog angezeigt werden
    'oder doch umgebung 0 
    Dim l_Dachzeichnung As PVscout.Dachzeichnung.DatenDachzeichnung = Nothing

    ' The roof drawing step runs only while no module choice exists. g_frmSolarmoduleUebersicht is
    ' typed Object, so DachzeichnungDialog and selectedUserGroup are resolved late, at run time.
    If (g_MW Is Nothing) Then
      If (g_frmSolarmoduleUebersicht.DachzeichnungDialog.selectedUserGroup IsNot Nothing) Then
        If (TypeOf g_frmSolarmoduleUebersicht.DachzeichnungDialog.selectedUserGroup Is GUI.PVGenerator.UserDachZeichnung) Then
          'nur 1-Dachzeichnung unterstuetzt
          If (CType(g_frmSolarmoduleUebersicht.DachzeichnungDialog.selectedUserGroup, GUI.PVGenerator.UserDachZeichnung).Generator Is Nothing) Then
            ' A selected drawing without a generator gets an empty DatenDachzeichnung, and the
            ' selected roof ID is reset to 0.
            l_Dachzeichnung = New PVscout.Dachzeichnung.DatenDachzeichnung()
            g_projekt.aktuelleUmgebung.setDachzeichnung(l_Dachzeichnung)
            g_selectedDachID = 0
          Else
            ' Otherwise the generator builds the drawing from its own Dachtyp (arguments False,
            ' True), and its DachID becomes the selected roof ID.
            g_projekt.aktuelleUmgebung.setDachzeichnung(CType(g_frmSolarmoduleUebersicht.DachzeichnungDialog.selectedUserGroup, GUI.PVGenerator.UserDachZeichnung).Generator.erzeugeDachzeichnung(CType(g_frmSolarmoduleUebersicht.DachzeichnungDialog.selectedUserGroup, GUI.PVGenerator.UserDachZeichnung).Generator.Dachtyp, False, True))
            g_selectedDachID = CType(g_frmSolarmoduleUebersicht.DachzeichnungDialog.selectedUserGroup, GUI.PVGenerator.UserDachZeichnung).Generator.DachID
          End If
        End If
      End If
    End If

    ' The settings' default module is stored in the module choice, so later calls keep selecting
    ' it until another module is set.
    If (g_MW.Modulwerte Is Nothing) Then
      g_MW.setPVModul(getStandardPVModul())
    End If

    selektierePVModul(func, CType(g_MW.Modulwerte, Galnelio.Artikel.PVModul))

  End Sub

  Private Sub g_dlgPSetting_UserAuswahlModultyp_SelektierePVModulAufGui(ByVal sender As Object, ByVal func As Object)
    selektierePVModul(func, g_SettingsApplication.PVModul)
  End Sub
#End Region '-------------------------------------------------------------------

#End Region

#Region "event handler helper functions"

  ''' <summary>
  ''' Returns a clone of the distributor with the most inputs, or Nothing if the database is Nothing
  ''' or empty. With strict "&gt;" the first of equal maxima wins: inputs 4, 8, 8, 6 give a clone of
  ''' the first 8.
  ''' </summary>
  Public Function getMaxModulverteilerAusDB() As Galnelio.Artikel.Modulverteiler
    Dim l_Modulverteilerliste As List(Of PVscout.Artikel.Modulverteiler) = Nothing
    Dim l_maxmodulverteiler As Galnelio.Artikel.Modulverteiler = Nothing

    l_maxmodulverteiler = Nothing

    l_Modulverteilerliste = getModulverteilerDatabase()

    If l_Modulverteilerliste Is Nothing Then Return l_maxmodulverteiler
    'gibt es mehrere Modulvert.
    For Each l_modV As Galnelio.Artikel.Modulverteiler In l_Modulverteilerliste
      If (l_maxmodulverteiler Is Nothing) Then
        ' The first entry becomes the starting candidate. It is then compared with itself, which
        ' is not greater, so it is not cloned twice.
        l_maxmodulverteiler = CType(l_modV.Clone(), Galnelio.Artikel.Modulverteiler)
      End If

      If (l_modV.anzahlEingaenge > l_maxmodulverteiler.anzahlEingaenge) Then
        l_maxmodulverteiler = CType(l_modV.Clone(), Galnelio.Artikel.Modulverteiler)
      End If
    Next

    Return l_maxmodulverteiler
  End Function


  ''' <summary>
  ''' The first entry is the starting candidate whatever its monitoring flag. Later entries replace
  ''' it only if they have more inputs and a matching Stringueberwachung. Example with
  ''' p_mitueberwachung True and p_maxanzahleingaenge True on [4 unmonitored, 6 monitored, 8
  ''' monitored]: start at 4, 6 is taken (counter 6), then 8 is taken because 6 &lt;= 8.
  ''' </summary>
  Public Function getMaxModulverteilerAusDB(ByVal p_mitueberwachung As Boolean, ByVal p_maxanzahleingaenge As Boolean) As Galnelio.Artikel.Modulverteiler
    Dim maxAnzahlEingaenge As Integer = 0
    Dim l_Modulverteilerliste As List(Of PVscout.Artikel.Modulverteiler) = Nothing
    Dim l_maxmodulverteiler As Galnelio.Artikel.Modulverteiler = Nothing

    l_maxmodulverteiler = Nothing

    l_Modulverteilerliste = getModulverteilerDatabase()

    If l_Modulverteilerliste Is Nothing Then Return l_maxmodulverteiler
    'gibt es mehrere Modulvert.
    For Each l_modV As Galnelio.Artikel.Modulverteiler In l_Modulverteilerliste
      If (l_maxmodulverteiler Is Nothing) Then
        l_maxmodulverteiler = CType(l_modV.Clone(), Galnelio.Artikel.Modulverteiler)
      End If

      If (l_modV.anzahlEingaenge > l_maxmodulverteiler.anzahlEingaenge) AndAlso (l_modV.Stringueberwachung = p_mitueberwachung) Then
        If (p_maxanzahleingaenge) Then
          If (maxAnzahlEingaenge <= l_modV.anzahlEingaenge) Then
            l_maxmodulverteiler = CType(l_modV.Clone(), Galnelio.Artikel.Modulverteiler)
            maxAnzahlEingaenge = l_modV.anzahlEingaenge
          End If
        ElseIf (maxAnzahlEingaenge >= l_modV.anzahlEingaenge) Then
          l_maxmodulverteiler = CType(l_modV.Clone(), Galnelio.Artikel.Modulverteiler)
          maxAnzahlEingaenge = l_modV.anzahlEingaenge
        End If
      End If

    Next

    Return l_maxmodulverteiler

  End Function

  ''' <summary>
  ''' Among entries with at least p_minAnzEingaenge inputs, returns a clone of the one with the
  ''' fewest, or Nothing if none qualifies. With "&lt;=" the last of equal minima wins: minimum 5 on
  ''' inputs 4, 8, 6, 6 skips 4, starts at 8, then ends on the second 6.
  ''' </summary>
  Public Function getModulverteilermitMinAnzEingaenge(ByVal p_minAnzEingaenge As Integer) As Galnelio.Artikel.Modulverteiler
    Dim l_Modulverteilerliste As List(Of PVscout.Artikel.Modulverteiler) = Nothing
    Dim l_max_modulverteiler As Galnelio.Artikel.Modulverteiler = Nothing

    l_max_modulverteiler = Nothing
    l_Modulverteilerliste = getModulverteilerDatabase()

    If l_Modulverteilerliste Is Nothing Then Return l_max_modulverteiler

    'gibt es mehrere Modulvert.
    For Each l_modV As Galnelio.Artikel.Modulverteiler In l_Modulverteilerliste
      If (p_minAnzEingaenge <= l_modV.anzahlEingaenge) Then 'Falls MaxAnzahlEingänge großer als vorgegebene Anzahl
        If (l_max_modulverteiler Is Nothing) Then
          l_max_modulverteiler = CType(l_modV.Clone(), Galnelio.Artikel.Modulverteiler)
        End If

        ' The first qualifying entry passes its own "<=" test, so it is cloned a second time right
        ' after being seeded.
        If (l_modV.anzahlEingaenge <= l_max_modulverteiler.anzahlEingaenge) Then
          l_max_modulverteiler = CType(l_modV.Clone(), Galnelio.Artikel.Modulverteiler)
        End If
      End If

    Next

    Return l_max_modulverteiler

  End Function

  ''' <summary>
  ''' Works like the two-argument overload, except that an entry must also have at least
  ''' p_minAnzEingaenge inputs to replace the candidate.
  ''' </summary>
  Public Function getMaxModulverteilerAusDB(ByVal p_minAnzEingaenge As Integer,
                                            ByVal p_mitueberwachung As Boolean,
                                            ByVal p_maxanzahleingaenge As Boolean) As Galnelio.Artikel.Modulverteiler
    Dim maxAnzahlEingaenge As Integer = 0
    Dim l_Modulverteilerliste As List(Of PVscout.Artikel.Modulverteiler) = Nothing
    Dim l_maxmodulverteiler As Galnelio.Artikel.Modulverteiler = Nothing

    l_maxmodulverteiler = Nothing

    l_Modulverteilerliste = getModulverteilerDatabase()
    If l_Modulverteilerliste Is Nothing Then Return l_maxmodulverteiler
    'gibt es mehrere Modulvert.
    For Each l_modV As Galnelio.Artikel.Modulverteiler In l_Modulverteilerliste
      ' The starting candidate is taken before the minimum and monitoring tests. Example: minimum
      ' 6 on [4, 5] returns a clone of the 4-input entry.
      If (l_maxmodulverteiler Is Nothing) Then
        l_maxmodulverteiler = CType(l_modV.Clone(), Galnelio.Artikel.Modulverteiler)
      End If

      If (p_minAnzEingaenge <= l_modV.anzahlEingaenge) Then 'Falls MaxAnzahlEingänge großer als vorgegebene Anzahl
        If (l_modV.anzahlEingaenge > l_maxmodulverteiler.anzahlEingaenge) AndAlso (l_modV.Stringueberwachung = p_mitueberwachung) Then
          If (p_maxanzahleingaenge) Then
            'max, suche größtes Element
            If (maxAnzahlEingaenge <= l_modV.anzahlEingaenge) Then
              l_maxmodulverteiler = CType(l_modV.Clone(), Galnelio.Artikel.Modulverteiler)
              maxAnzahlEingaenge = l_modV.anzahlEingaenge
            End If
          ElseIf (maxAnzahlEingaenge >= l_modV.anzahlEingaenge) Then
            l_maxmodulverteiler = CType(l_modV.Clone(), Galnelio.Artikel.Modulverteiler)
            maxAnzahlEingaenge = l_modV.anzahlEingaenge
          End If
        End If
      End If
    Next

    Return l_maxmodulverteiler

  End Function

#End Region


#Region "Modulauswahl (aus den Aufrufern geschrieben)"

  ' The module values the module choice works on (the module chosen
  ' last); the module choice starts with none.
  Public Class Modulwahl
    ''' <summary>
    ''' Holds the module the module choice currently works on. It stays Nothing until setPVModul is
    ''' called.
    ''' </summary>
    Public Property Modulwerte As Galnelio.Artikel.PVModul
    Public Sub setPVModul(ByVal p_PVModul As Galnelio.Artikel.PVModul)
      Modulwerte = p_PVModul
    End Sub
  End Class
  ''' <summary>
  ''' Created together with the module, so the roof drawing branch in the selection handler is
  ''' skipped while this instance exists.
  ''' </summary>
  Private g_MW As New Modulwahl

  ' The module overview of an older main window; this program has none,
  ' so it is only read while no module choice exists (never).
  Private g_frmSolarmoduleUebersicht As Object

  ' The standard module is the settings' default module ...
  Private Function getStandardPVModul() As Galnelio.Artikel.PVModul
    Return g_SettingsApplication.getDefaultModul()
  End Function

  ' ... and a module is selected on the module choice by handing it to the choice's callback.
  Private Sub selektierePVModul(ByVal p_func As Object, ByVal p_PVModul As Galnelio.Artikel.PVModul)
    ' p_func must be a UserAuswahlModul.selektierePVModul delegate; any other object makes CType
    ' throw InvalidCastException before the GUI is called.
    CType(p_func, UserAuswahlModul.selektierePVModul).Invoke(p_PVModul)
  End Sub

#End Region

End Module
