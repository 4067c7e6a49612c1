' Builds the database-editing dialogs for offer data, PV modules, storage units with their
' inverters, and module distributors, and writes the lists those dialogs hand back to XML. Each
' handler loads a user list and a shipped list and passes both to a new form. It then subscribes
' this module's write routines to the form's save events. If FrmMain is the sender, the form's
' show method is attached to a FrmMain event; otherwise the form is shown at once and, on OK, its
' edited list is saved.
Imports Galnelio

Partial Public Module ModPVscout

#Region "Variablen"

    ''' <summary>
    ''' The PV-module, storage and distributor handlers set their matching field to Nothing once
    ''' their own lists are loaded, so these fields hold no list after such a handler has run.
    ''' </summary>
    Private Database_PVModul_PVForum As List(Of Galnelio.Artikel.PVModul)
    Private Database_PVModul_PVscout As List(Of Galnelio.Artikel.PVModul)
    Private Database_Modulverteiler As List(Of PVscout.Artikel.Modulverteiler)
    Private Database_Akku As List(Of Galnelio.Artikel.PvSpeicher)
    ''' <summary>Die Ausgabe für das PV-Forum, die nur die Module des Forums liest; dieses Programm ist sie nicht.</summary>
    Private Is_TU_PVForum As Boolean = False

#End Region

    ''' <summary>
    ''' Each handler that starts timing here ends with PVScoutLocator.StartStopwatchAndTrace, so the
    ''' pair brackets the whole load-and-show sequence.
    ''' </summary>
    Private Sub StartStopwatch()
        PVScoutLocator.StartStopwatch()
    End Sub

#Region "Dialoge kennen FrmMain"

#Region "Angebotsdaten"

    ''' <summary>
    ''' Reads articles, prices, availabilities and the user article-number map before building the
    ''' form. Only articles and prices are tested for Nothing, so availabilities and the map reach
    ''' the form exactly as they were returned.
    ''' </summary>
    Private Sub g_dlgMain_SetzeDatenbankenenAngebotdaten(ByVal sender As Object)

        Dim frmAngebotsdaten As FrmAngebotdaten
        Dim pÄdbAttribute As List(Of Artikel.Artikel)
        Dim p_dbDbPreise As List(Of DbPreise)
        Dim pDbVerfuegbarkeiten As List(Of Verfuegbarkeit)
        Dim pMelvaToArtNr As Dictionary(Of String, List(Of String))

        pÄdbAttribute = getArtikelFuerAngebotsdaten()
        p_dbDbPreise = getDbPreiseDatabase()
        pDbVerfuegbarkeiten = getVerfuegbarkeitDatabase()
        pMelvaToArtNr = BenutzerArtikelnummernKonverter.ArtikelnummerEinlesen

        'Die Artikelliste wird erzeugt, sofern sie von allen benötigten Datenbanken erzeugt
        'werden konnte
        If Not pÄdbAttribute Is Nothing Then
            If Not p_dbDbPreise Is Nothing Then
                'Angebotsdaten-Form wird erzeugt
                frmAngebotsdaten = New FrmAngebotdaten(g_dlgMain, StringTable.Strings.Lookup(82), pÄdbAttribute, p_dbDbPreise, pDbVerfuegbarkeiten, pMelvaToArtNr)
                ' The form raises these three events when it wants to persist data, and each one
                ' is routed to a write routine of this module.
                AddHandler frmAngebotsdaten.SchreibeBenutzerartikelnummernDatenbank, AddressOf schreibeBenutzerArtikelnummernInDB

                AddHandler frmAngebotsdaten.SchreibeNichtVerfuegbarDatenbank, AddressOf schreibeVerfuegbarkeitenInDB
                AddHandler frmAngebotsdaten.SchreibeDbPreiseDatenbank, AddressOf schreibeDbPreiseInDB

                ' From FrmMain the form is not shown now. Its show method joins FrmMain's
                ' Angebotsdaten event, and each further call from FrmMain adds one more
                ' subscription with a new form.
                If TypeOf sender Is FrmMain Then
                    'Formular soll vom MainForm gestartet werden:
                    AddHandler DirectCast(sender, FrmMain).Angebotsdaten, AddressOf frmAngebotsdaten.AngebotsdatenDialogAnzeigen

                Else
                    'Formular wird von einem anderen Handler angefordert
                    StartAngebotsdatenbankDialog(g_dlgMain, frmAngebotsdaten)
                End If
            Else
                ' Missing prices give the same error message as missing articles in the outer
                ' branch.
                Windows.Forms.MessageBox.Show(StringTable.Strings.Lookup(119734), StringTable.Strings.Lookup(127362), Windows.Forms.MessageBoxButtons.OK, Windows.Forms.MessageBoxIcon.Error)
            End If
        Else
            Windows.Forms.MessageBox.Show(StringTable.Strings.Lookup(119734), StringTable.Strings.Lookup(127362), Windows.Forms.MessageBoxButtons.OK, Windows.Forms.MessageBoxIcon.Error)
        End If

    End Sub

