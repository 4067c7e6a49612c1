Imports System.IO
Imports System.Xml
Imports Xunit

Public Class SettingsTest

    ''' <summary>
    ''' Die Einstellungen (Settings.xml) gehen beim Speichern vollständig hinaus und kommen beim
    ''' nächsten Start wieder: der Sonnenstandsalgorithmus (als sein Typ), Texte (die Proxy-Adresse)
    ''' und die Werte nach ihnen.
    ''' </summary>
    <Fact>
    Public Sub Einstellungen_kommen_nach_dem_Speichern_wieder()
        Dim einstellungen As New Galnelio.Settings()
        einstellungen.VerschattungSonnenstandsalgorithmus = New Galnelio.Verschattung.Sonnenstandsalgorithmus.SUNAE()
        einstellungen.ProxyServerAdresse = "proxy.local"
        einstellungen.ProxyServerBenutzer = "planer"

        Dim text As New StringWriter()
        Using schreiber As XmlWriter = XmlWriter.Create(text)
            schreiber.WriteStartElement("Settings")
            einstellungen.WriteXml(schreiber)
            schreiber.WriteEndElement()
        End Using

        Dim gelesen As New Galnelio.Settings()
        Using leser As XmlReader = XmlReader.Create(New StringReader(text.ToString()))
            leser.MoveToContent()
            gelesen.ReadXml(leser)
        End Using

        Assert.Equal("proxy.local", gelesen.ProxyServerAdresse)
        Assert.Equal("planer", gelesen.ProxyServerBenutzer)
        Assert.IsType(Of Galnelio.Verschattung.Sonnenstandsalgorithmus.SUNAE)(gelesen.VerschattungSonnenstandsalgorithmus)
    End Sub

End Class
