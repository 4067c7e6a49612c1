Imports System.Drawing
Imports System.IO
Imports System.Xml
Imports Galnelio.Druck
Imports Xunit

Public Class DruckdatenEigeneSeitenTest

    ''' <summary>
    ''' Die Druckdaten der eigenen Seiten werden im Projekt geschrieben und wieder gelesen: Freitext,
    ''' Logopfad und ein Bild mit seinem Bildtext kommen gleich zurück. Daten ohne Logopfad (wie sie
    ''' vor dem Logopfad geschrieben wurden) lesen ihn leer, so dass keine eigene Seite gedruckt wird.
    ''' </summary>
    <Fact>
    Public Sub Druckdaten_geschrieben_und_gelesen()
        Dim daten As New DruckdatenEigeneSeiten()
        daten.Freitext = "Angebot"
        daten.LogoPfad = "C:\Logo\firma.png"
        daten.Bilderliste.Add(New Bitmap(4, 3))
        daten.Bildertextliste.Add("Dach Süd")

        Dim gelesen As DruckdatenEigeneSeiten = ZurueckGelesen(Geschrieben(daten))

        Assert.Equal("Angebot", gelesen.Freitext)
        Assert.Equal("C:\Logo\firma.png", gelesen.LogoPfad)
        Assert.Equal(1, gelesen.Bilderliste.Count)
        Assert.Equal(4, gelesen.Bilderliste(0).Width)
        Assert.Equal("Dach Süd", gelesen.Bildertextliste(0))

        Dim ohneLogo As DruckdatenEigeneSeiten = ZurueckGelesen("<Druckdaten><Freitext>Text</Freitext></Druckdaten>")
        Assert.Equal("Text", ohneLogo.Freitext)
        Assert.Equal(String.Empty, ohneLogo.LogoPfad)
    End Sub

    Private Shared Function Geschrieben(ByVal p_daten As DruckdatenEigeneSeiten) As String
        Dim sw As New StringWriter()
        Using w As XmlWriter = XmlWriter.Create(sw, New XmlWriterSettings() With {.Indent = False})
            w.WriteStartElement("Druckdaten")
            p_daten.WriteXml(w)
            w.WriteEndElement()
        End Using
        Return sw.ToString()
    End Function

    Private Shared Function ZurueckGelesen(ByVal p_xml As String) As DruckdatenEigeneSeiten
        Dim gelesen As New DruckdatenEigeneSeiten()
        Using r As XmlReader = XmlReader.Create(New StringReader(p_xml))
            r.MoveToContent()
            gelesen.ReadXml(r)
        End Using
        Return gelesen
    End Function

End Class