#End Region

#Region "PV-Module"

    ''' <summary>
    ''' Dieser Handler wird für On_dlgMain_Datenbank_Angebotsdaten_Aendern_PVModule angemeldet und wird ausgeführt,
    ''' wenn der Benutzer die Eigenschaften der PV-Module ändern möchte.
    ''' </summary>
    ''' <param name="sender">Die Objekt, dass solch ein Event ausgelöst hat.</param>
    Private Sub g_dlgMain_SetzeDatenbankenPVModule(ByVal sender As Object)

        Dim frmPvModule As FrmPVModule
        Dim pBenutzerPVModulListe As List(Of Artikel.PVModul)
        Dim pSolSPVModulListe As List(Of Artikel.PVModul)
        Dim pPVForumPVModulListe As List(Of Artikel.PVModul)

        StartStopwatch()

        ' The shipped list is created before the read so that, if the read leaves it as it is,
        ' AddRange below still has a list to append to.
        pSolSPVModulListe = New List(Of Artikel.PVModul)

        Galnelio.Helper.XML.Serialisation(Of List(Of Artikel.PVModul)).startDeSerialize(getPfadAnwenderDatenInklDirectorySeparatorChar(False), pBenutzerPVModulListe, Helper.XML.enumSerialisationType.xtsExtended, False)

        ' The shipped module database is read only outside the forum edition. In the forum edition
        ' the list ends up holding nothing but the forum modules.
        If Is_TU_PVForum = False Then
            Galnelio.Helper.XML.Serialisation(Of List(Of Artikel.PVModul)).startDeSerialize(pfadLandaNexDatenbanken & c_DateinameDatenbank_PVModule, pSolSPVModulListe, Helper.XML.enumSerialisationType.xtsExtended, False)
        End If

        ' Forum modules are appended to the shipped ones, so the form sees one combined list. For
        ' example, 120 shipped plus 30 forum modules give 150 entries.
        pPVForumPVModulListe = getPVModul_PVForumDatabase()
        If Not pPVForumPVModulListe Is Nothing Then
            pSolSPVModulListe.AddRange(pPVForumPVModulListe)
            ' The field is released after AddRange has copied the forum entries into the combined
            ' list.
            Database_PVModul_PVForum = Nothing
        End If

        ' ########## formular erzeugen ###############
        frmPvModule = New FrmPVModule(g_dlgMain, StringTable.Strings.Lookup(127438), pBenutzerPVModulListe, pSolSPVModulListe, _
                                      getNewPVModulFormForCopy, _
                                      objLanguageString)
        ' Single-module and whole-list saves both end in the user database, through two separate
        ' write routines.
        AddHandler frmPvModule.schreibePVModuleInBenutzerDatenbank, AddressOf schreibeBenutzerModulInDB

        AddHandler frmPvModule.schreibePVModuleListeInBenutzerDatenbank, AddressOf schreibeBenutzerModulListeInDB

        ' Only this local reference is dropped; the form keeps the list it was given in its
        ' constructor.
        pSolSPVModulListe = Nothing

        If TypeOf sender Is FrmMain Then
            'Formular soll vom MainForm gestartet werden:
            AddHandler DirectCast(sender, FrmMain).Datenbank_Eigenschaften_Aendern_PVModule, _
                AddressOf frmPvModule.DialogAnzeigen

        Else
            'Formular wird von einem anderen Handler angefordert
            If (StartEigenschaftenAendernPVModuleDialog(g_dlgMain, frmPvModule) = DialogResult.OK) Then
                ' Only this path sets DialogEditierDaten. The list saved afterwards is the one
                ' read back from the form, not the one passed in.
                DialogEditierDaten = True
                schreibeBenutzerModulListeInDB(g_dlgMain, frmPvModule.PVModulListe)
            End If
        End If

        ' Cleared at the end whichever way the form was started.
        Database_PVModul_PVscout = Nothing

        PVScoutLocator.StartStopwatchAndTrace()

    End Sub

#End Region

#Region "Akkus"

    ''' <summary>
    ''' Dieser Handler wird für On_dlgMain_Datenbank_Angebotsdaten_Aendern_PVSpeicher angemeldet und wird ausgeführt,
    ''' wenn der Benutzer die Eigenschaften der PVSpeicher ändern möchte.
    ''' </summary>
    ''' <param name="sender">Die Objekt, dass solch ein Event ausgelöst hat.</param>
    Private Sub g_dlgMain_SetzeDatenbankenPVSpeicher(ByVal sender As Object)

        Dim frmPvSpeicher As FrmPVSpeicher

        Dim pBenutzerPVSpeicherListeXML As List(Of Artikel.PvSpeicher)
        Dim pMelvaToSpeicherListe As List(Of Artikel.PvSpeicher)

