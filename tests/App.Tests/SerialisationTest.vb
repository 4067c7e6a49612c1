Imports Xunit

Public Class SerialisationTest

    Private Shared Function neuerOrdner() As String
        Dim l_Ordner As String = System.IO.Path.Combine(System.IO.Path.GetTempPath(), "h10_" & Guid.NewGuid().ToString("N")) & System.IO.Path.DirectorySeparatorChar
        System.IO.Directory.CreateDirectory(l_Ordner)
        Return l_Ordner
    End Function

    Private Shared Function preisliste() As List(Of Galnelio.DbPreise)
        Return New List(Of Galnelio.DbPreise) From {
            New Galnelio.DbPreise With {.Artikelnummer = "100200", .Preis = 12.5D},
            New Galnelio.DbPreise With {.Artikelnummer = "100201", .Preis = 3D}}
    End Function

    ''' <summary>Jede Form schreibt die Preisliste in den Datenbankordner und liest sie wieder.</summary>
    <Theory>
    <InlineData(Galnelio.Helper.XML.enumSerialisationType.XML)>
    <InlineData(Galnelio.Helper.XML.enumSerialisationType.Binaer)>
    <InlineData(Galnelio.Helper.XML.enumSerialisationType.Komprimiert)>
    <InlineData(Galnelio.Helper.XML.enumSerialisationType.XmlVerschluesselt)>
    Public Sub JedeFormSchreibtUndLiestEineListe(ByVal p_Typ As Galnelio.Helper.XML.enumSerialisationType)
        Dim l_Ordner As String = neuerOrdner()
        Assert.True(Galnelio.Helper.XML.Serialisation(Of List(Of Galnelio.DbPreise)).startSerialize(l_Ordner, preisliste(), p_Typ, False))
        Assert.True(System.IO.File.Exists(l_Ordner & "Datenbank_DbPreise.dat"))

        Dim l_Gelesen As List(Of Galnelio.DbPreise) = Nothing
        Galnelio.Helper.XML.Serialisation(Of List(Of Galnelio.DbPreise)).startDeSerialize(l_Ordner, l_Gelesen, p_Typ, False)

        Assert.Equal(2, l_Gelesen.Count)
        Assert.Equal("100200", l_Gelesen(0).Artikelnummer)
        Assert.Equal(12.5D, l_Gelesen(0).Preis)
        Assert.Equal("100201", l_Gelesen(1).Artikelnummer)
        Assert.Equal(3D, l_Gelesen(1).Preis)
    End Sub

    ''' <summary>
    ''' Die Datenbanken werden in einer Form geschrieben und mit dem Namen einer anderen gelesen
    ''' (die DCOptimizer-Datenbank komprimiert geschrieben, binär gelesen; die Preise im XML
    ''' geschrieben, verschlüsselt gelesen): gelesen wird die Form der Datei.
    ''' </summary>
    <Fact>
    Public Sub GelesenWirdDieFormDerDatei()
        Dim l_Ordner As String = neuerOrdner()
        Dim l_Gelesen As List(Of Galnelio.DbPreise) = Nothing
        Galnelio.Serialisation.XmlSerializer.SerializeToFile(l_Ordner & "Datenbank_DbPreise.dat", preisliste(), Galnelio.Helper.XML.enumSerialisationType.Komprimiert, False)
        Galnelio.Helper.XML.Serialisation(Of List(Of Galnelio.DbPreise)).startDeSerialize(l_Ordner, l_Gelesen, Galnelio.Helper.XML.enumSerialisationType.binaer, False)
        Assert.Equal(2, l_Gelesen.Count)

        l_Gelesen = Nothing
        Galnelio.Helper.XML.Serialisation(Of List(Of Galnelio.DbPreise)).startSerialize(l_Ordner, preisliste(), Galnelio.Helper.XML.enumSerialisationType.XML, False)
        Galnelio.Helper.XML.Serialisation(Of List(Of Galnelio.DbPreise)).startDeSerialize(l_Ordner, l_Gelesen, Galnelio.Helper.XML.enumSerialisationType.XmlVerschluesselt, False)
        Assert.Equal("100201", l_Gelesen(1).Artikelnummer)
    End Sub

    ''' <summary>Fehlt die Datei, bleibt die Liste Nothing (die Aufrufer legen dann eine neue an).</summary>
    <Fact>
    Public Sub FehlendeDateiLaesstDasObjektUnveraendert()
        Dim l_Gelesen As List(Of Galnelio.DbPreise) = Nothing
        Galnelio.Helper.XML.Serialisation(Of List(Of Galnelio.DbPreise)).startDeSerialize(neuerOrdner(), l_Gelesen, Galnelio.Helper.XML.enumSerialisationType.XML, False)
        Assert.Null(l_Gelesen)
    End Sub

    ''' <summary>Eine beschädigte Datei wird mit der Meldung des Serialisierers abgewiesen.</summary>
    <Fact>
    Public Sub BeschaedigteDateiWirdAbgewiesen()
        Dim l_Ordner As String = neuerOrdner()
        Dim l_Datei As String = l_Ordner & "Datenbank_DbPreise.dat"
        Galnelio.Helper.XML.Serialisation(Of List(Of Galnelio.DbPreise)).startSerialize(l_Ordner, preisliste(), Galnelio.Helper.XML.enumSerialisationType.XmlVerschluesselt, False)
        ' ein Zeichen des verschlüsselten Textes ändern: der letzte Block entschlüsselt nicht mehr
        Dim l_Text As String = System.IO.File.ReadAllText(l_Datei)
        System.IO.File.WriteAllText(l_Datei, "QUFB" & l_Text.Substring(4))

        Dim l_Gelesen As List(Of Galnelio.DbPreise) = Nothing
        Dim ex As System.IO.InvalidDataException = Assert.Throws(Of System.IO.InvalidDataException)(
            Sub() Galnelio.Helper.XML.Serialisation(Of List(Of Galnelio.DbPreise)).startDeSerialize(l_Ordner, l_Gelesen, Galnelio.Helper.XML.enumSerialisationType.XmlVerschluesselt, False))
        Assert.Equal("Die Datei '" & l_Datei & "' ist defekt und kann nicht gelesen werden.", ex.Message)
        Assert.Null(l_Gelesen)
    End Sub

    ''' <summary>
    ''' Die DCOptimizer-Datenbank, wie erzeugeDCOptimizerDB sie schreibt (erst Standard, dann
    ''' komprimiert unter demselben Namen) und getDCOptimizerDatabase sie aus dem Ordner liest.
    ''' </summary>
    <Fact>
    Public Sub DCOptimizerDatenbankWirdGeschriebenUndGelesen()
        Dim l_Ordner As String = neuerOrdner()
        Dim l_Liste As List(Of Galnelio.Artikel.DCOptimizer) = Galnelio.Artikel.DCOptimizer.getHardcodedArtikel()
        l_Liste(0).setSmartModuleLib("P300.smart")
        l_Liste(0).setTopLibHersteller()
        Galnelio.Serialisation.XmlSerializer.SerializeToFile(l_Ordner & "Datenbank_DCOptimizer.dat", l_Liste, Galnelio.Helper.XML.enumSerialisationType.Standard, False)
        Galnelio.Serialisation.XmlSerializer.SerializeToFile(l_Ordner & "Datenbank_DCOptimizer.dat", l_Liste, Galnelio.Helper.XML.enumSerialisationType.Komprimiert, False)

        Dim l_Gelesen As List(Of Galnelio.Artikel.DCOptimizer) = Nothing
        Galnelio.Helper.XML.Serialisation(Of List(Of Galnelio.Artikel.DCOptimizer)).startDeSerialize(l_Ordner, l_Gelesen, Galnelio.Helper.XML.enumSerialisationType.binaer, False)

        Assert.Equal(l_Liste.Count, l_Gelesen.Count)
        For i As Integer = 0 To l_Liste.Count - 1
            Assert.Equal(l_Liste(i), l_Gelesen(i))
            Assert.Equal(l_Liste(i).Typ, l_Gelesen(i).Typ)
        Next
        Assert.Equal("P300.smart", l_Gelesen(0).SmartModuleLib)
        Assert.Equal("SolarEdge", l_Gelesen(0).TopLibHersteller)
    End Sub

    ''' <summary>
    ''' Die Filterlisten werden mit Serialisation(Of Object) geschrieben und mit dem Listentyp
    ''' gelesen (ModPVscout.29): der Dateiname folgt dem Typ des Objekts, beide treffen dieselbe Datei.
    ''' </summary>
    <Fact>
    Public Sub MitObjectGeschriebenMitDemTypGelesen()
        Dim l_Ordner As String = neuerOrdner()
        Dim l_Liste As Object = preisliste()
        Galnelio.Helper.XML.Serialisation(Of Object).startSerialize(l_Ordner, l_Liste, Galnelio.Helper.XML.enumSerialisationType.NONE, False)

        Dim l_Gelesen As List(Of Galnelio.DbPreise) = Nothing
        Galnelio.Helper.XML.Serialisation(Of List(Of Galnelio.DbPreise)).startDeSerialize(l_Ordner, l_Gelesen, Galnelio.Helper.XML.enumSerialisationType.NONE, False)
        Assert.Equal(2, l_Gelesen.Count)
    End Sub

    ''' <summary>
    ''' Die Preisliste, unter deutscher Kultur geschrieben und unter englischer gelesen, behält ihre Preise (vorher las
    ''' sie "12,5" in der Kultur des Rechners als 125).
    ''' </summary>
    <Fact>
    Public Sub PreiseInAndererKulturGelesen()
        Dim l_Ordner As String = neuerOrdner()
        Dim l_Gelesen As List(Of Galnelio.DbPreise) = Nothing
        Dim vorherKultur As Globalization.CultureInfo = Threading.Thread.CurrentThread.CurrentCulture
        Try
            Threading.Thread.CurrentThread.CurrentCulture = Globalization.CultureInfo.GetCultureInfo("de-DE")
            Galnelio.Helper.XML.Serialisation(Of List(Of Galnelio.DbPreise)).startSerialize(l_Ordner, preisliste(), Galnelio.Helper.XML.enumSerialisationType.XML, False)
            Threading.Thread.CurrentThread.CurrentCulture = Globalization.CultureInfo.GetCultureInfo("en-US")
            Galnelio.Helper.XML.Serialisation(Of List(Of Galnelio.DbPreise)).startDeSerialize(l_Ordner, l_Gelesen, Galnelio.Helper.XML.enumSerialisationType.XML, False)
        Finally
            Threading.Thread.CurrentThread.CurrentCulture = vorherKultur
        End Try
        Assert.Equal(12.5D, l_Gelesen(0).Preis)
    End Sub

End Class
