Imports System.Drawing
Imports Xunit

''' <summary>
''' Issue 12 im laufenden Programm: das Dach der Seite "Dachmaße" über das Kontextmenü der Zeichnung mit Modulen belegen.
''' </summary>
Public Class C10Test

    ''' <summary>
    ''' "AddModulVollItem" im Kontextmenü der Zeichnung (RoofElemente.AddModulVollItem_Click -> AddModulVoll, hochkant ab
    ''' links oben) auf dem Pultdach der Seite "Spitzenleistung" mit dem mitgelieferten 400-W-Modul (1134 x 1722 mm): unter
    ''' Mono blieb das Dach leer (GDI+ OutOfMemory beim Schnitt der Flächen in mm; der Platzierungsbereich war in mm statt in
    ''' Pixeln), und platzierte Module erschienen nicht auf der Zeichenebene, bis etwas anderes sie neu malte.
    ''' </summary>
    <Fact>
    Public Sub Dach_VollBelegen_UeberDasKontextmenue()
        Dim module_ As List(Of Galnelio.Artikel.PVModul) = Nothing
        Galnelio.Helper.XML.Serialisation(Of List(Of Galnelio.Artikel.PVModul)).startDeSerialize(
            IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "..", "..", "..", "..", "..", "008_Galnelio", "data", "Datenbank") & IO.Path.DirectorySeparatorChar,
            module_, Galnelio.Helper.XML.enumSerialisationType.XmlVerschluesselt, False)
        ' die Seite "Spitzenleistung" wählt ihr Dach (SelektiertesDachID, ein Wert des Moduls): danach wieder das alte (wie Z1Test)
        Dim gewaehltesDach As Reflection.FieldInfo = GetType(ModPVscout).GetField("SelektiertesDachID", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static)
        Dim gewaehltesDachVorher As Object = gewaehltesDach.GetValue(Nothing)
        Using l_Start As New W18Start()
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

                ' Pultdach der Seite "Spitzenleistung" (12 m x 8 m), hochkant ab links oben ohne Abstand: 10 Spalten
                ' (10 x 1134 = 11340 mm) und 4 Reihen (4 x 1722 = 6888 mm)
                Assert.Equal(40, elemente.ListePVModule.Count)
                Assert.Contains(elemente.ListePVModule, Function(m) m.PositionInMM = New Point(0, 0))
                ' die Zeichenebene zeigt die Module (Modulfarbe des Dachs, wie X12Test)
                Dim versatz As Point = seite.Roof1.RoofFrame.AutoScrollPosition
                Dim erstes As Galnelio.Dachzeichnung.Controls.PVModul = elemente.ListePVModule(0)
                Dim bild As Bitmap = DirectCast(elemente.Zeichenebene.Image, Bitmap)
                Assert.Equal(Color.DarkBlue.ToArgb(), bild.GetPixel(erstes.Left + versatz.X + 56, erstes.Top + versatz.Y + 86).ToArgb())
            End Using
          Finally
            gewaehltesDach.SetValue(Nothing, gewaehltesDachVorher)
          End Try
        End Using
    End Sub

End Class
