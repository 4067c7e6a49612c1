Imports Xunit

''' <summary>
''' Die Anschlussklemmen eines Wechselrichters, wie die Strangverschaltung (Galnelio.Verschaltung)
''' sie mit Add füllt und die Auslegung sie als Datensatz je MPP-Tracker liest.
''' </summary>
Public Class AnschlussklemmenlisteTest

    ''' <summary>
    ''' 28 Module an einem Wechselrichter mit zwei Klemmen: Klemme 0 (Tracker 0) 2 Stränge zu 10,
    ''' Klemme 1 (Tracker 1) 1 Strang zu 8. Add(1, …) legt 1 + 1 = 2 Plätze an; ein Index außerhalb
    ''' wird übergangen, -1 lässt einen Wert stehen. Von Hand: 3 Stränge, 2 * 10 + 8 = 28 Module;
    ''' als Datensatz 2 Stränge an Tracker 0 und 8 Module an Tracker 1.
    ''' </summary>
    <Fact>
    Public Sub Strangverschaltung_auf_die_Klemmen_der_MPP_Tracker()
        Dim liste As New Datentypen.Anschlussklemmenliste()
        liste.Add(1, 0, 10, 2, 0)
        liste.Add(1, 1, 8, 1, 1)
        liste.Add(1, 2, 12, 1, 0)

        Assert.Equal(2, liste.Count)
        Assert.Null(liste(2))
        Assert.Equal(2, liste(0).AnzahlStraenge)
        Assert.Equal(3, liste.StrangAnzahl)
        Assert.Equal(28, liste.getAnzahlModule())

        liste.setzeAnschluss(1, 1, -1, 2, -1)
        Assert.Equal(8, liste(1).AnzahlModuleProStrang)
        Assert.Equal(36, liste.getAnzahlModule())
        liste.setzeAnschluss(1, 1, -1, 1, -1)

        Dim v As New Galnelio.Auslegung.Verschaltung()
        v.Anschlussklemmenliste = liste.KonvertToDataList(New List(Of Integer) From {0, 1})
        Assert.Equal(2, v.getStringsAmMPPT(0))
        Assert.Equal(8, v.getAnzahlModuleAnMPPT(1))
    End Sub

    ''' <summary>
    ''' Ohne MPPT-Verteilung behält jede Klemme als Datensatz ihren eigenen MPP-Tracker: Klemme 1 hängt an Tracker 1.
    ''' </summary>
    <Fact>
    Public Sub Datensatz_ohne_Verteilung_behaelt_den_MPP_Tracker_der_Klemme()
        Dim liste As New Datentypen.Anschlussklemmenliste()
        liste.Add(1, 0, 10, 2, 0)
        liste.Add(1, 1, 8, 1, 1)

        Dim daten As Galnelio.Auslegung.Anschlussklemme.DataList = liste.KonvertToDataList(New List(Of Integer)())
        Assert.Equal(0, daten.ArrAnschlussklemmen(0).MPPT)
        Assert.Equal(1, daten.ArrAnschlussklemmen(1).MPPT)
    End Sub

    ''' <summary>
    ''' Add(1, 0, …) legt zwei Plätze an, der zweite bleibt leer; gespeichert und gelesen bleiben 2 Stränge zu 10 Modulen.
    ''' </summary>
    <Fact>
    Public Sub Liste_mit_leerem_Platz_speichern_und_lesen()
        Dim liste As New Datentypen.Anschlussklemmenliste()
        liste.Add(1, 0, 10, 2, 0)
        Dim serializer As New Xml.Serialization.XmlSerializer(GetType(Datentypen.Anschlussklemmenliste))
        Dim text As New IO.StringWriter()
        serializer.Serialize(text, liste)

        Dim gelesen = CType(serializer.Deserialize(New IO.StringReader(text.ToString())), Datentypen.Anschlussklemmenliste)
        Assert.Equal(2, gelesen.getAnschlussklemmen.Length)
        Assert.Equal(20, gelesen.getAnzahlModule())
    End Sub

End Class
