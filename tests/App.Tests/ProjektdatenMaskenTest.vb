Imports System.IO
Imports Galnelio.Helper.XML
Imports Xunit

''' <summary>
''' Die Masken des Reiters "Projekt" (Kunden- und Projektdaten), wie das Hauptfenster sie anbindet
''' (FrmMain.addHandlers, ModPVscout.HauptfensterEventsAnbinden): ihre Eingaben landen im Projekt,
''' das Projekt wird gespeichert und wieder geöffnet wie SaveProject und OpenProject es tun.
''' </summary>
Public Class ProjektdatenMaskenTest

    Private Shared ReadOnly privat As Reflection.BindingFlags = Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static
    Private Shared vorherNavigation As Object

    ''' <summary>
    ''' Die Firmeneinstellungen, aus denen die Steuerelemente des Hauptfensters ihre Farben lesen, wie
    ''' der Start sie vor dem Hauptfenster anlegt (initPanelMain: Tooltip, Navigation, Einstellungen);
    ''' gibt die vorigen zurück, endeEinstellungen setzt sie und die Navigation wieder.
    ''' </summary>
    Private Shared Function startEinstellungen() As FirmenEinstellungen
        Dim vorher As FirmenEinstellungen = ModPVscout.c_FirmenEinstellungen
        Dim navigation As Reflection.FieldInfo = GetType(ModPVscout).GetField("navigationsItemListe", privat)
        vorherNavigation = navigation.GetValue(Nothing)
        GetType(ModPVscout).GetMethod("prepareTooltip", privat).Invoke(Nothing, Nothing)
        If vorherNavigation Is Nothing Then
            GetType(ModPVscout).GetMethod("buildNavigation", privat).Invoke(Nothing, Nothing)
        End If
        ModPVscout.c_FirmenEinstellungen = DirectCast(GetType(ModPVscout).GetMethod("doStandardEinstellungenLANDANEX", privat).Invoke(Nothing, Nothing), FirmenEinstellungen)
        Return vorher
    End Function

    Private Shared Sub endeEinstellungen(ByVal p_vorher As FirmenEinstellungen)
        ModPVscout.c_FirmenEinstellungen = p_vorher
        GetType(ModPVscout).GetField("navigationsItemListe", privat).SetValue(Nothing, vorherNavigation)
    End Sub

    ''' <summary>Speichert g_projekt wie SaveProject und liest es wie OpenProject wieder.</summary>
    Private Shared Function gespeichertUndGeoeffnet() As Projekt
        Dim datei As String = Path.Combine(Path.GetTempPath(), "w11_" & Guid.NewGuid().ToString("N") & ".pvs")
        Try
            Assert.True(Serialisierer.Speichere(datei, ModPVscout.g_projekt, enumSerialisationType.XML_SERIALISATION_KOMPRIMIERT, False))
            Dim gelesen As Projekt = Nothing
            Serialisation(Of Projekt).startDeSerialize(datei, gelesen, enumSerialisationType.verschluesselt, False)
            Return gelesen
        Finally
            File.Delete(datei)
        End Try
    End Function

    ''' <summary>
    ''' Die Navigationsschritte "Standort" und "Kundendaten" (ctrlName aus buildNavigation) zeigen im
    ''' Hauptfenster, das seine Masken angelegt hat (initUserControls), die Standort- und die
    ''' Kundenmaske; die Meldung des Inhaltsbereichs (SelectedIDChanged) trägt jeden Schritt in den
    ''' Verlauf ein, statt die Maske erneut zu zeigen (das lief endlos).
    ''' </summary>
    <Fact>
    Public Sub Masken_OeffnenVomNavigationsschritt()
        Dim vorher As Projekt = ModPVscout.g_projekt
        Dim vorherFenster As FrmMain = ModPVscout.g_dlgMain
        Dim einstellungen As FirmenEinstellungen = startEinstellungen()
        Dim verlauf As Reflection.FieldInfo = GetType(ModPVscout).GetField("g_history", privat)
        Dim zaehler As Reflection.FieldInfo = GetType(ModPVscout).GetField("g_historyCounter", privat)
        Dim vorherVerlauf As Object = verlauf.GetValue(Nothing)
        Dim vorherZaehler As Object = zaehler.GetValue(Nothing)
        Try
            ModPVscout.g_projekt = New Projekt()
            verlauf.SetValue(Nothing, Nothing)
            Using hauptfenster As New FrmMain()
                ModPVscout.g_dlgMain = hauptfenster
                ModPVscout.HauptfensterEventsAnbinden(hauptfenster)
                hauptfenster.navUserMainFrameUserContainer.initUserControls()
                ' der Schritt "Standort" nennt die Maske ohne Namen
                hauptfenster.ShowUserCtrl("", False)
                Assert.IsType(Of UserStandort)(hauptfenster.AktivesModul)
                hauptfenster.ShowUserCtrl("Kundendaten", False)
                Assert.IsType(Of UserKundendaten)(hauptfenster.AktivesModul)
                Assert.Equal({"", "Kundendaten"}, DirectCast(verlauf.GetValue(Nothing), ArrayList).ToArray())
            End Using
        Finally
            verlauf.SetValue(Nothing, vorherVerlauf)
            zaehler.SetValue(Nothing, vorherZaehler)
            ModPVscout.g_dlgMain = vorherFenster
            ModPVscout.g_projekt = vorher
            endeEinstellungen(einstellungen)
        End Try
    End Sub

    ''' <summary>
    ''' Der Kunde, auf der Kundenmaske eingegeben: beim Verlassen der Maske (setDeaktiv) geht er
    ''' über das Hauptfenster (LeseKundenDatenVonGui) in den Hauptkunden des Projekts und steht
    ''' nach Speichern und Öffnen wieder darin; die Maske zeigt ihn beim nächsten Öffnen.
    ''' </summary>
    <Fact>
    Public Sub Kunde_AufDerMaske_ImGespeichertenProjekt()
        Dim vorher As Projekt = ModPVscout.g_projekt
        Dim einstellungen As FirmenEinstellungen = startEinstellungen()
        Try
            ModPVscout.g_projekt = New Projekt()
            Using hauptfenster As New FrmMain(), maske As New UserKundendaten(), wieder As New UserKundendaten()
                ModPVscout.HauptfensterEventsAnbinden(hauptfenster)
                hauptfenster.addHandlers(maske)
                hauptfenster.addHandlers(wieder)
                maske.labName.Text = "Berger"
                maske.labVorName.Text = "Anna"
                maske.labCity.Text = "Freiburg"
                maske.labKundenNr.Text = "K-1042"
                maske.setDeaktiv()

                ModPVscout.g_projekt = gespeichertUndGeoeffnet()
                Assert.Equal("Berger", ModPVscout.g_projekt.HauptKunde.Name)
                Assert.Equal("Anna", ModPVscout.g_projekt.HauptKunde.VorName)
                Assert.Equal("Freiburg", ModPVscout.g_projekt.HauptKunde.Ort)
                Assert.Equal("K-1042", ModPVscout.g_projekt.HauptKunde.Kundennummer)

                wieder.ReloadMe()
                Assert.Equal("Berger", wieder.labName.Text)
            End Using
        Finally
            ModPVscout.g_projekt = vorher
            endeEinstellungen(einstellungen)
        End Try
    End Sub

    ''' <summary>
    ''' Die Projektdaten, auf der Projektdatenmaske eingegeben: SaveMe (das Speichern der aktiven
    ''' Maske) gibt sie über das Hauptfenster ins Projekt; nach Speichern und Öffnen stehen
    ''' Projektnummer, Projektname und Ort darin.
    ''' </summary>
    <Fact>
    Public Sub Projektdaten_AufDerMaske_ImGespeichertenProjekt()
        Dim vorher As Projekt = ModPVscout.g_projekt
        Dim einstellungen As FirmenEinstellungen = startEinstellungen()
        Try
            ModPVscout.g_projekt = New Projekt()
            Using hauptfenster As New FrmMain(), maske As New UserProjektdaten()
                ModPVscout.HauptfensterEventsAnbinden(hauptfenster)
                hauptfenster.addHandlers(maske)
                maske.txtProjektnummer.Text = "P-2026-17"
                maske.labProjektname.Text = "Dach Lindenweg"
                maske.txtOrt.Text = "Freiburg"
                maske.SaveMe()

                ModPVscout.g_projekt = gespeichertUndGeoeffnet()
                Assert.Equal("P-2026-17", ModPVscout.g_projekt.ProjektDaten.Projektnummer)
                Assert.Equal("Dach Lindenweg", ModPVscout.g_projekt.ProjektDaten.Projektname)
                Assert.Equal("Freiburg", ModPVscout.g_projekt.ProjektDaten.Ort)
            End Using
        Finally
            ModPVscout.g_projekt = vorher
            endeEinstellungen(einstellungen)
        End Try
    End Sub

End Class
