Imports System.Drawing
Imports Xunit

''' <summary>
''' Die Daten des Dachs (RoofElemente.toDatenDachzeichnung, die das Projekt speichert) nach dem Belegen: die aneinanderstossenden
''' Modulfelder stehen als zusammengefasste Modulfelder darin (berechneZusammengefassteModulfelder blieb leer, die Liste leer).
''' </summary>
Public Class ZusammengefassteModulfelderTest
    <Fact>
    Public Sub Belegtes_Dach_speichert_seine_zusammengefassten_Modulfelder()
        Dim module_ As List(Of Galnelio.Artikel.PVModul) = Nothing
        Galnelio.Helper.XML.Serialisation(Of List(Of Galnelio.Artikel.PVModul)).startDeSerialize(
            IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "..", "..", "..", "..", "..", "008_Galnelio", "data", "Datenbank") & IO.Path.DirectorySeparatorChar,
            module_, Galnelio.Helper.XML.enumSerialisationType.XmlVerschluesselt, False)
        Dim gewaehltesDach As Reflection.FieldInfo = GetType(ModPVscout).GetField("SelektiertesDachID", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static)
        Dim gewaehltesDachVorher As Object = gewaehltesDach.GetValue(Nothing)
        Using l_Start As New Programmstart()
          Try
            ModPVscout.g_projekt = New Projekt()
            ModPVscout.g_projekt.Standort = New Galnelio.Standort.Standort("")
            Using hauptfenster As New FrmMain()
                ModPVscout.g_dlgMain = hauptfenster
                hauptfenster.initialisieren()
                hauptfenster.Size = New Size(1260, 990)
                hauptfenster.Show()
                hauptfenster.ShowUserCtrl("PVGenerator", False)
                Dim generator = DirectCast(hauptfenster.AktivesModul, UserGeneratorDaten)
                generator.setAktiv()
                generator.rbpPultdach.Checked = True
                hauptfenster.ShowUserCtrl("FrmDach", False)
                System.Windows.Forms.Application.DoEvents()
                Dim seite As GUI.PVGenerator.UserDachZeichnung = DirectCast(hauptfenster.AktivesModul, GUI.PVGenerator.UserDachZeichnung)
                seite.Roof1.UpdateModul(module_.Find(Function(m) m.Pmpp_W = 400), False)
                Dim elemente As Galnelio.Dachzeichnung.RoofElemente = seite.Roof1.RoofElemente1
                GetType(Galnelio.Dachzeichnung.RoofElemente).GetMethod("AddModulVollItem_Click", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(elemente, New Object() {Nothing, EventArgs.Empty})
                Assert.NotEmpty(elemente.ListeModulFelder)

                Dim daten As Galnelio.Dachzeichnung.Data.Dachzeichnung = elemente.toDatenDachzeichnung(New Galnelio.Dachzeichnung.Data.Dachzeichnung(), False, False)

                ' jedes Modulfeld steht in genau einem zusammengefassten Feld, und die Daten halten jedes davon
                For Each feld In elemente.ListeModulFelder
                    Assert.Single(elemente.ListeZusammengefassteModulfelder, Function(z) z.Modulfelder.Contains(feld))
                Next
                Assert.NotEmpty(daten.ListeZusammengefassteModulfelder)
                Assert.Equal(elemente.ListeZusammengefassteModulfelder.Count, daten.ListeZusammengefassteModulfelder.Count)
            End Using
          Finally
            gewaehltesDach.SetValue(Nothing, gewaehltesDachVorher)
          End Try
        End Using
    End Sub
End Class
