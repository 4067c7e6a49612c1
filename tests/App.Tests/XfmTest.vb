Imports System.Drawing
Imports System.Windows.Forms
Imports Xunit

Public Class XfmTest

    ''' <summary>
    ''' Das Hauptfenster startet, wie FrmMain.11 es anordnet: maximiert, nicht kleiner als 890 x 650
    ''' (es öffnete mit der Vorgabegröße einer Form, etwa 292 x 273).
    ''' </summary>
    <Fact>
    Public Sub Hauptfenster_startet_maximiert_in_seiner_Mindestgroesse()
        Using l_Start As New Programmstart()
            Using hauptfenster As New FrmMain()
                Assert.Equal(FormWindowState.Maximized, hauptfenster.WindowState)
                Assert.Equal(New Size(890, 650), hauptfenster.MinimumSize)
            End Using
        End Using
    End Sub

    ''' <summary>
    ''' Das Sprachmenü (Einstellungen, wie FrmMain.Hauptfenster es anlegt) listet beim Öffnen die
    ''' Sprachen des Programms, jede so breit wie ihr Name; die gewählte wird die Sprache des Programms.
    ''' </summary>
    <Fact>
    Public Sub Sprachmenue_listet_die_Sprachen_und_stellt_die_gewaehlte_ein()
        Dim alteKultur As Globalization.CultureInfo = Galnelio.Sprache.Sprache.CurrentCultureInfo
        Dim alteThreadKultur As Globalization.CultureInfo = Threading.Thread.CurrentThread.CurrentCulture
        Dim fenster As New Form()
        Dim leiste As New System.Windows.Forms.MenuStrip()
        Dim menue As New Galnelio.Controls.Menue.ToolStripMenuItemLanguageEntry() With {.TextKey = "mIEinstellungenLanguage"}
        Dim gewechselt As Boolean = False
        Try
            Galnelio.Sprache.Sprache.CurrentCultureInfo = New Globalization.CultureInfo("de-DE")
            AddHandler menue.LanguageChanged, Sub(s) gewechselt = True
            leiste.Items.Add(menue)
            fenster.Controls.Add(leiste)
            fenster.Show()
            Assert.Equal("mIEinstellungenLanguage", menue.Text)

            menue.ShowDropDown()
            Assert.Equal(6, menue.DropDownItems.Count)
            Dim englisch As ToolStripItem = menue.DropDownItems(1)
            Assert.Equal("English (United Kingdom)", englisch.Text)
            Assert.True(englisch.Width > TextRenderer.MeasureText(englisch.Text, englisch.Font).Width)

            englisch.PerformClick()
            Assert.Equal("en-GB", Galnelio.Sprache.Sprache.CurrentCultureInfo.Name)
            Assert.True(gewechselt)
        Finally
            menue.HideDropDown()
            fenster.Dispose()
            Galnelio.Sprache.Sprache.CurrentCultureInfo = alteKultur
            Threading.Thread.CurrentThread.CurrentCulture = alteThreadKultur
        End Try
    End Sub

End Class
