' Checks that bill-of-materials positions, lists of bills of materials and a storage database
' survive a write to XML and a read back. The helper speicher builds one storage article with
' fixed values. The helper schreibe puts a position's WriteXml output inside a BillOfMaterialsItem
' element. The helper lese moves a reader onto that element before ReadXml, so each round trip
' uses both helpers as a pair. The assertions repeat the values set in speicher, so changing one
' of those values means changing the matching assertions.
Imports Xunit

Public Class StuecklisteTest

    ''' <summary>
    ''' Each call returns a new storage article, so no test sees changes another test made to its
    ''' article.
    ''' </summary>
    Private Shared Function speicher() As Galnelio.Artikel.PvSpeicher
        Dim l_Speicher As New Galnelio.Artikel.PvSpeicher With {
            .Artikelnummer = "SP-10", .Hersteller = "H1", .Name = "Speicher 10",
            .Energiespeicher = 10000, .Nutzkapazitaet = 9000, .Nennleistung = 4600,
            .Berechnungssystem = Galnelio.Typ.PVSpeicherBerechnungssystem.DC_SYSTEM, .MaxAnzahlZyklen = 6000}
        ' The list of inverter makers is filled after construction; the first round-trip test
        ' compares it entry by entry.
        l_Speicher.KombinierbareWechselrichterHersteller.Add("WR-Hersteller")
        Return l_Speicher
    End Function

    ''' <summary>
    ''' WriteXml writes only the inner content, so this method writes the surrounding start and end
    ''' element itself to give the XML one root that lese can move to.
    ''' </summary>
    Private Shared Function schreibe(ByVal p_Item As Galnelio.Stueckliste.BillOfMaterialsItem) As String
        Dim l_Text As New System.Text.StringBuilder
        ' Leaving the Using block disposes the writer, which flushes it into the StringBuilder
        ' before ToString reads the text.
        Using l_Writer As System.Xml.XmlWriter = System.Xml.XmlWriter.Create(l_Text)
            l_Writer.WriteStartElement("BillOfMaterialsItem")
            p_Item.WriteXml(l_Writer)
            l_Writer.WriteEndElement()
        End Using
        Return l_Text.ToString()
    End Function

    Private Shared Function lese(ByVal p_Xml As String) As Galnelio.Stueckliste.BillOfMaterialsItem
        Dim l_Item As New Galnelio.Stueckliste.BillOfMaterialsItem
        Using l_Reader As System.Xml.XmlReader = System.Xml.XmlReader.Create(New System.IO.StringReader(p_Xml))
            ' MoveToContent skips the XML declaration, so ReadXml starts on the
            ' BillOfMaterialsItem element.
            l_Reader.MoveToContent()
            l_Item.ReadXml(l_Reader)
        End Using
        Return l_Item
    End Function

    ''' <summary>
    ''' Eine Stücklistenposition mit einem PV-Speicher wird mit dem Projekt gespeichert und liest
    ''' Anzahl, Dach und den Speicher (als PvSpeicher, mit seinen Werten) wieder.
    ''' </summary>
    <Fact>
    Public Sub PositionMitSpeicherWirdGespeichertUndGelesen()
        ' The arguments are position 3, count 2, packaging unit 1, the storage article and roof 7,
        ' as the assertions below check.
        Dim l_Gelesen = lese(schreibe(New Galnelio.Stueckliste.BillOfMaterialsItem(3, 2D, 1D, speicher(), 7)))

        Assert.Equal(3, l_Gelesen.Position)
        Assert.Equal(2D, l_Gelesen.Anzahl)
        Assert.Equal(7, l_Gelesen.DachID)
        Dim l_Speicher = Assert.IsType(Of Galnelio.Artikel.PvSpeicher)(l_Gelesen.Artikel)
        Assert.Equal("SP-10", l_Speicher.Artikelnummer)
        ' Energiespeicher, set to 10000 in speicher, is read back under Kapatzitaet_Wh.
        Assert.Equal(10000.0, l_Speicher.Kapatzitaet_Wh)
        Assert.Equal(9000.0, l_Speicher.Nutzkapazitaet)
        Assert.Equal(4600.0, l_Speicher.getNennleistung_w())
        Assert.True(Galnelio.Typ.PVSpeicherBerechnungssystem.DC_SYSTEM = l_Speicher.Berechnungssystem)
        Assert.Equal(New List(Of String) From {"WR-Hersteller"}, l_Speicher.KombinierbareWechselrichterHersteller)
    End Sub

    ''' <summary>
    ''' Ein Artikeltyp aus der Datei, der kein Artikel ist, wird nicht angelegt: die Position bleibt
    ''' ohne Artikel.
    ''' </summary>
    <Fact>
    Public Sub FremderTypWirdNichtAngelegt()
        ' The written type name of the article is replaced by the full name of a type that is not
        ' an article, while the count of 5 stays untouched in the XML.
        Dim l_Xml As String = schreibe(New Galnelio.Stueckliste.BillOfMaterialsItem(1, 5D, 1D, speicher(), 1)) _
            .Replace(GetType(Galnelio.Artikel.PvSpeicher).FullName, "System.Text.StringBuilder")

        Dim l_Gelesen = lese(l_Xml)

        Assert.Equal(5D, l_Gelesen.Anzahl)
        Assert.Null(l_Gelesen.Artikel)
    End Sub

    ''' <summary>
    ''' Zwei Stücklisten, die erste mit leerer Positionsliste, werden gespeichert und gelesen: beide
    ''' kommen zurück, die zweite mit ihrer Position.
    ''' </summary>
    <Fact>
    Public Sub LeereStuecklisteVorEinerGefuelltenWirdGelesen()
        Dim l_Voll As New Galnelio.Stueckliste.BillOfMaterials("Dach 2", 1, 0)
        l_Voll.addItem(New Galnelio.Stueckliste.BillOfMaterialsItem(1, 2D, 1D, speicher(), 1))
        Dim l_Liste As New Galnelio.Stueckliste.BillOfMaterialsListe
        ' The first list gets an explicit empty Items list, so the XML holds an empty position
        ' list directly before a filled one.
        l_Liste.addStueckliste(New Galnelio.Stueckliste.BillOfMaterials("Dach 1", 0, 0) With {.Items = New List(Of Galnelio.Stueckliste.BillOfMaterialsItem)})
        l_Liste.addStueckliste(l_Voll)
        Dim l_Text As New System.Text.StringBuilder
        Using l_Writer As System.Xml.XmlWriter = System.Xml.XmlWriter.Create(l_Text)
            l_Writer.WriteStartElement("Stueckliste")
            l_Liste.WriteXml(l_Writer)
            l_Writer.WriteEndElement()
        End Using

        Dim l_Gelesen As New Galnelio.Stueckliste.BillOfMaterialsListe
        Using l_Reader As System.Xml.XmlReader = System.Xml.XmlReader.Create(New System.IO.StringReader(l_Text.ToString()))
            l_Reader.MoveToContent()
            l_Gelesen.ReadXml(l_Reader)
        End Using

        ' Both lists come back in their order: the first with 0 positions, the second with its 1
        ' position.
        Assert.Equal(2, l_Gelesen.Stucklistenliste.Count)
        Assert.Equal(0, l_Gelesen.Stucklistenliste(0).Count)
        Assert.Equal(1, l_Gelesen.Stucklistenliste(1).Count)
    End Sub

    ''' <summary>
    ''' Die Speicherdatenbank (Form Standard, wie getAkkuDatabase sie liest) gibt die Speicher mit
    ''' ihren Werten wieder.
    ''' </summary>
    <Fact>
    Public Sub SpeicherdatenbankWirdGeschriebenUndGelesen()
        ' A GUID in "N" format makes the folder name unique per run; the same path string goes to
        ' both the write call and the read call.
        Dim l_Ordner As String = System.IO.Path.Combine(System.IO.Path.GetTempPath(), "h18_" & Guid.NewGuid().ToString("N")) & System.IO.Path.DirectorySeparatorChar
        System.IO.Directory.CreateDirectory(l_Ordner)
        Dim l_Liste As New List(Of Galnelio.Artikel.PvSpeicher) From {speicher()}
        ' startSerialize returns True on success, so a failed write fails the test here and not
        ' later at the read.
        Assert.True(Galnelio.Helper.XML.Serialisation(Of List(Of Galnelio.Artikel.PvSpeicher)).startSerialize(l_Ordner, l_Liste, Galnelio.Helper.XML.enumSerialisationType.Standard, False))

        Dim l_Gelesen As List(Of Galnelio.Artikel.PvSpeicher) = Nothing
        ' l_Gelesen starts as Nothing and is filled through the argument; if reading fails,
        ' Assert.Single below fails.
        Galnelio.Helper.XML.Serialisation(Of List(Of Galnelio.Artikel.PvSpeicher)).startDeSerialize(l_Ordner, l_Gelesen, Galnelio.Helper.XML.enumSerialisationType.Standard, False)

        Assert.Single(l_Gelesen)
        Assert.Equal("Speicher 10", l_Gelesen(0).Name)
        Assert.Equal(6000, l_Gelesen(0).MaxAnzahlZyklen)
        Assert.Equal(9000.0, l_Gelesen(0).Nutzkapazitaet)
    End Sub

End Class
