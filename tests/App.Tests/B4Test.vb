Imports System.Reflection
Imports System.Windows.Forms
Imports Xunit

''' <summary>
''' Der PV-Modul-Editor (FrmPVModule, wie ModPVscout.21 ihn anlegt): die Kopie eines mitgelieferten Moduls
''' über die Kopierliste und ihren Knopf (FrmPVModule.2 buEditNichtEigeneModul_Click).
''' </summary>
Public Class B4Test

    ''' <summary>
    ''' Die Zeile eines mitgelieferten Moduls in der Kopierliste gewählt schaltet ihren Knopf ein; sein Klick zeigt
    ''' eine Kopie mit "Kopie"-Zusatz und Zähler in der Maske, als neues Modul; das mitgelieferte bleibt, wie es war.
    ''' </summary>
    <Fact>
    Public Sub KopieEinesMitgeliefertenModuls_StehtInDerMaske()
        Dim l_Kultur As Globalization.CultureInfo = Threading.Thread.CurrentThread.CurrentUICulture
        Dim l_Tip As ToolTip = ModPVscout.g_infoTip
        Dim l_Start As New W20Startzustand()
        Try
            ModPVscout.g_infoTip = New ToolTip()
            Threading.Thread.CurrentThread.CurrentUICulture = New Globalization.CultureInfo("de-DE")
            Dim l_Modul As New Galnelio.Artikel.PVModul() With {.Hersteller = "Hersteller B4", .BenutzerName = "Lieferant", .Pmpp = 410D}
            l_Modul.Bezeichnung.Text_DE = "Modul B4"
            Dim l_Frm As New FrmPVModule(Nothing, "", New List(Of Galnelio.Artikel.PVModul), New List(Of Galnelio.Artikel.PVModul) From {l_Modul}, New Galnelio.Artikel.PVModul, Function(p_Text) p_Text)

            ' Monos ListView meldet gewählte Zeilen erst mit Fenster-Handle (im Dialog hat die Liste eins, sobald er sie zeigt)
            l_Frm.lvListeCopy.Handle.ToString()
            l_Frm.lvListeCopy.Items(0).Selected = True
            Assert.True(l_Frm.buEditNichtEigeneModul.Enabled)
            GetType(Control).GetMethod("OnClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(l_Frm.buEditNichtEigeneModul, {EventArgs.Empty})

            Assert.Equal("Modul B4" & ModLanguage.getLanguageStringStatic(83780) & "1", l_Frm.tb_Beschreibung_DE.Text)
            Assert.Equal(410D, l_Frm.tb_Pmpp.getValueAsDecimal(0))
            Assert.Equal("Modul B4", l_Modul.Bezeichnung.Text_DE)
            Assert.Null(GetType(FrmPVModule).GetField("m_aktuelzuEditierendesPvModul", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(l_Frm))
        Finally
            l_Start.Dispose()
            ModPVscout.g_infoTip = l_Tip
            Threading.Thread.CurrentThread.CurrentUICulture = l_Kultur
        End Try
    End Sub

End Class
