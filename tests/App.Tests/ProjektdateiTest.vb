Imports System.Linq
Imports Galnelio.Helper.XML
Imports Xunit

''' <summary>
''' Die Projektdatei, wie Datei → Speichern (ModPVscout.SaveProject: Serialisierer.Speichere,
''' komprimiertes XML) sie schreibt und Datei → Öffnen (ModPVscout.OpenProject:
''' Serialisation(Of Projekt).startDeSerialize mit dem Dateinamen) sie liest. Das Hauptfenster,
''' das beide Routinen außerdem bedienen, lässt sich im Test noch nicht anlegen.
''' </summary>
Public Class ProjektdateiTest

    Private Shared Function neueDatei() As String
        Dim l_Ordner As String = System.IO.Path.Combine(System.IO.Path.GetTempPath(), "t10_" & Guid.NewGuid().ToString("N"))
        System.IO.Directory.CreateDirectory(l_Ordner)
        Return System.IO.Path.Combine(l_Ordner, "Scheune Nord.pvs")
    End Function

    ''' <summary>Wie SaveProject die Datei schreibt.</summary>
    Private Shared Sub speichere(ByVal p_Datei As String, ByVal p_Projekt As Projekt)
        Assert.True(Serialisierer.Speichere(p_Datei, p_Projekt, enumSerialisationType.XML_SERIALISATION_KOMPRIMIERT, False))
    End Sub

    ''' <summary>Wie OpenProject die Datei liest: in das Projekt, das gerade offen ist.</summary>
    Private Shared Function oeffne(ByVal p_Datei As String) As Projekt
        Dim l_Projekt As Projekt = New Projekt
        Serialisation(Of Projekt).startDeSerialize(p_Datei, l_Projekt, enumSerialisationType.verschluesselt, False)
        Return l_Projekt
    End Function

    ''' <summary>
    ''' Ein Projekt mit Namen, einem Dach und Wirtschaftlichkeitsdaten wird gespeichert und wieder
    ''' geöffnet: Name, Dach und Wirtschaftlichkeit kommen zurück.
    ''' </summary>
    <Fact>
    Public Sub ProjektMitDachUndWirtschaftlichkeitGespeichertUndGeoeffnet()
        Dim l_Datei As String = neueDatei()
        Dim l_Projekt As New Projekt
        l_Projekt.Projektdaten.Projektname = "Scheune Nord"
        ' ein neues Projekt hat ein Dach (ID 1), in das gezeichnet wird
        l_Projekt.Daecherliste(0).Name = "Süddach"
        Dim l_Wirt As New Galnelio.Wirtschaftlichkeit.Konverter.Projekt
        l_Wirt.WirtProjektdaten = New Galnelio.Wirtschaftlichkeit.Konverter.Projektdaten With {.Anlagengroesse = 10D, .SpezJahresertrag = 950, .Nutzungsdauer = 20}
        l_Projekt.Wirtschaftlichkeit = l_Wirt

        speichere(l_Datei, l_Projekt)
        Dim l_Gelesen As Projekt = oeffne(l_Datei)

        Assert.Equal("Scheune Nord", l_Gelesen.Projektdaten.Projektname)
        Assert.Equal(1, l_Gelesen.Daecherliste.Count)
        Assert.Equal("Süddach", l_Gelesen.Daecherliste(0).Name)
        Assert.Equal(10D, l_Gelesen.Wirtschaftlichkeit.WirtProjektdaten.Anlagengroesse)
        Assert.Equal(950, l_Gelesen.Wirtschaftlichkeit.WirtProjektdaten.SpezJahresertrag)
        Assert.Equal(20, l_Gelesen.Wirtschaftlichkeit.WirtProjektdaten.Nutzungsdauer)
    End Sub

    ''' <summary>
    ''' Eine abgeschnittene Projektdatei (komprimiertes XML, dessen Ende fehlt, wie ein
    ''' abgebrochenes Speichern sie hinterlässt) wird beim Öffnen mit der Meldung des
    ''' Serialisierers abgewiesen; das offene Projekt bleibt, wie es war.
    ''' </summary>
    <Fact>
    Public Sub AbgeschnitteneProjektdateiWirdAbgewiesen()
        Dim l_Datei As String = neueDatei()
        speichere(l_Datei, New Projekt)
        Dim l_Bytes As Byte() = System.IO.File.ReadAllBytes(l_Datei)
        System.IO.File.WriteAllBytes(l_Datei, l_Bytes.Take(l_Bytes.Length \ 2).ToArray())

        Dim l_Offen As New Projekt
        Dim l_Vorher As Projekt = l_Offen
        Dim ex As System.IO.InvalidDataException = Assert.Throws(Of System.IO.InvalidDataException)(
            Sub() Serialisation(Of Projekt).startDeSerialize(l_Datei, l_Offen, enumSerialisationType.verschluesselt, False))
        Assert.Equal("Die Datei '" & l_Datei & "' ist defekt und kann nicht gelesen werden.", ex.Message)
        Assert.Same(l_Vorher, l_Offen)
    End Sub

End Class
