Imports Xunit
Imports System.IO
Imports System.Reflection

''' <summary>
''' Bearbeiten > Datenbanken > Ansprechpartner: anlegen, listen, übernehmen, bearbeiten, löschen.
''' </summary>
Public Class AnsprechpartnerEditorTest
    ' Der Ansprechpartner-Editor: ein auf der Seite Bearbeiten gespeicherter Kontakt steht mit Nach- und
    ' Vorname an ihrem Platz in der Liste und wird aus der Liste als derselbe Kontakt übernommen.
    <Fact>
    Public Sub Ansprechpartner_gespeichert_gelistet_und_uebernommen()
        Dim l_Tip As System.Windows.Forms.ToolTip = ModPVscout.g_infoTip
        Dim l_Start As New Startzustand()
        Try
            ModPVscout.g_infoTip = New System.Windows.Forms.ToolTip()
            Using l_Frm As New FrmAnsprechpartner(Nothing, "", New List(Of Galnelio.Kontakt.Ansprechpartner), Function(p_Text) p_Text, True)
                Dim l_Uebernommen As Galnelio.Kontakt.Ansprechpartner = Nothing
                AddHandler l_Frm.uebernehmeAnsprechpartner, Sub(p_Sender, p_Ansprechpartner) l_Uebernommen = p_Ansprechpartner
                l_Frm.Show()
                l_Frm.userRegisterkarten.setAktive(NameOf(l_Frm.pEdit))
                l_Frm.labNachName.Text = "Berg"
                l_Frm.labVorName.Text = "Eva"
                l_Frm.buSave.PerformClick()

                Dim l_Zeile As System.Windows.Forms.ListViewItem = l_Frm.lsvAnsprechpartner.Items(0)
                Assert.Equal({"Berg", "Eva"}, {l_Zeile.SubItems(1).Text, l_Zeile.SubItems(2).Text})
                l_Zeile.Selected = True
                Assert.Equal("Berg", l_Frm.getBenutzerAnsprechpartnerByDialogResultOK().Nachname)
                l_Frm.buUebernehmeAnsprechpartner.PerformClick()
                Assert.Equal("Eva", l_Uebernommen.Vorname)
                Assert.Equal("Berg", l_Uebernommen.Nachname)
            End Using
        Finally
            l_Start.Dispose()
            ModPVscout.g_infoTip = l_Tip
        End Try
    End Sub

    ' Ein neuer Kontakt, auf der Seite Bearbeiten gespeichert, ist kein doppelter: Nach- und Vorname bleiben
    ' ohne Fehlerfarbe (vorher färbte das Zurücksetzen sie wie einen schon vorhandenen Kontakt rot).
    <Fact>
    Public Sub Neuer_Ansprechpartner_ohne_Fehlerfarbe_gespeichert()
        Dim l_Tip As System.Windows.Forms.ToolTip = ModPVscout.g_infoTip
        Dim l_Start As New Startzustand()
        Try
            ModPVscout.g_infoTip = New System.Windows.Forms.ToolTip()
            Using l_Frm As New FrmAnsprechpartner(Nothing, "", New List(Of Galnelio.Kontakt.Ansprechpartner), Function(p_Text) p_Text, True)
                l_Frm.Show()
                l_Frm.userRegisterkarten.setAktive(NameOf(l_Frm.pEdit))
                l_Frm.labNachName.Text = "Berg"
                l_Frm.labVorName.Text = "Eva"
                l_Frm.buSave.PerformClick()

                Assert.Equal(1, l_Frm.lsvAnsprechpartner.Items.Count)
                Assert.Equal(System.Drawing.SystemColors.Window, l_Frm.labNachName.BackColor)
                Assert.Equal(System.Drawing.SystemColors.Window, l_Frm.labVorName.BackColor)
            End Using
        Finally
            l_Start.Dispose()
            ModPVscout.g_infoTip = l_Tip
        End Try
    End Sub

    ' Bearbeiten → Datenbanken → Ansprechpartner (FrmAnsprechpartner, wie g_dlgMain_SetzeDatenbankenAnsprechpartner es
    ' anlegt): ein Kontakt, in die fünf Felder des Designers auf der Seite Bearbeiten eingegeben und gespeichert, steht mit
    ' Telefon, Mobil und E-Mail in der Benutzerdatenbank; nach einem neuen Öffnen zeigt Bearbeiten ihn in der Maske, und
    ' Löschen nimmt ihn aus der Datenbank.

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
        Dim l_Start As New Startzustand()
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

End Class