#Region "Wechselrichter"
        Dim pBenutzerWrL As List(Of Artikel.Wechselrichter)
        Dim pMelvaToWechselrichterliste As List(Of PVscout.Artikel.Wechselrichter)

#End Region

        StartStopwatch()

        ' Die mitgelieferte Liste ist leer, solange es ihre Datei nicht gibt (wie bei den PV-Modulen).
        pMelvaToSpeicherListe = New List(Of Artikel.PvSpeicher)
        ' The user storage list is read into an uninitialised variable, so the form receives
        ' whatever the read leaves there.
        Helper.XML.Serialisation(Of List(Of Artikel.PvSpeicher)).startDeSerialize(getPfadAnwenderDatenInklDirectorySeparatorChar(False), pBenutzerPVSpeicherListeXML, Helper.XML.enumSerialisationType.xtsExtended, False)
        ' Shipped storage units go into the pre-created list; by the existing note it stays empty
        ' while its file is missing.
        Helper.XML.Serialisation(Of List(Of Artikel.PvSpeicher)).startDeSerialize(pfadLandaNexDatenbanken & c_DateinameDatenbank_PVSpeicher, pMelvaToSpeicherListe, Helper.XML.enumSerialisationType.xtsExtended, False)
        If Is_TU_PVForum = False Then
            ' getPVSpeicher_PVForumDatabase returns a new empty list, so this AddRange leaves the
            ' count unchanged.
            pMelvaToSpeicherListe.AddRange(getPVSpeicher_PVForumDatabase())
        End If

        Database_Akku = Nothing

        ' The user inverter list is read from the same user-data path as the storage list above.
        Helper.XML.Serialisation(Of List(Of Artikel.Wechselrichter)).startDeSerialize(getPfadAnwenderDatenInklDirectorySeparatorChar(False), pBenutzerWrL, Helper.XML.enumSerialisationType.xtsExtended, False)

        pMelvaToWechselrichterliste = getWechselrichterDatabase()

        ' A fresh PvSpeicher is passed as the form's starting item, where the module handler uses
        ' the settings' default module.
        frmPvSpeicher = New FrmPVSpeicher(g_dlgMain, StringTable.Strings.Lookup(127439), _
                                          pBenutzerPVSpeicherListeXML, pMelvaToSpeicherListe, pBenutzerWrL, pMelvaToWechselrichterliste, _
                                          New Artikel.PvSpeicher(), objLanguageString)
        AddHandler frmPvSpeicher.schreibePVSpeicherInBenutzerDatenbank, AddressOf schreibeBenutzerPVSpeicherInDB

        AddHandler frmPvSpeicher.schreibePVSpeicherListeInBenutzerDatenbank, AddressOf schreibeBenutzerPVSpeicherListeInDB

        ' Inverter edits have two sinks: the user inverter list and the storage-to-inverter
        ' mapping built in schreibeWechselrichterInMelvaTo.
        AddHandler frmPvSpeicher.schreibeWechselrichterInBenutzerDatenbank, AddressOf schreibeWechselrichterInBenutzerDatenbank
        AddHandler frmPvSpeicher.schreibeWechselrichterInMelvaTo, AddressOf schreibeWechselrichterInMelvaTo

        If TypeOf sender Is FrmMain Then
            'Formular soll vom MainForm gestartet werden:
            AddHandler DirectCast(sender, FrmMain).Datenbank_Eigenschaften_Aendern_Akku, _
                AddressOf frmPvSpeicher.DialogAnzeigen

        Else
            'Formular wird von einem anderen Handler angefordert
            If StartEigenschaftenAendernAkkuDialog(g_dlgMain, frmPvSpeicher) = DialogResult.OK Then
                ' On OK only the storage list is saved here; inverter changes reach disk only
                ' through the form's two inverter events.
                schreibeBenutzerPVSpeicherListeInDB(g_dlgMain, frmPvSpeicher.Akkuliste)
            End If
        End If

        PVScoutLocator.StartStopwatchAndTrace()

    End Sub

