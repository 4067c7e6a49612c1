Imports System.Collections.Generic
Imports System.IO
Imports Galnelio.Helper.XML
Imports Xunit

Public Class ArtikelDatenbankTest

    ''' <summary>
    ''' Die Datenbanksuchen lassen inaktive Artikel aus: ein inaktiver Artikel bleibt inaktiv, wenn die
    ''' Datenbank in der Form des Programms (verschlüsselt) geschrieben und wieder gelesen wird, und
    ''' seine Kopie (Clone) ebenso; ein Artikel ohne Angabe ist aktiv.
    ''' </summary>
    <Fact>
    Public Sub Inaktiver_Artikel_bleibt_inaktiv_ueber_Datei_und_Kopie()
        Dim ordner As String = Path.Combine(Path.GetTempPath(), "ArtikelDatenbankTest_" & Guid.NewGuid().ToString("N")) & Path.DirectorySeparatorChar
        Try
            Dim inaktiv As New PVscout.Artikel.Klemme() With {.Artikelnummer = "K-1", .Aktiv = False}
            Dim aktiv As New PVscout.Artikel.Klemme() With {.Artikelnummer = "K-2"}
            Serialisation(Of List(Of PVscout.Artikel.Klemme)).startSerialize(ordner, New List(Of PVscout.Artikel.Klemme) From {inaktiv, aktiv}, enumSerialisationType.XmlVerschluesselt, False)

            Dim gelesen As List(Of PVscout.Artikel.Klemme) = Nothing
            Serialisation(Of List(Of PVscout.Artikel.Klemme)).startDeSerialize(ordner, gelesen, enumSerialisationType.XmlVerschluesselt, False)

            Assert.Equal(2, gelesen.Count)
            Assert.Equal("K-1", gelesen(0).Artikelnummer)
            Assert.False(gelesen(0).Aktiv)
            Assert.True(gelesen(1).Aktiv)
            Assert.False(CType(gelesen(0).Clone(), PVscout.Artikel.Klemme).Aktiv)
        Finally
            If Directory.Exists(ordner) Then Directory.Delete(ordner, True)
        End Try
    End Sub

End Class
