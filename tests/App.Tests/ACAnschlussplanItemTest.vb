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

    ''' <summary>
    ''' Die Hauptsicherung vor dem Zähler eines Plans mit Unterverteilungen ist selektiv zu deren größter Sicherung und
    ''' trägt die Summe aller Wechselrichter: ein dreiphasiger Wechselrichter mit 32 A in Unterverteilung 1 gibt dort
    ''' 40 A, davor 63 A (vorher 35 A, kleiner als die Sicherung der Unterverteilung). Drei einphasige mit 16 A auf L1,
    ''' jeder in seiner Unterverteilung (25 A), tragen zusammen 48 A: 50 A.
    ''' </summary>
    <Fact>
    Public Sub Hauptsicherung_mit_Unterverteilungen()
        Dim plan As New ACAnschlussPlan() With {.maxAnzahlUnterverteilungen = 1}
        plan.addWechselrichter(New ItemWechselrichter With {.Unterverteilung = 1, .AnPhase1 = True, .AnPhase2 = True, .AnPhase3 = True, .SicherungStufe = 32D})
        Assert.Equal(40D, plan.getHauptsicherungInUV(1))
        Assert.Equal(63D, plan.getHauptACSicherungVorZaeler())

        plan = New ACAnschlussPlan() With {.maxAnzahlUnterverteilungen = 3}
        For uv As Integer = 1 To 3
            plan.addWechselrichter(New ItemWechselrichter With {.Unterverteilung = uv, .AnPhase1 = True, .SicherungStufe = 16D})
        Next
        Assert.Equal(25D, plan.getHauptsicherungInUV(3))
        Assert.Equal(50D, plan.getHauptACSicherungVorZaeler())
    End Sub

    ''' <summary>
    ''' Die Kopie des Plans behält den NA-Schutz (Stückliste) und den Spannungsabfall (Ausdruck), und ein anderer
    ''' NA-Schutz macht die Pläne ungleich.
    ''' </summary>
    <Fact>
    Public Sub Kopie_behaelt_NA_Schutz_und_Spannungsabfall()
        Dim plan As New ACAnschlussPlan() With {.NASchutz = True, .GesamtSpannungsabfall = 1.5D}
        Dim kopie As ACAnschlussPlan = plan.Copy()
        Assert.True(kopie.NASchutz)
        Assert.Equal(1.5D, kopie.GesamtSpannungsabfall)
        kopie.NASchutz = False
        Assert.False(ACAnschlussPlan.Equals(plan, kopie))
    End Sub

End Class
