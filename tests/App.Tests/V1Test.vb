Imports System.IO
Imports System.Reflection
Imports Xunit

''' <summary>
''' Bearbeiten → Datenbanken → Ansprechpartner (FrmAnsprechpartner, wie g_dlgMain_SetzeDatenbankenAnsprechpartner es
''' anlegt): ein Kontakt, in die fünf Felder des Designers auf der Seite Bearbeiten eingegeben und gespeichert, steht mit
''' Telefon, Mobil und E-Mail in der Benutzerdatenbank; nach einem neuen Öffnen zeigt Bearbeiten ihn in der Maske, und
''' Löschen nimmt ihn aus der Datenbank.
''' </summary>
Public Class V1Test

    Private Shared Function neuerEditor() As FrmAnsprechpartner
        Dim l_Frm As New FrmAnsprechpartner(Nothing, "", ModPVscout.getBenuterAnsprechpartnerDatabase(), Function(p_Text) p_Text, True)
        Dim l_Ereignis As EventInfo = GetType(FrmAnsprechpartner).GetEvent("SchreibeAnsprechpartnerListeInBenutzerDatenbank")
        l_Ereignis.AddEventHandler(l_Frm, [Delegate].CreateDelegate(l_Ereignis.EventHandlerType, GetType(ModPVscout).GetMethod("schreibeBenutzerAnsprechpartnerListeInDB", BindingFlags.NonPublic Or BindingFlags.Static)))
        l_Frm.Show()
        Return l_Frm
    End Function

    <Fact>
    Public Sub Ansprechpartner_AnlegenBearbeitenLoeschen()
        Dim l_Datei As String = Galnelio.Helper.XML.Serialisation(Of List(Of Galnelio.Kontakt.Ansprechpartner)).getDateinameMitPfad(ModPfadangaben.getPfadAnwenderDatenInklDirectorySeparatorChar(False), GetType(List(Of Galnelio.Kontakt.Ansprechpartner)))
        Dim l_Vorher As Byte() = If(File.Exists(l_Datei), File.ReadAllBytes(l_Datei), Nothing)
        Dim l_Tip As System.Windows.Forms.ToolTip = ModPVscout.g_infoTip
        Dim l_Name As String = "Berg" & Guid.NewGuid().ToString("N").Substring(0, 8)
        Dim l_Start As New W20Startzustand()
        Try
            ModPVscout.g_infoTip = New System.Windows.Forms.ToolTip()
            Dim l_Frm As FrmAnsprechpartner = neuerEditor()
            l_Frm.userRegisterkarten.setAktive(NameOf(l_Frm.pEdit))
            l_Frm.txtAnsprechpartner.Text = l_Name
            l_Frm.txtFahrtkosten.Text = "Eva"
            l_Frm.txtFahrtkostenCredit.Text = "0711 1"
            l_Frm.txtFAX.Text = "0170 2"
            l_Frm.txtTelefon.Text = "eva@berg.de"
            l_Frm.BtnEditSave.PerformClick()
            Dim l_Kontakt As Galnelio.Kontakt.Ansprechpartner = ModPVscout.getBenuterAnsprechpartnerDatabase().Single(Function(p_A) p_A.Nachname = l_Name)
            Assert.Equal({"Eva", "0711 1", "0170 2", "eva@berg.de"}, {l_Kontakt.Vorname, l_Kontakt.Telefon, l_Kontakt.Mobil, l_Kontakt.Email})

            ' wie nach einem Neustart: die Übersicht aus der Datenbank, Zeile wählen, Bearbeiten zeigt ihn, Löschen
            l_Frm = neuerEditor()
            Dim l_Zeile As System.Windows.Forms.ListViewItem = l_Frm.lsvAnsprechpartner.Items.Cast(Of System.Windows.Forms.ListViewItem).Single(Function(p_Z) p_Z.SubItems(1).Text = l_Name)
            l_Zeile.Selected = True
            l_Frm.BtnAnsprechpartnerEdit.PerformClick()
            Assert.Equal({l_Name, "Eva", "0711 1"}, {l_Frm.txtAnsprechpartner.Text, l_Frm.txtFahrtkosten.Text, l_Frm.txtFahrtkostenCredit.Text})
            l_Frm.userRegisterkarten.setAktive(NameOf(l_Frm.pOverview))
            l_Zeile.Selected = True
            l_Frm.BtnAnsprechpartnerDel.PerformClick()
            Assert.DoesNotContain(l_Name, ModPVscout.getBenuterAnsprechpartnerDatabase().Select(Function(p_A) p_A.Nachname))
        Finally
            l_Start.Dispose()
            ModPVscout.g_infoTip = l_Tip
            If l_Vorher Is Nothing Then File.Delete(l_Datei) Else File.WriteAllBytes(l_Datei, l_Vorher)
        End Try
    End Sub

    ''' <summary>
    ''' Bearbeiten → Datenbanken → Modulverteiler: auf der Seite Bearbeiten sind die Felder der Maske eingeschaltet (das
    ''' Verlassen der Übersicht sperrte sie), Speichern der Seite legt den Verteiler an, und die Übersicht listet ihn.
    ''' </summary>
    <Fact>
    Public Sub Modulverteiler_AufDerSeiteBearbeitenGespeichertUndGelistet()
        Dim l_Start As New W20Startzustand()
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

End Class
