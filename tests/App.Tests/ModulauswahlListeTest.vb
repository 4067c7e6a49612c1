Imports Xunit

''' <summary>
''' Die Modulliste der Modulauswahl (Benutzermodule, FrmAuswahlModul): getPVModulDatabase legt die zweite Moduldatenbank
''' zur ersten; die zweite wird ohne Dateinamen gelesen und las die Datei der ersten noch einmal, so stand jedes Modul
''' doppelt in der Liste.
''' </summary>
Public Class ModulauswahlListeTest

    <Fact>
    Public Sub JedesModulStehtEinmalInDerListe()
        Dim privat As Reflection.BindingFlags = Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static
        Dim katalog As Reflection.FieldInfo = GetType(ModPVscout).GetField("Database_PVModul_PVscout", privat)
        Dim zweite As Reflection.FieldInfo = GetType(ModPVscout).GetField("Database_PVModul_PVForum", privat)
        Dim vorherKatalog As Object = katalog.GetValue(Nothing)
        Dim vorherZweite As Object = zweite.GetValue(Nothing)
        Dim l_Datei As String = Galnelio.Helper.XML.Serialisation(Of List(Of Galnelio.Artikel.PVModul)).getDateinameMitPfad(ModPfadangaben.getPfadDatabaseInklDirectorySeparatorChar(), GetType(List(Of Galnelio.Artikel.PVModul)))
        Dim l_Vorher As Byte() = If(IO.File.Exists(l_Datei), IO.File.ReadAllBytes(l_Datei), Nothing)
        Try
            ' die Moduldatenbank des Programms mit zwei Modulen, gelesen wie beim ersten Öffnen der Auswahl
            IO.Directory.CreateDirectory(IO.Path.GetDirectoryName(l_Datei))
            Using l_Strom As New IO.FileStream(l_Datei, IO.FileMode.Create)
                Call New Xml.Serialization.XmlSerializer(GetType(List(Of Galnelio.Artikel.PVModul))).Serialize(l_Strom, New List(Of Galnelio.Artikel.PVModul) From {
                    New Galnelio.Artikel.PVModul With {.Hersteller = "Hersteller A", .Artikelnummer = "A1", .Pmpp_W = 400, .Aktiv = True},
                    New Galnelio.Artikel.PVModul With {.Hersteller = "Hersteller A", .Artikelnummer = "A2", .Pmpp_W = 370, .Aktiv = True}})
            End Using
            katalog.SetValue(Nothing, Nothing)
            zweite.SetValue(Nothing, Nothing)
            Dim l_Module As List(Of Galnelio.Artikel.PVModul) = ModPVscout.getPVModulDatabase()
            Assert.Equal(2, l_Module.Where(Function(p_Modul) p_Modul.Hersteller = "Hersteller A").Count())
        Finally
            katalog.SetValue(Nothing, vorherKatalog)
            zweite.SetValue(Nothing, vorherZweite)
            If l_Vorher Is Nothing Then IO.File.Delete(l_Datei) Else IO.File.WriteAllBytes(l_Datei, l_Vorher)
        End Try
    End Sub

End Class
