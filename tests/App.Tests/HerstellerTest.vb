Imports System.Collections.Generic
Imports System.IO
Imports System.Xml
Imports Xunit

Public Class HerstellerTest

    ''' <summary>
    ''' Die Statiktabelle einer Schiene wird aus ihrem CSV-Text gelesen (Kopf: Neigung; Modulhöhe;
    ''' Windlast; dann je Spalte eine Schneelast) und ein Wert nachgeschlagen.
    ''' </summary>
    <Fact>
    Public Sub Statiktabelle_aus_CSV_liefert_den_Wert_der_naechsthoeheren_Stufe()
        Dim csv As String = "Neigung;Hoehe;Wind;0.5;1.0" & vbCrLf &
                            "30;10;0.5;2.0;1.8" & vbCrLf &
                            "30;10;1.0;1.6;1.4" & vbCrLf
        Dim tabelle As New Galnelio.Statik.StatikWerteTabelle(New StringReader(csv))
        ' Neigung 25 -> Stufe 30, Höhe 10, Wind 0.7 -> Stufe 1.0, Schnee 0.75 -> Stufe 1.0: Wert 1.4
        Assert.Equal(1.4D, tabelle.getTabellenwert(25D, 10D, 0.7D, 0.75D))
    End Sub

    ''' <summary>
    ''' Eine Schiene mit ihrem Schienentyp wird als XML geschrieben und wieder gelesen, wie die
    ''' Artikeldatenbank des Herstellers sie speichert; Copy gibt eine Schiene mit denselben Werten.
    ''' </summary>
    <Fact>
    Public Sub Schiene_mit_Schienentyp_ueber_XML_und_Kopie()
        Dim typ As New welvinex.Typ.Schienentyp(Nothing, New List(Of Galnelio.Typ.Profilart)(), Nothing, False, "Standard", "Icon")
        Dim schiene As New welvinex.Artikel.Schiene(New Galnelio.Artikel.Artikel() With {.Artikelnummer = "GPV-02-0001-44"}, True, 6000.0, typ)

        Dim sw As New StringWriter()
        Using w As XmlWriter = XmlWriter.Create(sw)
            w.WriteStartElement("Schiene")
            schiene.WriteXml(w)
            w.WriteEndElement()
        End Using
        Dim gelesen As New welvinex.Artikel.Schiene()
        Using r As XmlReader = XmlReader.Create(New StringReader(sw.ToString()))
            r.MoveToContent()
            gelesen.ReadXml(r)
        End Using
        Assert.Equal("GPV-02-0001-44", gelesen.Artikelnummer)
        Assert.True(gelesen.IstStange)
        Assert.Equal(6000.0, gelesen.SchienenLaenge_mm)
        Assert.Equal("Standard", gelesen.Schienentyp.Bezeichnung)
        ' der Konstruktor hängt ".bmp" einmal an, Lesen und Kopieren behalten den Namen
        Assert.Equal("Icon.bmp", gelesen.Schienentyp.NameResourceStreamIcon)

        Dim kopie As welvinex.Artikel.Schiene = gelesen.Copy()
        Assert.NotSame(gelesen, kopie)
        Assert.Equal("GPV-02-0001-44", kopie.Artikelnummer)
        Assert.Equal(6000.0, kopie.SchienenLaenge_mm)
        Assert.Equal("Icon.bmp", CType(kopie.Schienentyp.Clone(), welvinex.Typ.Schienentyp).NameResourceStreamIcon)
    End Sub

End Class
