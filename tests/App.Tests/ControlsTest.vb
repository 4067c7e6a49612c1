Imports System.Drawing
Imports Galnelio.Controls
Imports Xunit

Public Class ControlsTest

    <Fact>
    Public Sub StatusmeldungTraegtDenKanalIhresZuruecksetzens()
        ' Die Zahlenprüfung setzt ihre Meldung mit resetStatusMonitorSub(Me, CStr(100)) zurück:
        ' FALSCHEEINGABE_NUMMER_STD muss also auf Kanal 100 stehen, nicht als Link.
        Dim meldung As StatusMonitor.Message = StatusMonitor.Message.FALSCHEEINGABE_NUMMER_STD
        Assert.Equal("100", meldung.Channel)
        Assert.True(String.IsNullOrEmpty(meldung.Link))
        ' Mit vier Angaben folgt auf den Kanal der Link.
        Dim mitLink As New StatusMonitor.Message("47", True, "1", "212006")
        Assert.Equal("1", mitLink.Channel)
        Assert.Equal("212006", mitLink.Link)
    End Sub

    <Fact>
    Public Sub ListenSortierungUeberstehtSpeichernUndSortiertNachIhrerSpalte()
        Dim sortierung As New ListViewSorting("lvPVModule", 1, False)
        Dim serializer As New System.Xml.Serialization.XmlSerializer(GetType(ListViewSorting))
        Dim text As New IO.StringWriter()
        serializer.Serialize(text, sortierung)
        Dim gelesen As ListViewSorting = CType(serializer.Deserialize(New IO.StringReader(text.ToString())), ListViewSorting)
        Assert.Equal("lvPVModule", gelesen.NameListView)
        Assert.Equal(1, gelesen.ColumnIndex)
        Assert.False(gelesen.Ascending)

        ' Spalte 1 absteigend, Zahlen nach ihrem Wert: 250 vor 95 vor 60 (als Text stünde 95 vorn).
        Dim zeilen As New List(Of System.Windows.Forms.ListViewItem)
        For Each leistung As String In {"95", "250", "60"}
            zeilen.Add(New System.Windows.Forms.ListViewItem(New String() {"Modul " & leistung, leistung}))
        Next
        Dim vergleich As IComparer = gelesen.createIComparer()
        zeilen.Sort(Function(a, b) vergleich.Compare(a, b))
        Assert.Equal({"250", "95", "60"}, zeilen.Select(Function(z) z.SubItems(1).Text).ToArray())
    End Sub

    <Fact>
    Public Sub HilfeknopfMeldetSeinenKlick()
        ' ButtonHelp verdeckt Click mit einem eigenen Ereignis: wer daran hängt, hört den Klick.
        Dim vorherFirma = ModPVscout.c_FirmenEinstellungen
        Try
            ModPVscout.c_FirmenEinstellungen = New FirmenEinstellungen("", "", False, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, New FirmenEinstellungen.FarbEinstellung())
            Using knopf As New ButtonHelp()
                Dim gehoert As Integer = 0
                AddHandler knopf.Click, Sub(sender, e) gehoert += 1
                knopf.PerformClick()
                Assert.Equal(1, gehoert)
            End Using
        Finally
            ModPVscout.c_FirmenEinstellungen = vorherFirma
        End Try
    End Sub

    ''' <summary>
    ''' Ein Schlüssel ohne Bild zeigt im Quicktip seinen Text, auch mit Bild und Text (FrmMain.toogleQuicktip); ein
    ''' Sprachwechsel zeichnet den gezeigten Text neu und blendet den Quicktip nicht aus.
    ''' </summary>
    <Fact>
    Public Sub QuicktipZeigtTextUndBleibtBeimSprachwechsel()
        Using l_Start As New Programmstart(), tipp As New Quicktip.UserControl()
            tipp.toogle(Nothing, EventArgs.Empty, "QTStoerobjektKamin", True, True)
            Assert.NotNull(tipp.pic.BackgroundImage)
            tipp.toogle(Nothing, EventArgs.Empty, "QTStoerobjektQuader", False, True)
            tipp.setLanguage()
            Assert.True(tipp.Visible)
            Assert.NotNull(tipp.pic.BackgroundImage)
        End Using
    End Sub

    Private Class Bildknopf
        Inherits Galnelio.Controls.RadioButton.RadioButtonPicture
        Public Sub Klicken()
            InvokeOnClick(Me.Controls(0), EventArgs.Empty)
        End Sub
    End Class

    ''' <summary>
    ''' Ein Klick auf das Bild eines Bildknopfs meldet OnClick einmal; das Bild füllt den Rahmen in seiner Höhe, und
    ''' Image gibt das Bild selbst, nicht seine graue Kopie.
    ''' </summary>
    <Fact>
    Public Sub BildknopfMeldetEinenKlickEinmal()
        Using l_Start As New Programmstart(), bild As New Bitmap(40, 30), knopf As New Bildknopf()
            bild.SetResolution(96.0F, 96.0F)
            Using grafik As Graphics = Graphics.FromImage(bild)
                grafik.Clear(Color.Red)
            End Using
            knopf.Image = bild
            Dim klicks As Integer = 0
            AddHandler knopf.OnClick, Sub(sender, e) klicks += 1
            knopf.Klicken()
            Assert.Equal(1, klicks)
            Assert.True(knopf.Checked)
            Assert.Equal(New Size(40, 30), knopf.Controls(0).Size)
            Assert.Equal(Color.Red.ToArgb(), DirectCast(knopf.Image, Bitmap).GetPixel(20, 15).ToArgb())
        End Using
    End Sub

    ''' <summary>
    ''' Die Länderfreigabe, ein zweites Mal gesetzt: jedes Land
    ''' steht einmal in seiner Liste. Vorher blieben die Listen stehen, und die gebaute Freigabe nannte jedes Land doppelt.
    ''' </summary>
    <Fact>
    Public Sub LaenderfreigabeZweimalGesetztNenntJedesLandEinmal()
        Dim de As New Galnelio.Artikel.Laenderfreigabe.Land("1_1", "Deutschland")
        Dim fr As New Galnelio.Artikel.Laenderfreigabe.Land("1_2", "Frankreich")
        Dim freigabe As New Galnelio.Artikel.Laenderfreigabe.Laenderfreigabe(New List(Of Galnelio.Artikel.Laenderfreigabe.Land) From {de}, New List(Of Galnelio.Artikel.Laenderfreigabe.Land) From {fr})
        Using l_Start As New Programmstart()
            Using panel As New UserLaenderfreigabe(New List(Of Galnelio.Artikel.Laenderfreigabe.Land) From {de, fr}, freigabe)
                panel.setze_Freigabe(freigabe)
                Assert.Equal({de}, panel.Freigabe.getFreigegebeneLaender())
                Assert.Equal({fr}, panel.Freigabe.getGesperrteLaender())
            End Using
        End Using
    End Sub

End Class