#End Region

#Region "Modulverteiler"

    ''' <summary>
    ''' Dieser Handler wird für On_dlgMain_Datenbank_Angebotsdaten_Aendern_Modulverteiler angemeldet und wird ausgeführt,
    ''' wenn der Benutzer die Eigenschaften der Modulverteiler ändern möchte.
    ''' </summary>
    ''' <param name="sender">Die Objekt, dass solch ein Event ausgelöst hat.</param>
    Private Sub g_dlgMain_SetzeDatenbankenModulverteiler(ByVal sender As Object)
        Dim frmModulverteiler As FrmModulverteiler
        Dim pBenutzerModulverteilerListe As List(Of Artikel.Modulverteiler)
        Dim pMelvaToModulverteilerListe As List(Of Artikel.Modulverteiler)

        StartStopwatch()
        ' Both variables are cleared explicitly before the reads fill them.
        pMelvaToModulverteilerListe = Nothing
        Database_Modulverteiler = Nothing

        Helper.XML.Serialisation(Of List(Of Artikel.Modulverteiler)).startDeSerialize(getPfadAnwenderDatenInklDirectorySeparatorChar(False), pBenutzerModulverteilerListe, Helper.XML.enumSerialisationType.xtsExtended, False)
        Helper.XML.Serialisation(Of List(Of Artikel.Modulverteiler)).startDeSerialize(pfadLandaNexDatenbanken & c_DateinameDatenbank_Modulverteiler, pMelvaToModulverteilerListe, Helper.XML.enumSerialisationType.xtsExtended, False)

        ' As with storage, a new empty distributor is the form's starting item.
        frmModulverteiler = New FrmModulverteiler(g_dlgMain, StringTable.Strings.Lookup(127547), pBenutzerModulverteilerListe, pMelvaToModulverteilerListe, New Artikel.Modulverteiler, objLanguageString)


        AddHandler frmModulverteiler.schreibeModulverteilerInBenutzerDatenbank, AddressOf bew
        AddHandler frmModulverteiler.schreibeModulverteilerListeInBenutzerDatenbank, AddressOf schreibeBenutzerModulverteilerListeInDB

        If TypeOf sender Is FrmMain Then
            'Formular soll vom MainForm gestartet werden:
            AddHandler DirectCast(sender, FrmMain).Datenbank_Eigenschaften_Aendern_Modulverteiler, AddressOf frmModulverteiler.DialogAnzeigen
        Else
            'Formular wird von einem anderen Handler angefordert
            If StartEigenschaftenAendernModulverteilerDialog(g_dlgMain, frmModulverteiler) = DialogResult.OK Then
                ' Saves the list the form holds after editing, mirroring the storage and module
                ' handlers.
                schreibeBenutzerModulverteilerListeInDB(g_dlgMain, frmModulverteiler.Modulverteilerliste)
            End If
        End If

        PVScoutLocator.StartStopwatchAndTrace()

    End Sub

#End Region

#End Region

#Region "Dialoge reichen Events weiter"

    ''' <summary>
    ''' Serialises the whole list on every call, so each save replaces the file's previous contents.
    ''' </summary>
    Private Sub schreibeBenutzerModulListeInDB(ByVal sender As Object, ByVal p_BenutzerPVModulListe As List(Of Artikel.PVModul))
        Helper.XML.Serialisation(Of List(Of Artikel.PVModul)).startSerialize(getPfadAnwenderDatenInklDirectorySeparatorChar(False), p_BenutzerPVModulListe, Helper.XML.enumSerialisationType.xtsExtended, False)
    End Sub

    Private Sub schreibeWechselrichterInBenutzerDatenbank(ByVal sender As Object, ByVal p_BenutzerWrL As List(Of Artikel.Wechselrichter))
        Helper.XML.Serialisation(Of List(Of Artikel.Wechselrichter)).startSerialize(getPfadAnwenderDatenInklDirectorySeparatorChar(False), p_BenutzerWrL, Helper.XML.enumSerialisationType.xtsExtended, False)
    End Sub

    ''' <summary>
    ''' Turns each inverter into a SpeicherWechselrichterZuordnung that holds only its article
    ''' number, its WrMitPvSpeicher flag and its combinable storage numbers, then serialises the
    ''' resulting list. An empty input writes an empty list, and Nothing makes the For Each throw a
    ''' NullReferenceException.
    ''' </summary>
    Private Sub schreibeWechselrichterInMelvaTo(ByVal sender As Object, ByVal p_MelvaToWrL As List(Of PVscout.Artikel.Wechselrichter))
        Dim pSpeicherWechselrichterListe As New List(Of PVscout.Artikel.SpeicherWechselrichterZuordnung)
        Dim pZuordnung As PVscout.Artikel.SpeicherWechselrichterZuordnung
        For Each pWr As PVscout.Artikel.Wechselrichter In p_MelvaToWrL
            pZuordnung = New PVscout.Artikel.SpeicherWechselrichterZuordnung
            ' The cast to Artikel.Artikel is needed to reach Artikelnummer, which becomes the
            ' mapping's key.
            pZuordnung.Key = DirectCast(pWr, Artikel.Artikel).Artikelnummer
            pZuordnung.WrMitPvSpeicher = pWr.WrMitPvSpeicher
            ' When an inverter has no combinable storage list, the mapping's list is left as a new
            ' SpeicherWechselrichterZuordnung sets it.
            If pWr.KombinierbarePvSpeicher IsNot Nothing Then
                ' The article numbers are copied into a new list, so later edits to the inverter's
                ' own list do not change the mapping.
                pZuordnung.KombinierbarePvSpeicher = New List(Of String)
                For Each strPvSpeicherArtNr As String In pWr.KombinierbarePvSpeicher
                    pZuordnung.KombinierbarePvSpeicher.Add(strPvSpeicherArtNr)
                Next
            End If
            pSpeicherWechselrichterListe.Add(pZuordnung)
        Next
        ' One mapping per inverter, in input order; for example, three inverters give three
        ' entries.
        Helper.XML.Serialisation(Of List(Of PVscout.Artikel.SpeicherWechselrichterZuordnung)).startSerialize(getPfadAnwenderDatenInklDirectorySeparatorChar(False), pSpeicherWechselrichterListe, Helper.XML.enumSerialisationType.xtsExtended, False)
    End Sub

    Private Sub schreibeBenutzerPVSpeicherListeInDB(ByVal sender As Object, ByVal p_BenutzerPVSpeicherListe As List(Of Artikel.PvSpeicher))
        ' The storage list is written whole, the same way the module list is.
        Helper.XML.Serialisation(Of List(Of Artikel.PvSpeicher)).startSerialize(getPfadAnwenderDatenInklDirectorySeparatorChar(False), p_BenutzerPVSpeicherListe, Helper.XML.enumSerialisationType.xtsExtended, False)
    End Sub

    Private Sub schreibeBenutzerModulverteilerListeInDB(ByVal sender As Object, ByVal p_BenutzerModulverteilerListe As List(Of Artikel.Modulverteiler))
        Helper.XML.Serialisation(Of List(Of Artikel.Modulverteiler)).startSerialize(getPfadAnwenderDatenInklDirectorySeparatorChar(False), p_BenutzerModulverteilerListe, Helper.XML.enumSerialisationType.xtsExtended, False)
    End Sub

#End Region


    ' The module the form for a new (copied) module starts with is the
    ' settings' default module.
    Private Function getNewPVModulFormForCopy() As Galnelio.Artikel.PVModul
        Return g_SettingsApplication.getDefaultModul()
    End Function

    ' The forum's storage list; no forum storage database is named in
    ' the code, so it adds none.
    Private Function getPVSpeicher_PVForumDatabase() As List(Of Artikel.PvSpeicher)
        Return New List(Of Artikel.PvSpeicher)
    End Function

End Module
