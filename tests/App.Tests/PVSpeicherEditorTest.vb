Imports System.IO
Imports System.Reflection
Imports Xunit

''' <summary>
''' Bearbeiten > Datenbanken > Speicher: Felder, Prüfung, Bearbeiten und Speichern.
''' </summary>
Public Class PVSpeicherEditorTest
    ' The storage editor shows, reads and checks one set of fields.
    ''' <summary>
    ''' A user storage chosen in the overview is shown in the mask by "Bearbeiten"; a changed capacity is saved by
    ''' "Speichern" through schreibeBenutzerPVSpeicherListeInDB (as g_dlgMain_SetzeDatenbankenPVSpeicher joins it)
    ''' and read back from the user database as the dialog reads it when it opens. The overview filled one list and
    ''' the edit read another; the mask was written into one set of fields and read from another, so capacity and
    ''' usable capacity came back as 0.
    ''' </summary>
    <Fact>
    Public Sub PVSpeicherEditor_BearbeitenUndSpeichern()
        Dim l_Pfad As String = ModPfadangaben.getPfadAnwenderDatenInklDirectorySeparatorChar(False)
        Dim l_Datei As String = Galnelio.Helper.XML.Serialisation(Of List(Of Galnelio.Artikel.PvSpeicher)).getDateinameMitPfad(l_Pfad, GetType(List(Of Galnelio.Artikel.PvSpeicher)))
        Dim l_Vorher As Byte() = If(File.Exists(l_Datei), File.ReadAllBytes(l_Datei), Nothing)
        Try
            Using l_Start As New Programmstart()
                Dim l_Liste As New List(Of Galnelio.Artikel.PvSpeicher) From {New Galnelio.Artikel.PvSpeicher With {.Name = "Speicher B3", .Artikelnummer = "B3-1", .Hersteller = "Hersteller B3", .Kapazitaet = 10000, .Nutzkapazitaet = 8000, .ArtikelText = New Galnelio.Datentypen.ArtikelText("Speicher B3")}}
                Using l_Frm As New FrmPVSpeicher(Nothing, "", l_Liste, New List(Of Galnelio.Artikel.PvSpeicher), New List(Of Galnelio.Artikel.Wechselrichter), New List(Of PVscout.Artikel.Wechselrichter), New Galnelio.Artikel.PvSpeicher, Function(p_Text) p_Text)
                    AddHandler l_Frm.schreibePVSpeicherListeInBenutzerDatenbank, CType([Delegate].CreateDelegate(GetType(FrmPVSpeicher.schreibePVSpeicherListeInBenutzerDatenbankEventHandler), GetType(ModPVscout).GetMethod("schreibeBenutzerPVSpeicherListeInDB", BindingFlags.NonPublic Or BindingFlags.Static)), FrmPVSpeicher.schreibePVSpeicherListeInBenutzerDatenbankEventHandler)
                    l_Frm.Show()
                    l_Frm.lvListeOverview.Items(0).Selected = True
                    l_Frm.buEdit.PerformClick()
                    Assert.Equal("10", l_Frm.tb_Kapazitaet.Text)
                    Assert.Equal("80", l_Frm.tb_DOD.Text)

                    l_Frm.tb_Kapazitaet.Text = "12"
                    ' the operating data that checkPflichteingaben asks for
                    For Each l_Feld As System.Windows.Forms.Control In New System.Windows.Forms.Control() {l_Frm.tb_WRKompatiblitaet, l_Frm.WRWirkungsgrad, l_Frm.WRCount, l_Frm.cb_PSAction, l_Frm.cb_PSCount, l_Frm.tb_BetriebsspannungsStart, l_Frm.tb_BetriebsspannungsEnde}
                        l_Feld.Text = "1"
                    Next
                    l_Frm.TextBoxDescValueUnit_Ladeleistung.Text = "3"
                    l_Frm.TextBoxDescValueUnit_Entladeleistung.Text = "3"
                    l_Frm.buSave.PerformClick()
                End Using
            End Using

            Dim l_Gelesen As List(Of Galnelio.Artikel.PvSpeicher) = Nothing
            Galnelio.Helper.XML.Serialisation(Of List(Of Galnelio.Artikel.PvSpeicher)).startDeSerialize(l_Pfad, l_Gelesen, Galnelio.Helper.XML.enumSerialisationType.xtsExtended, False)
            Dim l_Gespeichert As Galnelio.Artikel.PvSpeicher = l_Gelesen.Single()
            Assert.Equal(12000.0, l_Gespeichert.Kapazitaet)
            Assert.Equal(9600.0, l_Gespeichert.Nutzkapazitaet)
            Assert.Equal("Hersteller B3", l_Gespeichert.Hersteller)
            Assert.Equal("B3-1", l_Gespeichert.Artikelnummer)
        Finally
            If l_Vorher Is Nothing Then
                File.Delete(l_Datei)
            Else
                File.WriteAllBytes(l_Datei, l_Vorher)
            End If
        End Try
    End Sub

    ' The storage editor's handlers joined to its controls, and the files brought in.

    ''' <summary>
    ''' The storage editor as Edit > Databases opens it: its combo of the calculation system now calls its handler.
    ''' An AC system switches the string-voltage limit off and locks its box; a DC system unlocks it again.
    ''' </summary>
    <Fact>
    Public Sub PVSpeicherEditor_ACSystemSperrtDieStrangspannungsgrenze()
        Using l_Start As New Programmstart()
            Using l_Frm As New FrmPVSpeicher(Nothing, "", New List(Of Galnelio.Artikel.PvSpeicher), New List(Of Galnelio.Artikel.PvSpeicher), New List(Of Galnelio.Artikel.Wechselrichter), New List(Of PVscout.Artikel.Wechselrichter), New Galnelio.Artikel.PvSpeicher, Function(p_Text) p_Text)
                ' fillComboboxen chose AC (index 0) while the dialog was built
                Assert.False(l_Frm.cbBeachteMaxStrangSpannung.Enabled)

                l_Frm.comboSystemArt.SelectedItem = Galnelio.Typ.PVSpeicherBerechnungssystem.DC_SYSTEM
                Assert.True(l_Frm.cbBeachteMaxStrangSpannung.Enabled)
                l_Frm.cbBeachteMaxStrangSpannung.Checked = True

                l_Frm.comboSystemArt.SelectedItem = Galnelio.Typ.PVSpeicherBerechnungssystem.AC_SYSTEM
                Assert.False(l_Frm.cbBeachteMaxStrangSpannung.Checked)
                Assert.False(l_Frm.cbBeachteMaxStrangSpannung.Enabled)
            End Using
        End Using
    End Sub

    ''' <summary>
    ''' "Zurücksetzen" in the storage editor (buReset, schreibeWerte(Nothing)) empties the fields and puts the
    ''' current-value and system choices back on their first entry (JA, AC); it threw while both lists were empty.
    ''' </summary>
    <Fact>
    Public Sub PVSpeicherEditor_ZuruecksetzenLeertDieFelder()
        Using l_Start As New Programmstart()
            Using l_Frm As New FrmPVSpeicher(Nothing, "", New List(Of Galnelio.Artikel.PvSpeicher), New List(Of Galnelio.Artikel.PvSpeicher), New List(Of Galnelio.Artikel.Wechselrichter), New List(Of PVscout.Artikel.Wechselrichter), New Galnelio.Artikel.PvSpeicher, Function(p_Text) p_Text)
                l_Frm.tb_Hersteller.Text = "Hersteller Z8"
                l_Frm.comboSystemArt.SelectedIndex = 1

                l_Frm.buReset.PerformClick()

                Assert.Equal(String.Empty, l_Frm.tb_Hersteller.Text)
                Assert.Equal(Of Object)(Galnelio.Typ.PVSpeicherBerechnungssystem.AC_SYSTEM, l_Frm.comboSystemArt.SelectedItem)
                Assert.Equal(Of Object)(Galnelio.Typ.Entscheidung.JA, l_Frm.cboStromwert.SelectedItem)
                Assert.False(l_Frm.HasChanged)
            End Using
        End Using
    End Sub

End Class
