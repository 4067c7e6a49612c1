Imports System.IO
Imports System.Reflection
Imports Xunit

''' <summary>
''' Wave 14 (b3, issue 18): the storage editor shows, reads and checks one set of fields.
''' </summary>
Public Class B3Test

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
            Using l_Start As New W18Start()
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

End Class
