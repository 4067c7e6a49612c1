Imports System.IO
Imports System.Xml
Imports Galnelio.ACAnschlussPlan
Imports Galnelio.Typ
Imports Xunit

Public Class ACAnschlussplanItemTest

    ''' <summary>
    ''' Eine Leitung des AC-Anschlussplans wird geschrieben und wieder gelesen: Material,
    ''' Verlegeart, Länge, Querschnitt und Spannungsabfall kommen gleich zurück, auch die Verlegeart,
    ''' die in der Datei direkt hinter dem Material steht.
    ''' </summary>
    <Fact>
    Public Sub Leitung_geschrieben_und_gelesen()
        Dim item As New Item()
        item.ID = 3
        item.KabelMaterial = Kabelmaterial.ALUMINIUM
        item.KabelVerlegeart = KabelVerlegeart.ERDVERLEGUNG
        item.KabelLaenge_m = 25.5D
        item.KabelQuerschnitt_qmm = 16D
        item.Spannungsabfall_prozent = 1.25D

        Dim sw As New StringWriter()
        Using w As XmlWriter = XmlWriter.Create(sw, New XmlWriterSettings() With {.Indent = False})
            item.WriteXml(w)
        End Using

        Dim gelesen As New Item()
        Using r As XmlReader = XmlReader.Create(New StringReader(sw.ToString()))
            r.MoveToContent()
            gelesen.ReadXml(r)
        End Using

        Assert.Equal(3, gelesen.ID)
        Assert.True(Kabelmaterial.ALUMINIUM = gelesen.KabelMaterial)
        Assert.True(KabelVerlegeart.ERDVERLEGUNG = gelesen.KabelVerlegeart)
        Assert.Equal(25.5D, gelesen.KabelLaenge_m)
        Assert.Equal(16D, gelesen.KabelQuerschnitt_qmm)
        Assert.Equal(1.25D, gelesen.Spannungsabfall_prozent)
    End Sub

End Class
