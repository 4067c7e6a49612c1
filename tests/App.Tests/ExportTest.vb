Imports Xunit

''' <summary>
''' Der CSV-Export der Stückliste (g_dlgMain_StartStuecklistenExport, ModPVscout.52): seine Zeilen
''' entstehen Spalte für Spalte in erzeugeZeileStueckliste, eine Zeile je Position.
''' </summary>
Public Class ExportTest

    Private Shared Function position(ByVal p_Artikel As Galnelio.Artikel.Artikel, ByVal p_Nummer As String, ByVal p_Text As String, ByVal p_Anzahl As Decimal) As Galnelio.Stueckliste.BillOfMaterialsItem
        p_Artikel.Artikelnummer = p_Nummer
        p_Artikel.Beschreibung1.Beschreibung_de_DE = p_Text
        Return New Galnelio.Stueckliste.BillOfMaterialsItem(-1, p_Anzahl, 1D, p_Artikel, 1)
    End Function

    ''' <summary>
    ''' Eine feste Stückliste (20 Module, 25 m Kabel ohne Einheit) gibt je Position eine Zeile mit
    ''' den eingestellten Spalten: Artikelnummer, Anzahl in Anführungszeichen, Bezeichnung ohne
    ''' Zeilenumbruch, Einheit (das Kabel bekommt Meter); POSITION gibt keine Spalte. Jede Zeile
    ''' beginnt mit ihrem ersten Wert, nicht mit einem Trennzeichen.
    ''' </summary>
    <Fact>
    Public Sub StuecklisteGibtJePositionEineZeile()
        Dim l_Kabel As New Galnelio.Artikel.Kabel
        l_Kabel.Einheit = Nothing
        Dim l_Positionen As New List(Of Galnelio.Stueckliste.BillOfMaterialsItem) From {
            position(New Galnelio.Artikel.Artikel, "M-300", "Modul 300 W", 20D),
            position(l_Kabel, "K-6", "Solarkabel" & vbCrLf & "6 mm²", 25D)}
        Dim l_Spalten As String() = {"ARTIKELNUMMER", "POSITION", "ANZAHL_STK", "BEZEICHNUNG", "EINHEIT"}

        ' wie die Schleife des Exports: alle Spalten einer Position, dann der Zeilenumbruch
        Dim l_Liste As String = ""
        For Each l_Position In l_Positionen
            For Each l_Spalte In l_Spalten
                ModPVscout.erzeugeZeileStueckliste(l_Liste, l_Spalte, ";", l_Position)
            Next
            l_Liste = l_Liste & Galnelio.Translations.C_NEWLINE
        Next

        Assert.Equal({"M-300;""20"";Modul 300 W;" & Galnelio.Typ.Unit.STUECK.ToString(),
                      "K-6;""25"";Solarkabel 6 mm²;" & Galnelio.Typ.Unit.METER_DREI_NKST.ToString(),
                      ""}, l_Liste.Split({Galnelio.Translations.C_NEWLINE}, StringSplitOptions.None))
    End Sub

    ''' <summary>
    ''' Der ERP-Auftrag (QuavitecSharp, doOrderDataExportQuavitecSharp in ModPVscout.12): der Auftrag
    ''' aus Kunde, Projekt, Artikeln und Stückliste, mit dem Serialisierer der Datenbanken in eine
    ''' Datei geschrieben, hält Auftragsnummer (Projektnummer "0042" als Zahl 42), Kommission
    ''' (Projektname), Liefertag (heute) und je Position einen Satz: Anzahl mit Einheit (Stück "Stk",
    ''' Meter "m"); eine Artikelnummer mit TEXT gibt eine Textposition mit Preis und Namen.
    ''' </summary>
    <Fact>
    Public Sub ErpAuftragHaeltJePositionEinenSatz()
        Dim l_Kabel As New Galnelio.Artikel.Kabel With {.Einheit = Galnelio.Typ.Unit.METER_DREI_NKST}
        Dim l_Text As New Galnelio.Artikel.Artikel With {.Preis = 150D}
        Dim l_Liste As New Galnelio.Stueckliste.BillOfMaterials("Stückliste", -1, -1)
        l_Liste.joinItem(position(New Galnelio.Artikel.Artikel, "M-300", "Modul 300 W", 20D))
        l_Liste.joinItem(position(l_Kabel, "K-6", "Solarkabel 6 mm²", 25D))
        l_Liste.joinItem(position(l_Text, "TEXT-1", "Montage", 1D))
        Dim l_Projekt As New Galnelio.Kontakt.Projektdaten With {.Projektnummer = "0042", .Projektname = "Haus Süd"}
        Dim l_Auftrag As New Galnelio.ERP.OrderData(New Galnelio.Kontakt.Kundendaten, l_Projekt, New List(Of Galnelio.Artikel.Artikel), l_Liste, New Dictionary(Of String, String), 6D, 950D)
        Dim l_Datei As String = System.IO.Path.Combine(System.IO.Path.GetTempPath(), "test20_" & Guid.NewGuid().ToString("N") & ".xml")

        Assert.True(New Galnelio.Serialisation().startSerialize(Of Galnelio.ERP.OrderData)(l_Datei, l_Auftrag))

        Dim l_Order As System.Xml.Linq.XElement = System.Xml.Linq.XDocument.Load(l_Datei).Root.Element("order")
        Assert.Equal("42", l_Order.Element("no").Value)
        Assert.Equal("Haus Süd", l_Order.Element("commission").Value)
        Assert.Equal(Date.Today.ToString("yyyy-MM-dd"), l_Order.Element("deliveryDate").Value)
        Dim l_Saetze = l_Order.Element("positions").Elements("position").ToList()
        Assert.Equal({"20 Stk", "25 m", "1 Stk"}, l_Saetze.Select(Function(p_Satz) p_Satz.Element("quantity").Element("amount").Value & " " & p_Satz.Element("quantity").Element("unit").Value).ToArray())
        Assert.Equal("Modul 300 W", l_Saetze(0).Element("article").Element("description").Element("name").Value)
        Assert.Null(l_Saetze(2).Element("article"))
        Assert.Equal("150", l_Saetze(2).Element("textPosition").Element("price").Value)
        Assert.Equal("Montage", l_Saetze(2).Element("textPosition").Element("name").Value)
    End Sub

    ''' <summary>
    ''' Die Lieferwoche des ERP-Auftrags zählt nach ISO 8601: Montag, der 30.12.2024, liegt in der
    ''' Woche 1 des Jahres 2025.
    ''' </summary>
    <Fact>
    Public Sub ErpAuftragNenntDieLieferwocheNachIso()
        Dim l_Projekt As New Galnelio.Kontakt.Projektdaten With {.Projektnummer = "0042", .Projektname = "Haus Süd"}
        Dim l_Auftrag As New Galnelio.ERP.OrderData(New Galnelio.Kontakt.Kundendaten, l_Projekt, New Date(2024, 12, 30), Nothing, Nothing, 6D, 950D)

        Assert.Equal("1", l_Auftrag.DeliveryWeek)
    End Sub

    ''' <summary>
    ''' Ein Auftrag, ohne Einrückung geschrieben, wird ganz gelesen: Kommission, Lieferadresse und
    ''' Anmerkungen (Schlüssel und Wert).
    ''' </summary>
    <Fact>
    Public Sub ErpAuftragOhneEinrueckungWirdGanzGelesen()
        Dim l_Projekt As New Galnelio.Kontakt.Projektdaten With {.Projektnummer = "0042", .Projektname = "Haus Süd"}
        Dim l_Anmerkungen As New Dictionary(Of String, String) From {{"Dach", "Süd"}}
        Dim l_Serializer As New System.Xml.Serialization.XmlSerializer(GetType(Galnelio.ERP.OrderData))
        Dim l_Text As New System.IO.StringWriter()
        Using l_Writer As System.Xml.XmlWriter = System.Xml.XmlWriter.Create(l_Text)
            l_Serializer.Serialize(l_Writer, New Galnelio.ERP.OrderData(New Galnelio.Kontakt.Kundendaten, l_Projekt, Date.Today, Nothing, l_Anmerkungen, 6D, 950D))
        End Using

        Dim l_Auftrag As Galnelio.ERP.OrderData = CType(l_Serializer.Deserialize(System.Xml.XmlReader.Create(New System.IO.StringReader(l_Text.ToString()))), Galnelio.ERP.OrderData)

        Assert.Equal("Haus Süd", l_Auftrag.Commission)
        Assert.NotNull(l_Auftrag.DeliveryAddress)
        Assert.Equal("Süd", l_Auftrag.Additionals("Dach"))
    End Sub

End Class
