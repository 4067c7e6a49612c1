Imports System.Net
Imports System.Reflection
Imports System.Windows.Forms
Imports Xunit
Imports System.IO

''' <summary>
''' Bearbeiten > Datenbanken > Kunden: anlegen, ändern, löschen, Pflichtfelder.
''' </summary>
Public Class KundenEditorTest
    ' Hilfe > Internetupdate, Programm: der Dialog lädt die Versionsdatei des Servers
    ' (id_get_programmupdate_releases) und vergleicht sie mit der Fassung des Programms; nur eine neuere
    ' Fassung holt das Setup (id_get_programmupdate_setupdatei). Der Server steht unter der Vorgabe der
    ' Einstellung UpdateServerAdresse (127.0.0.1:8766), hier ein Server des Tests, der sich die erfragten
    ' Dateien merkt (der Stand-in stubs/Updateserver darf dann nicht auf diesem Port laufen).
    ''' <summary>
    ''' Bearbeiten > Datenbanken > Kunden (wie g_dlgMain_SetzeDatenbankenKundendaten): ohne Nachnamen weist Speichern den
    ''' Kunden ab, mit der Meldung des Codes (checkValues: Text 77172) in der Statuszeile und dem Feld rot; nichts geht an die
    ''' Benutzerdatenbank.
    ''' </summary>
    <Fact>
    Public Sub Kunde_ohne_Nachnamen_abgewiesen()
        Dim l_Start As New Startzustand()
        Dim l_Tip As System.Windows.Forms.ToolTip = ModPVscout.g_infoTip
        Dim l_Gespeichert As Boolean = False
        Try
            ModPVscout.g_infoTip = New System.Windows.Forms.ToolTip()
            Using l_Frm As New FrmKundendaten(Nothing, "", ModPVscout.getBenuterKundendatenDatabase(), Function(p_Text) CStr(p_Text))
                AddHandler l_Frm.schreibeKundendatenInBenutzerDatenbank, Sub(p_Sender, p_Kunde) l_Gespeichert = True
                l_Frm.userRegisterkarten.setAktive("TAB_EDIT")
                l_Frm.tbVorname.Text = "Eva"
                l_Frm.mbKundennummer.Text = Guid.NewGuid().ToString("N")

                l_Frm.btnSpeichern.PerformClick()

                Assert.Equal("77172", l_Frm.labStatus.Text)
                Assert.Equal(System.Drawing.Color.Red, l_Frm.tbNachname.BackColor)
                Assert.False(l_Gespeichert)
            End Using
        Finally
            ModPVscout.g_infoTip = l_Tip
            l_Start.Dispose()
        End Try
    End Sub

    ' Bearbeiten → Datenbanken → Kunden (FrmKundendaten, wie g_dlgMain_SetzeDatenbankenKundendaten es
    ' anlegt): ein Kunde, in die Felder des Designers eingegeben und gespeichert, steht mit seinen
    ' Angaben in der Benutzerdatenbank; nach einem neuen Öffnen wird er über seine Zeile der Übersicht
    ' bearbeitet und gelöscht.

    Private Shared Function neuerEditor() As FrmKundendaten
        Dim l_Frm As New FrmKundendaten(Nothing, "", ModPVscout.getBenuterKundendatenDatabase(), Function(p_Text) p_Text)
        For Each l_Paar As String() In {New String() {"schreibeKundendatenInBenutzerDatenbank", "schreibeBenutzerKundendatenInDB"}, New String() {"schreibeKundendatenListeInBenutzerDatenbank", "schreibeBenutzerKundendatenListeInDB"}}
            Dim l_Ereignis As EventInfo = GetType(FrmKundendaten).GetEvent(l_Paar(0))
            l_Ereignis.AddEventHandler(l_Frm, [Delegate].CreateDelegate(l_Ereignis.EventHandlerType, GetType(ModPVscout).GetMethod(l_Paar(1), BindingFlags.NonPublic Or BindingFlags.Static)))
        Next
        Return l_Frm
    End Function

    Private Shared Function waehleZeile(ByVal p_Frm As FrmKundendaten, ByVal p_Name As String) As Boolean
        p_Frm.Show()
        For Each l_Zeile As System.Windows.Forms.ListViewItem In p_Frm.ListView1.Items
            l_Zeile.Selected = (l_Zeile.SubItems(2).Text = p_Name)
        Next
        Return p_Frm.ListView1.SelectedItems.Count = 1
    End Function

    <Fact>
    Public Sub Kunde_AnlegenAendernLoeschen()
        Dim l_Datei As String = Galnelio.Helper.XML.Serialisation(Of List(Of Galnelio.Kontakt.Kundendaten)).getDateinameMitPfad(ModPfadangaben.getPfadAnwenderDatenInklDirectorySeparatorChar(False), GetType(List(Of Galnelio.Kontakt.Kundendaten)))
        Dim l_Vorher As Byte() = If(File.Exists(l_Datei), File.ReadAllBytes(l_Datei), Nothing)
        Dim l_Tip As System.Windows.Forms.ToolTip = ModPVscout.g_infoTip
        Dim l_Name As String = "Berg" & Guid.NewGuid().ToString("N").Substring(0, 8)
        Dim l_Start As New Startzustand()
        Try
            ModPVscout.g_infoTip = New System.Windows.Forms.ToolTip()
            Dim l_Frm As FrmKundendaten = neuerEditor()
            l_Frm.userRegisterkarten.setAktive("TAB_EDIT")
            l_Frm.tbName.Text = l_Name
            l_Frm.tbVorname.Text = "Eva"
            l_Frm.tbStr.Text = "Hauptstr. 1"
            l_Frm.tbEmail.Text = "eva@berg.de"
            l_Frm.tbFirma.Text = "Berg GmbH"
            l_Frm.btnSpeichern.PerformClick()

            Dim l_Kunde As Galnelio.Kontakt.Kundendaten = ModPVscout.getBenuterKundendatenDatabase().Single(Function(p_K) p_K.Name = l_Name)
            Assert.Equal({"Eva", "Hauptstr. 1", "eva@berg.de", "Berg GmbH"}, {l_Kunde.VorName, l_Kunde.Strasse, l_Kunde.Email, l_Kunde.Name2})

            ' wie nach einem Neustart: die Übersicht aus der Datenbank, Zeile wählen, Bearbeiten, Straße ändern
            l_Frm = neuerEditor()
            Assert.True(waehleZeile(l_Frm, l_Name))
            l_Frm.btnBearbeiten.PerformClick()
            Assert.Equal("Hauptstr. 1", l_Frm.tbStr.Text)
            l_Frm.tbStr.Text = "Nebenweg 2"
            l_Frm.btnSpeichern.PerformClick()
            Assert.Equal("Nebenweg 2", ModPVscout.getBenuterKundendatenDatabase().Single(Function(p_K) p_K.Name = l_Name).Strasse)

            l_Frm = neuerEditor()
            Assert.True(waehleZeile(l_Frm, l_Name))
            l_Frm.btnLoeschen.PerformClick()
            Assert.DoesNotContain(l_Name, ModPVscout.getBenuterKundendatenDatabase().Select(Function(p_K) p_K.Name))
        Finally
            l_Start.Dispose()
            ModPVscout.g_infoTip = l_Tip
            If l_Vorher Is Nothing Then File.Delete(l_Datei) Else File.WriteAllBytes(l_Datei, l_Vorher)
        End Try
    End Sub

End Class
