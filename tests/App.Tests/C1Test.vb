Imports System.IO
Imports System.Reflection
Imports Xunit

''' <summary>
''' Der PV-Modul-Editor (FrmPVModule, wie ModPVscout.21 ihn anlegt) auf dem Bildschirm: die Felder, Listen und Knöpfe,
''' die der Code liest, sind die, die InitializeComponent auf die Seiten stellt.
''' </summary>
Public Class C1Test

    ''' <summary>
    ''' Ein eigenes Modul in der Übersicht gewählt und "Bearbeiten" geklickt steht mit Hersteller in der Maske der Seite
    ''' "Bearbeiten"; dort ist "Speichern" eingeschaltet, und das geänderte Modul steht einmal, mit Hersteller, in der
    ''' Benutzerdatenbank.
    ''' </summary>
    <Fact>
    Public Sub EigenesModulGeaendert_StehtGeaendertInDerDatenbank()
        Dim l_Datei As String = Galnelio.Helper.XML.Serialisation(Of List(Of Galnelio.Artikel.PVModul)).getDateinameMitPfad(ModPfadangaben.getPfadAnwenderDatenInklDirectorySeparatorChar(False), GetType(List(Of Galnelio.Artikel.PVModul)))
        Dim l_Vorher As Byte() = If(File.Exists(l_Datei), File.ReadAllBytes(l_Datei), Nothing)
        Dim l_Tip As System.Windows.Forms.ToolTip = ModPVscout.g_infoTip
        Dim l_Start As New W20Startzustand()
        Dim l_Frm As FrmPVModule = Nothing
        Try
            ModPVscout.g_infoTip = New System.Windows.Forms.ToolTip()
            Dim l_Nummer As String = Guid.NewGuid().ToString("N").Substring(0, 20)
            Dim l_Modul As New Galnelio.Artikel.PVModul() With {.Artikelnummer = l_Nummer, .Hersteller = "Hersteller C1", .Pmpp = 400D, .Umpp_V = 31D, .Impp_A = 12.9D,
                .Uoc_V = 37D, .Isc_A = 13.6D, .TK_Uoc_VproK = -0.1D, .TK_Umpp_VproK = -0.11D, .UmaxSystem_V = 1000D, .Laenge = 1722D, .Breite = 1134D, .Dicke_mm = 30D, .Gewicht = 21D}
            l_Modul.Bezeichnung.Text_DE = "Modul C1"
            l_Frm = New FrmPVModule(Nothing, "", New List(Of Galnelio.Artikel.PVModul) From {l_Modul}, New List(Of Galnelio.Artikel.PVModul), New Galnelio.Artikel.PVModul, Function(p_Text) p_Text)
            Dim l_Ereignis As EventInfo = GetType(FrmPVModule).GetEvent("schreibePVModuleListeInBenutzerDatenbank")
            l_Ereignis.AddEventHandler(l_Frm, [Delegate].CreateDelegate(l_Ereignis.EventHandlerType, GetType(ModPVscout).GetMethod("schreibeBenutzerModulListeInDB", BindingFlags.NonPublic Or BindingFlags.Static)))
            l_Frm.Show()

            l_Frm.lvListeOverview.Items(0).Selected = True
            l_Frm.buEdit.PerformClick()
            l_Frm.userRegisterkarten.setAktive(NameOf(l_Frm.pEdit))
            Assert.Equal("Hersteller C1", l_Frm.tb_Hersteller.Text)
            Assert.True(l_Frm.buSave.Enabled)
            l_Frm.tb_Pmpp.Text = "405"
            l_Frm.buSave.PerformClick()

            Dim l_Gespeichert As Galnelio.Artikel.PVModul = ModPVscout.getBenuterPVModulDatabase().Single(Function(p_Modul) p_Modul.Artikelnummer = l_Nummer)
            Assert.Equal(405D, l_Gespeichert.Pmpp)
            Assert.Equal("Hersteller C1", l_Gespeichert.Hersteller)
        Finally
            If l_Frm IsNot Nothing Then l_Frm.Dispose()
            l_Start.Dispose()
            ModPVscout.g_infoTip = l_Tip
            If l_Vorher Is Nothing Then
                File.Delete(l_Datei)
            Else
                File.WriteAllBytes(l_Datei, l_Vorher)
            End If
        End Try
    End Sub

End Class
