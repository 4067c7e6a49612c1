Imports System.Linq
Imports System.Reflection
Imports Galnelio.Controls.Navigation
Imports Galnelio.Helper.XML
Imports Galnelio.Standort.Typ
Imports Xunit

''' <summary>
''' Der Standort eines Projekts, das gespeichert (wie SaveProject) und wieder geöffnet wird (wie OpenProject): Zonen,
''' Geländekategorie, Höhe, Breiten- und Längengrad und Zeitzone kommen zurück, mit ihnen die Lasten, und die Standortseite zeigt sie.
''' </summary>
Public Class StandortProjektdateiTest

    ''' <summary>
    ''' Ein neues Projekt mit dem Standort, den der Start ihm gibt (setDefaultStandort), darin Schneelastzone 2,
    ''' Windlastzone 2, GK_DE_2, 450 m, 52,52° N, 13,4° O und UTC+1.
    ''' </summary>
    Private Shared Function neuesProjekt() As Projekt
        ModPVscout.g_projekt = New Projekt With {.BenutzerHNN_m = 450D}
        GetType(ModPVscout).GetMethod("setDefaultStandort", BindingFlags.NonPublic Or BindingFlags.Static).Invoke(Nothing, Nothing)
        ModPVscout.g_projekt.Schneelastzone = Schneelastzone.SLZ_DE_2
        ModPVscout.g_projekt.Windlastzone = Windlastzone.WLZ_DE_2
        ModPVscout.g_projekt.GelaendeKategorie = Gelaendekategorie.GELAENDEKATEGORIE_DE_2
        ModPVscout.g_projekt.Standort.GeoBreite_grad = 52.52F
        ModPVscout.g_projekt.Standort.GeoLaenge_grad = 13.4F
        ModPVscout.g_projekt.Standort.ZeitZone = 1
        Return ModPVscout.g_projekt
    End Function

    Private Shared Function speichere(ByVal p_Projekt As Projekt) As String
        Dim l_Datei As String = IO.Path.Combine(IO.Path.GetTempPath(), "Standort_" & Guid.NewGuid().ToString("N") & ".pvs")
        Assert.True(Serialisierer.Speichere(l_Datei, p_Projekt, enumSerialisationType.XML_SERIALISATION_KOMPRIMIERT, False))
        Return l_Datei
    End Function

    ''' <summary>
    ''' Nach dem Öffnen hat das Projekt seine Standortwerte und das Land seiner Standort-ID wieder, und die Lasten sind
    ''' dieselben (vorher las der Leser Namen, die niemand schrieb, und ohne Standortliste wurde das Land "XX000": 0 / 0 kN/m²).
    ''' </summary>
    <Fact>
    Public Sub Standortwerte_und_Lasten_kommen_nach_dem_Oeffnen_zurueck()
        Using l_Start As New Programmstart()
            neuesProjekt()
            Dim l_Lasten = Galnelio.Konverter.getSchneeLastAmBodenUndWindlast_kN_pro_m2(ModPVscout.g_projekt, Nothing)
            Dim l_Datei As String = speichere(ModPVscout.g_projekt)

            ' wie nach einem Neustart: ein neues Projekt ist offen, die Datei wird gelesen (der Wechselrichterfilter liest es)
            ModPVscout.g_projekt = New Projekt()
            Dim l_Gelesen As Projekt = Nothing
            Serialisation(Of Projekt).startDeSerialize(l_Datei, l_Gelesen, enumSerialisationType.verschluesselt, False)
            IO.File.Delete(l_Datei)
            ModPVscout.g_projekt = l_Gelesen
            Assert.Equal(Schneelastzone.SLZ_DE_2, l_Gelesen.Schneelastzone)
            Assert.Equal(Windlastzone.WLZ_DE_2, l_Gelesen.Windlastzone)
            Assert.Equal(Gelaendekategorie.GELAENDEKATEGORIE_DE_2, l_Gelesen.GK)
            Assert.Equal(450D, l_Gelesen.BenutzerHNN_m)
            Assert.Equal({52.52F, 13.4F}, {l_Gelesen.Standort.GeoBreite_grad, l_Gelesen.Standort.GeoLaenge_grad})
            Assert.Equal(1, l_Gelesen.Standort.ZeitZone)
            Assert.Equal("DE000", l_Gelesen.Standort.IDLand)
            Assert.True(l_Lasten.Item1 > 0D AndAlso l_Lasten.Item2 > 0D)
            Assert.Equal(l_Lasten, Galnelio.Konverter.getSchneeLastAmBodenUndWindlast_kN_pro_m2(l_Gelesen, Nothing))
        End Using
    End Sub

    ''' <summary>
    ''' Ein Projekt mit von Hand eingegebenen Lasten wird geöffnet, während die Standortseite eines anderen steht: die Seite
    ''' zeigt seine Zonen, seine Geländekategorie (aus der Liste, die nur die deutschen Zeilen hat, die sie speichern kann),
    ''' seine Höhe und seine Koordinaten, und das Verlassen lässt die Lasteingabe angekreuzt.
    ''' </summary>
    <Fact>
    Public Sub Standortseite_zeigt_das_geoeffnete_Projekt()
        Using l_Start As New Programmstart()
            Dim l_Projekt As Projekt = neuesProjekt()
            l_Projekt.LasteingabeManuell = True
            l_Projekt.SchneelastAmBoden_Manuell = 1.5D
            l_Projekt.Windgeschwindigkeit_Manuell = 28D
            Dim l_Datei As String = speichere(l_Projekt)
            ModPVscout.g_projekt = New Projekt()
            Using l_Hauptfenster As New FrmMain()
                ModPVscout.g_dlgMain = l_Hauptfenster
                ModPVscout.HauptfensterEventsAnbinden(l_Hauptfenster)
                l_Hauptfenster.initialisieren()
                l_Hauptfenster.Show()
                klickeSchritt(l_Hauptfenster, "Standort")
                Dim l_Seite = Assert.IsType(Of UserStandort)(l_Hauptfenster.m_userFrame.SelectedElement)
                oeffne(l_Datei)

                Assert.Equal(6, l_Seite.comboGelaendekategorie.Items.Count)
                Assert.Equal(Gelaendekategorie.GELAENDEKATEGORIE_DE_2, l_Seite.comboGelaendekategorie.SelectedItem)
                Assert.Equal(Schneelastzone.SLZ_DE_2, l_Seite.comboSchneelastzone.SelectedItem)
                Assert.Equal(Windlastzone.WLZ_DE_2, l_Seite.comboWindlastzone.SelectedItem)
                Assert.Equal(450D, l_Seite.keyinBenutzerHNN.Value)
                Assert.Equal({52.52, 13.4, 1.0}, {l_Seite.labBreitengrad.getValueAsDouble(), l_Seite.labLaengengrad.getValueAsDouble(), l_Seite.labZeitzone.getValueAsDouble()})
                Assert.True(l_Seite.cbx_manuelleLasteingabe.Checked)

                klickeSchritt(l_Hauptfenster, "Projektdaten")
                Assert.True(ModPVscout.g_projekt.LasteingabeManuell)
                Assert.Equal(1.5D, ModPVscout.g_projekt.SchneelastAmBoden_Manuell)
            End Using
        End Using
    End Sub

    ''' <summary>
    ''' Eine Projektdatei ohne Standort (wie ein neues Projekt ohne setDefaultStandort sie schreibt) wird ohne Standortdateien
    ''' geöffnet: die Standortseite gibt ihm den Vorgabestandort, 52,5° N, 13,4° O und UTC+1 werden eingetragen, es speichert und
    ''' öffnet wieder mit ihnen (vorher bekam der Vorgabestandort ohne Standortdatei keinen Lieferanten, und Standort.WriteXml warf).
    ''' </summary>
    <Fact>
    Public Sub Geoeffnetes_Projekt_ohne_Standort_speichert_den_Vorgabestandort()
        Using l_Start As New Programmstart()
            Dim l_Datei As String = speichere(New Projekt())
            neuesProjekt()
            Using l_Hauptfenster As New FrmMain()
                ModPVscout.g_dlgMain = l_Hauptfenster
                ModPVscout.HauptfensterEventsAnbinden(l_Hauptfenster)
                l_Hauptfenster.initialisieren()
                l_Hauptfenster.Show()
                oeffne(l_Datei)
                klickeSchritt(l_Hauptfenster, "Standort")
                Dim l_Seite = Assert.IsType(Of UserStandort)(l_Hauptfenster.m_userFrame.SelectedElement)
                l_Seite.labBreitengrad.schreibeValue("52.5")
                l_Seite.labLaengengrad.schreibeValue("13.4")
                l_Seite.labZeitzone.schreibeValue("1")
                klickeSchritt(l_Hauptfenster, "Projektdaten")
                l_Datei = speichere(ModPVscout.g_projekt)
            End Using
            Dim l_Gelesen As Projekt = Nothing
            Serialisation(Of Projekt).startDeSerialize(l_Datei, l_Gelesen, enumSerialisationType.verschluesselt, False)
            IO.File.Delete(l_Datei)
            Assert.Equal({52.5F, 13.4F}, {l_Gelesen.Standort.GeoBreite_grad, l_Gelesen.Standort.GeoLaenge_grad})
            Assert.Equal(1, l_Gelesen.Standort.ZeitZone)
            Assert.Equal(Lieferant.LIEFERANT_SELVOLOR, l_Gelesen.Standort.Lieferant)
        End Using
    End Sub

    ''' <summary>
    ''' Eine Projektdatei ohne Standort wird geöffnet (OpenProject), und der Rückruf der Standortseite läuft einmal, wie auf dem
    ''' Schirm nach Datei &gt; Neu (das Hauptfenster ist nicht initialisiert, so ruft das Neuladen ihn nicht; initialisiert ruft es
    ''' ihn hier zweimal, und der zweite Ruf setzte den Lieferanten auch vorher): er gibt dem Projekt den Vorgabestandort
    ''' (setzeStandardStandort). Datei &gt; Speichern (SaveProject)
    ''' schreibt die Datei, und sie öffnet wieder mit dem Lieferanten des Vorgabestandorts (vorher nahm der erste Standort den
    ''' übergebenen Lieferanten nicht, Standort.WriteXml warf "There was an error generating the XML document", keine Datei).
    ''' </summary>
    <Fact>
    Public Sub Geoeffnete_Datei_ohne_Standort_speichert_und_oeffnet_wieder()
        Using l_Start As New Programmstart(), l_Hauptfenster As New FrmMain()
            Dim l_Datei As String = speichere(New Projekt())
            ModPVscout.g_projekt = New Projekt()
            ModPVscout.g_dlgMain = l_Hauptfenster
            oeffne(l_Datei)
            Assert.Null(ModPVscout.g_projekt.Standort)
            GetType(ModPVscout).GetMethod("g_dlgMain_UserStandort_schreibeWerteAufGui", BindingFlags.NonPublic Or BindingFlags.Static, Nothing, {GetType(Object), GetType(Object)}, Nothing).Invoke(Nothing, {Nothing, Nothing})
            Assert.True(schliesseFragen(Function() ModPVscout.SaveProject(Nothing)))
            Assert.True(IO.File.Exists(l_Datei))
            oeffne(l_Datei)
            Assert.Equal(Lieferant.LIEFERANT_SELVOLOR, ModPVscout.g_projekt.Standort.Lieferant)
        End Using
    End Sub

    ''' <summary>
    ''' Datei &gt; Neu, die Standortseite nicht besucht, die Projektübersicht (Zusammenfassung) gewählt: die PDF-Datei entsteht,
    ''' und das Projekt hält die Zonen und die Geländekategorie, die seine Standortseite dann zeigt (vorher gab setDefaultStandort
    ''' ihm keine, die Seite zeigte Zone 1, und die Fußzeile der Zusammenfassung warf: keine Datei).
    ''' </summary>
    <Fact>
    Public Sub Neues_Projekt_druckt_die_Zusammenfassung_mit_den_Zonen_der_Standortseite()
        Dim l_Anzahlen As Dictionary(Of Integer, Integer) = Galnelio.PrintEngine.dictAnzahlen
        Dim l_Datei As String = IO.Path.Combine(IO.Path.GetTempPath(), "Neu_" & Guid.NewGuid().ToString("N"))
        Try
            Using l_Start As New Programmstart(), l_Hauptfenster As New FrmMain()
                ModPVscout.g_projekt = New Projekt()
                ModPVscout.g_dlgMain = l_Hauptfenster
                ModPVscout.HauptfensterEventsAnbinden(l_Hauptfenster)
                l_Hauptfenster.initialisieren()
                l_Hauptfenster.Show()
                l_Hauptfenster.mIDateiProjektNeu.PerformClick()
                Dim l_Projekt As Projekt = ModPVscout.g_projekt
                l_Projekt.ProjektdateiNameMitPfad = l_Datei
                l_Projekt.setAuswahlAusdruck(DruckAuswahl.enumWasIstZuDrucken.DruckeZusammenfassung, True)
                ModuleDruck.starteProjektAusdruck(l_Projekt, False, True, False, False)
                Assert.Single(IO.Directory.GetFiles(IO.Path.GetTempPath(), IO.Path.GetFileName(l_Datei) & "*"))

                klickeSchritt(l_Hauptfenster, "Standort")
                Dim l_Seite = Assert.IsType(Of UserStandort)(l_Hauptfenster.m_userFrame.SelectedElement)
                Assert.Equal({Schneelastzone.SLZ_DE_1, Windlastzone.WLZ_DE_1, Gelaendekategorie.GELAENDEKATEGORIE_DE_1}, {l_Projekt.Schneelastzone, l_Projekt.Windlastzone, l_Projekt.GK})
                Assert.Equal({l_Projekt.Schneelastzone, l_Projekt.Windlastzone, l_Projekt.GK}, {l_Seite.comboSchneelastzone.SelectedItem, l_Seite.comboWindlastzone.SelectedItem, l_Seite.comboGelaendekategorie.SelectedItem})
            End Using
        Finally
            Galnelio.PrintEngine.setAnzahl(l_Anzahlen)
            For Each l_Pdf In IO.Directory.GetFiles(IO.Path.GetTempPath(), IO.Path.GetFileName(l_Datei) & "*")
                IO.File.Delete(l_Pdf)
            Next
        End Try
    End Sub

    ''' <summary>Öffnet p_Datei wie OpenProject und löscht sie; Fragen, die OpenProject stellen kann, werden geschlossen.</summary>
    Private Shared Sub oeffne(ByVal p_Datei As String)
        Assert.True(schliesseFragen(Function() ModPVscout.OpenProject(p_Datei, False)))
        IO.File.Delete(p_Datei)
    End Sub

    ''' <summary>Ruft p_Schritt auf; Fragen und Meldungen, die er zeigt, werden geschlossen.</summary>
    Friend Shared Function schliesseFragen(ByVal p_Schritt As Func(Of Boolean)) As Boolean
        Using l_Antwort As New System.Windows.Forms.Timer With {.Interval = 200}
            AddHandler l_Antwort.Tick, Sub()
                                           For Each l_Form In System.Windows.Forms.Application.OpenForms.Cast(Of System.Windows.Forms.Form).Where(Function(f) f.Modal).ToList()
                                               l_Form.Close()
                                           Next
                                       End Sub
            l_Antwort.Start()
            Return p_Schritt()
        End Using
    End Function

    ''' <summary>Klickt den Schritt p_Name der Gruppe "Anlage" an, wie der Benutzer es tut (UserSubNavItem_Click).</summary>
    Private Shared Sub klickeSchritt(ByVal p_Hauptfenster As FrmMain, ByVal p_Name As String)
        p_Hauptfenster.navRegisterkarten.Tabs.setAktive("Q07Anl")
        System.Windows.Forms.Application.DoEvents()
        Dim l_Schritt = p_Hauptfenster.navUserSubNavContainer.SelectedGroup.ItemList.Single(Function(i) i.userControlName = p_Name)
        GetType(UserSubNavItem).GetMethod("OnClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(l_Schritt, {EventArgs.Empty})
    End Sub

End Class
