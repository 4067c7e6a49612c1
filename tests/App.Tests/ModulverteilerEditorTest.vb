Imports System.IO
Imports System.Reflection
Imports Xunit

''' <summary>
''' Bearbeiten > Datenbanken > Modulverteiler: speichern, listen, nach einem Neustart lesen, Pflichtname.
''' </summary>
Public Class ModulverteilerEditorTest
    ' Bearbeiten → Datenbanken → Ansprechpartner (FrmAnsprechpartner, wie g_dlgMain_SetzeDatenbankenAnsprechpartner es
    ' anlegt): ein Kontakt, in die fünf Felder des Designers auf der Seite Bearbeiten eingegeben und gespeichert, steht mit
    ' Telefon, Mobil und E-Mail in der Benutzerdatenbank; nach einem neuen Öffnen zeigt Bearbeiten ihn in der Maske, und
    ' Löschen nimmt ihn aus der Datenbank.
    ''' <summary>
    ''' Bearbeiten → Datenbanken → Modulverteiler: auf der Seite Bearbeiten sind die Felder der Maske eingeschaltet (das
    ''' Verlassen der Übersicht sperrte sie), Speichern der Seite legt den Verteiler an, und die Übersicht listet ihn.
    ''' </summary>
    <Fact>
    Public Sub Modulverteiler_AufDerSeiteBearbeitenGespeichertUndGelistet()
        Dim l_Start As New Startzustand()
        Dim l_Datei As String = Galnelio.Helper.XML.Serialisation(Of List(Of Galnelio.Artikel.Modulverteiler)).getDateinameMitPfad(ModPfadangaben.getPfadAnwenderDatenInklDirectorySeparatorChar(False), GetType(List(Of Galnelio.Artikel.Modulverteiler)))
        Dim l_Vorher As Byte() = If(File.Exists(l_Datei), File.ReadAllBytes(l_Datei), Nothing)
        Try
            Using l_Frm As New FrmModulverteiler(Nothing, "", ModPVscout.getBenutzerModulverteilerDatabase(), Nothing, New Galnelio.Artikel.Modulverteiler, Function(p_Text) p_Text)
                AddHandler l_Frm.schreibeModulverteilerInBenutzerDatenbank, CType([Delegate].CreateDelegate(GetType(FrmModulverteiler.schreibeModulverteilerInBenutzerDatenbankEventHandler), GetType(ModPVscout).GetMethod("bew", BindingFlags.NonPublic Or BindingFlags.Static)), FrmModulverteiler.schreibeModulverteilerInBenutzerDatenbankEventHandler)
                l_Frm.Show()
                l_Frm.userRegisterkarten.setAktive(NameOf(l_Frm.pEdit))
                Assert.True(l_Frm.txtBezeichnung.Enabled AndAlso l_Frm.txtHerstellername.Enabled AndAlso l_Frm.txtHoehe.Enabled)
                Dim l_Bezeichnung As String = "GAK " & Guid.NewGuid().ToString("N").Substring(0, 8)
                l_Frm.txtBezeichnung.Text = l_Bezeichnung
                l_Frm.txtHerstellername.Text = "Verteilerbau"
                l_Frm.buSave.PerformClick()
                Assert.Contains(l_Bezeichnung, ModPVscout.getBenutzerModulverteilerDatabase().Select(Function(p_V) p_V.Bezeichnung.Bezeichnung))
                l_Frm.userRegisterkarten.setAktive(NameOf(l_Frm.pOverview))
                Assert.Contains(l_Frm.lvListeOverview.Items.Cast(Of System.Windows.Forms.ListViewItem), Function(p_Z) p_Z.SubItems(1).Text = l_Bezeichnung)
            End Using
        Finally
            l_Start.Dispose()
            If l_Vorher Is Nothing Then File.Delete(l_Datei) Else File.WriteAllBytes(l_Datei, l_Vorher)
        End Try
    End Sub

    ' Die Datenbank-Editoren (Bearbeiten → Datenbanken, ModPVscout.21): was ein Editor speichert,
    ' schreibt ModPVscout in die Benutzerdatenbank im Ordner der Anwenderdaten, und diese liest das
    ' Programm beim nächsten Start wieder.

    ''' <summary>
    ''' Ein neuer Modulverteiler, im Editor eingegeben und mit "Speichern" (buSave) gesichert, geht
    ''' über das Ereignis schreibeModulverteilerInBenutzerDatenbank an ModPVscout (bew) und steht
    ''' in der Benutzerdatenbank, die getBenutzerModulverteilerDatabase beim nächsten Start liest.
    ''' </summary>
    <Fact>
    Public Sub NeuerModulverteiler_NachNeustartInDerDatenbank()
        Dim l_Statisch As BindingFlags = BindingFlags.NonPublic Or BindingFlags.Static
        Dim l_Start As New Startzustand()
        Dim l_Datei As String = Galnelio.Helper.XML.Serialisation(Of List(Of Galnelio.Artikel.Modulverteiler)).getDateinameMitPfad(ModPfadangaben.getPfadAnwenderDatenInklDirectorySeparatorChar(False), GetType(List(Of Galnelio.Artikel.Modulverteiler)))
        Dim l_Vorher As Byte() = If(File.Exists(l_Datei), File.ReadAllBytes(l_Datei), Nothing)
        Try
            ' wie g_dlgMain_SetzeDatenbankenModulverteiler: der Editor mit der Benutzerliste, sein Speichern an bew
            Dim l_Frm As New FrmModulverteiler(Nothing, "", New List(Of Galnelio.Artikel.Modulverteiler), Nothing, New Galnelio.Artikel.Modulverteiler, Function(p_Text) p_Text)
            AddHandler l_Frm.schreibeModulverteilerInBenutzerDatenbank, CType([Delegate].CreateDelegate(GetType(FrmModulverteiler.schreibeModulverteilerInBenutzerDatenbankEventHandler), GetType(ModPVscout).GetMethod("bew", l_Statisch)), FrmModulverteiler.schreibeModulverteilerInBenutzerDatenbankEventHandler)
            ' der Hersteller des Verteilers ist der des Artikels (getBenutzerModulverteiler)
            Dim l_Hersteller As String = "Hersteller " & Guid.NewGuid().ToString("N")
            l_Frm.txtBezeichnung.Text = "Verteiler W20"
            l_Frm.txtHerstellername.Text = l_Hersteller
            l_Frm.txtTyp.Text = "GAK 4"
            l_Frm.lab_ModulName_extern.Text = "Verteiler W20"
            l_Frm.lab_ModulBezeichnung_extern.Text = l_Hersteller

            l_Frm.buSave.PerformClick()

            Dim l_Gelesen = ModPVscout.getBenutzerModulverteilerDatabase()
            Assert.Contains(l_Hersteller, l_Gelesen.Select(Function(p_Verteiler) p_Verteiler.Hersteller))
        Finally
            l_Start.Dispose()
            If l_Vorher Is Nothing Then
                File.Delete(l_Datei)
            Else
                File.WriteAllBytes(l_Datei, l_Vorher)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Ohne Namen (leeres Pflichtfeld) weist "Speichern" den Verteiler ab: checkName setzt die
    ''' Meldung des Editors (den Text seines Sprachschlüssels) in die Statuszeile; nichts geht an die
    ''' Benutzerdatenbank. (Die rote Farbe, die checkName setzt, verwirft LabelLanguage.Forecolor.)
    ''' </summary>
    <Fact>
    Public Sub LeererName_WirdMitMeldungAbgewiesen()
        Using New Startzustand()
            Dim l_Frm As New FrmModulverteiler(Nothing, "", New List(Of Galnelio.Artikel.Modulverteiler), Nothing, New Galnelio.Artikel.Modulverteiler, Function(p_Text) "Sprache[" & p_Text & "]")
            Dim l_Geschrieben As Integer = 0
            AddHandler l_Frm.schreibeModulverteilerInBenutzerDatenbank, Sub(p_Sender, p_Verteiler) l_Geschrieben += 1
            l_Frm.txtHerstellername.Text = "Hersteller W20"
            l_Frm.lab_ModulBezeichnung_extern.Text = "Hersteller W20"
            l_Frm.lab_ModulName_extern.Text = String.Empty

            l_Frm.buSave.PerformClick()

            Assert.Equal(0, l_Geschrieben)
            Assert.Equal("Sprache[]", l_Frm.labStatus.Text)
        End Using
    End Sub

End Class
