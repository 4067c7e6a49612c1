Imports System.Drawing
Imports Xunit

''' <summary>
''' al1: ein gespeichertes Projekt, wieder geöffnet, behält sein Dach (Module, Kamin, Gestellsystem).
''' </summary>
Public Class ProjektdateiDachTest
    ''' <summary>
    ''' Pultdach gefüllt (40 Module, das Gestellsystem des neuen Dachs) mit einem Kamin, gespeichert wie SaveProject und
    ''' geöffnet wie OpenProject (ProjektdateiTest), und kopiert wie kopiereDach: Module, Kamin und Gestellsystem bleiben.
    ''' Vorher nahm der Leser der Dachdaten (DatenDachzeichnung.ReadXmlSelect) das Element "Gestellsystem" der Basis für
    ''' das ältere Format mit dem Attribut "Typ" und brach ab: alles danach fehlte.
    ''' </summary>
    <Fact>
    Public Sub Gespeichert_und_geoeffnet_behaelt_das_Dach()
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
                    hauptfenster.Show()
                    hauptfenster.ShowUserCtrl("PVGenerator", False)
                    Dim generator = DirectCast(hauptfenster.AktivesModul, UserGeneratorDaten)
                    generator.setAktiv()
                    generator.rbpPultdach.Checked = True
                    hauptfenster.ShowUserCtrl("FrmDach", False)
                    Dim seite As GUI.PVGenerator.UserDachZeichnung = DirectCast(hauptfenster.AktivesModul, GUI.PVGenerator.UserDachZeichnung)
                    seite.Roof1.UpdateModul(module_.Find(Function(m) m.Pmpp_W = 400), False)
                    Dim elemente As Galnelio.Dachzeichnung.RoofElemente = seite.Roof1.RoofElemente1
                    GetType(Galnelio.Dachzeichnung.RoofElemente).GetMethod("AddModulVollItem_Click", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(elemente, New Object() {Nothing, EventArgs.Empty})
                    seite.AddPVDisturbObject(New Galnelio.Dachzeichnung.Data.Dachobjekt(1, "Kamin", New List(Of PointF) From {
                        New PointF(0.5F, 0.5F), New PointF(0.9F, 0.5F), New PointF(0.9F, 0.9F), New PointF(0.5F, 0.9F)}, Nothing, False, 0))
                    Dim dach As PVscout.Dachzeichnung.DatenDachzeichnung = ModPVscout.AktuelleDachzeichnung
                    Assert.Equal(40, dach.ListePVModule.Count)

                    ' der Standort der Seite ohne Lieferant ist nicht zu schreiben (Standort.WriteXml): ohne ihn gespeichert
                    ModPVscout.g_projekt.Standort = Nothing
                    Dim datei As String = IO.Path.Combine(IO.Path.GetTempPath(), "al1_" & Guid.NewGuid().ToString("N") & ".pvs")
                    Assert.True(Galnelio.Helper.XML.Serialisierer.Speichere(datei, ModPVscout.g_projekt, Galnelio.Helper.XML.enumSerialisationType.XML_SERIALISATION_KOMPRIMIERT, False))
                    Dim gelesen As New Projekt
                    Galnelio.Helper.XML.Serialisation(Of Projekt).startDeSerialize(datei, gelesen, Galnelio.Helper.XML.enumSerialisationType.verschluesselt, False)
                    IO.File.Delete(datei)

                    For Each kopie As PVscout.Dachzeichnung.DatenDachzeichnung In {CType(gelesen.Daecherliste(0), PVscout.Dachzeichnung.DatenDachzeichnung), New PVscout.Dachzeichnung.DatenDachzeichnung(dach)}
                        Assert.Equal(40, kopie.ListePVModule.Count)
                        Assert.Single(kopie.ListeDachobjekte)
                        Assert.IsType(dach.Gestellsystem.GetType(), kopie.Gestellsystem)
                    Next
                End Using
            Finally
                gewaehltesDach.SetValue(Nothing, gewaehltesDachVorher)
            End Try
        End Using
    End Sub

    ''' <summary>
    ''' Der Leser der Dachdaten (DatenDachzeichnung.ReadXmlSelect) an einer Modulliste mit einem unbekannten leeren Kind,
    ''' etwa aus einer neueren Version: das Kind wird übergangen, der Leser steht hinter der Liste (vorher blieb ReadString
    ''' am leeren Element stehen, die Schleife sah es immer wieder, und das Öffnen hing).
    ''' </summary>
    <Fact>
    Public Sub Modulliste_mit_unbekanntem_leeren_Kind_wird_gelesen()
        Dim l_Reader = System.Xml.XmlReader.Create(New IO.StringReader("<Dach><Module><Neu /></Module><Danach /></Dach>"))
        l_Reader.ReadStartElement("Dach")
        Dim l_Dach As New PVscout.Dachzeichnung.DatenDachzeichnung()
        Dim l_Lesen = Threading.Tasks.Task.Run(Sub() l_Dach.ReadXmlSelect(l_Reader))
        Assert.True(l_Lesen.Wait(TimeSpan.FromSeconds(10)))
        Assert.Empty(l_Dach.ListePVModule)
        l_Reader.MoveToContent()
        Assert.Equal("Danach", l_Reader.LocalName)
    End Sub

    ''' <summary>
    ''' Ein Sparren des älteren Formats (Element "Sparre", wie DatenDachzeichnung.ReadXmlSelect ihn liest) kommt mit der ID
    ''' und dem Namen seines Elements "Item" zurück und wird so zur Dachkonstruktion (vorher las der Sparren sein "Item"
    ''' nie, ID und Name blieben -1 und leer).
    ''' </summary>
    <Fact>
    Public Sub Sparren_des_aelteren_Formats_behalten_ID_und_Namen()
        Dim l_Reader = System.Xml.XmlReader.Create(New IO.StringReader("<Sparre><Item><ID>3</ID><Name>S1</Name></Item></Sparre>"))
        l_Reader.MoveToContent()
        Dim l_Sparre As New PVscout.Dachzeichnung.Data.Rafter()
        l_Sparre.ReadXml(l_Reader)
        Dim l_Sparren As Galnelio.Dachzeichnung.Data.Dachkonstruktion = l_Sparre.wandleAlteSparrenInDZDLLDachkonstruktion()
        Assert.Equal(3, l_Sparren.ID)
        Assert.Equal("S1", l_Sparren.Name)
    End Sub

End Class
