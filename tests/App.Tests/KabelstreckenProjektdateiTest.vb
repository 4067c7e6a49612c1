Imports System.Linq
Imports Galnelio.Auslegung
Imports Galnelio.Helper.XML
Imports Xunit

''' <summary>
''' Eine Kabelstrecke, im Kabeldialog mit 4 mm² und 25 m eingegeben, das Projekt gespeichert und geöffnet (OpenProject): die
''' Strecke kommt mit 25 m und 4 mm² zurück (vorher schrieb die Projektdatei die Kabelstrecken der Kombination nicht, und die
''' Standardverkabelung legte beim Zeigen der Verkabelung wieder 10 m 6 mm² an).
''' </summary>
Public Class KabelstreckenProjektdateiTest

    <Fact>
    Public Sub Eingegebene_Kabelstrecke_kommt_nach_dem_Oeffnen_zurueck()
        VerkabelungTest.planeBisVerkabelung(False,
            Sub(hauptfenster As FrmMain)
                Dim zeile As GUI.Auslegung.UserVerkabelungitem = AuslegungStartenTest.finde(Of GUI.Auslegung.UserVerkabelungitem)(hauptfenster)
                Dim bild As System.Windows.Forms.PictureBox = zeile.Controls.OfType(Of System.Windows.Forms.PictureBox)().First()
                Using zeit As New System.Windows.Forms.Timer With {.Interval = 200}
                    AddHandler zeit.Tick,
                        Sub()
                            Dim dialog As FrmVerkabelung = System.Windows.Forms.Application.OpenForms.OfType(Of FrmVerkabelung)().FirstOrDefault()
                            If dialog Is Nothing Then Return
                            zeit.Stop()
                            ' der Querschnitt der ersten Zeile (FrmVerkabelung.filllv: comboKabelquerschnitt_0) auf 4 mm²
                            Dim querschnitt As System.Windows.Forms.ComboBox = CType(dialog.Controls.Find("comboKabelquerschnitt" & FrmVerkabelung.STR_SEPARATOR & "0", True)(0), System.Windows.Forms.ComboBox)
                            querschnitt.SelectedItem = querschnitt.Items.Cast(Of Object)().First(Function(q) CDec(q) = 4D)
                            dialog.lvKabelstrecken.GetEmbeddedControl(GUI.Auslegung.RESOURCES.GUI_CONST.txtEinfacheLaengeID & "0").Control.Text = "25"
                            CType(dialog.Controls.Find("buFrmBaseOk", True)(0), System.Windows.Forms.IButtonControl).PerformClick()
                        End Sub
                    zeit.Start()
                    bild.ContextMenu.MenuItems(0).MenuItems(0).PerformClick()
                End Using
                Dim strecke = Function() CType(ModPVscout.g_projekt.Kombination.getKombination(0).getVerschaltungen(False)(0).Verkabelung.KabelStreckeListeArr.getKabelStreckenMitStartIndex(Galnelio.Typ.PerepherieIndex.WR.getWert()).getStrecke(0), Verkabelung.Strecke)
                Assert.Equal(25D, strecke().EinfacheLaenge_m)
                Assert.Equal(4D, strecke().getQuerschnitt())

                Dim datei As String = IO.Path.Combine(IO.Path.GetTempPath(), "Kabelstrecken_" & Guid.NewGuid().ToString("N") & ".pvs")
                Try
                    Assert.True(Serialisierer.Speichere(datei, ModPVscout.g_projekt, enumSerialisationType.XML_SERIALISATION_KOMPRIMIERT, False))
                    ModPVscout.g_projekt = New Projekt()
                    ' Fragen und Meldungen, die OpenProject zeigen kann, werden geschlossen (die Statuszeile eines Dachs mit Modulen
                    ' wirft nach dem Lesen, README, so gibt OpenProject hier False).
                    StandortProjektdateiTest.schliesseFragen(Function() ModPVscout.OpenProject(datei, False))
                    hauptfenster.ShowUserCtrl("userVerkabelung1", False)
                    Assert.Equal(25D, strecke().EinfacheLaenge_m)
                    Assert.Equal(4D, strecke().getQuerschnitt())
                Finally
                    IO.File.Delete(datei)
                End Try
            End Sub)
    End Sub

    ''' <summary>
    ''' Eine Verkabelung mit neuer (leerer) Streckenliste und Stecker-Buchsen-Liste wird geschrieben und gelesen: beide
    ''' kommen leer zurück (Länge 0), und der Leser steht danach am folgenden Element (vorher warf das Schreiben, und das
    ''' Lesen einer leeren Liste ließ ihr Ende stehen).
    ''' </summary>
    <Fact>
    Public Sub Leere_Verkabelung_schreiben_und_lesen()
        Dim verkabelung As New Global.Galnelio.Verkabelung(New Datentypen.KabelStreckeListenArr(), New Datentypen.SteckerBuchseListe())
        Dim text As New IO.StringWriter()
        Using schreiber As System.Xml.XmlWriter = System.Xml.XmlWriter.Create(text)
            schreiber.WriteStartElement("Projekt")
            schreiber.WriteStartElement("Verkabelung")
            verkabelung.WriteXml(schreiber)
            schreiber.WriteEndElement()
            schreiber.WriteElementString("Danach", "1")
            schreiber.WriteEndElement()
        End Using

        Using leser As System.Xml.XmlReader = System.Xml.XmlReader.Create(New IO.StringReader(text.ToString()))
            leser.MoveToContent()
            leser.ReadStartElement("Projekt")
            Dim gelesen As New Global.Galnelio.Verkabelung()
            gelesen.ReadXml(leser)
            Assert.Equal("Danach", leser.LocalName)
            Assert.Equal(0, gelesen.KabelStreckeListeArr.getLength())
            Assert.Equal(0, gelesen.SteckerBuchseListe.getLength())
        End Using
    End Sub

    ''' <summary>
    ''' Eine Kabelstrecke mit der Anzahl 3 wird geschrieben und gelesen: sie kommt mit der Anzahl 3 zurück und gleicht dem
    ''' Original (vorher schrieb und las die Strecke ihre Anzahl nicht, sie kam mit 0 zurück).
    ''' </summary>
    <Fact>
    Public Sub Kabelstrecke_behaelt_ihre_Anzahl()
        Dim strecke As New Global.PVscout.Artikel.KabelStrecke() With {.Artikelnummer = "K1", .Typ = "H1Z2Z2-K", .Nennquerschnitt_mm2 = 4D, .EinfacheLaenge_m = 25, .Anzahl = 3}
        Dim text As New IO.StringWriter()
        Using schreiber As System.Xml.XmlWriter = System.Xml.XmlWriter.Create(text)
            schreiber.WriteStartElement("KabelStrecke")
            strecke.WriteXml(schreiber)
            schreiber.WriteEndElement()
        End Using

        Using leser As System.Xml.XmlReader = System.Xml.XmlReader.Create(New IO.StringReader(text.ToString()))
            leser.MoveToContent()
            Dim gelesen As New Global.PVscout.Artikel.KabelStrecke()
            gelesen.ReadXml(leser)
            Assert.Equal(3, gelesen.Anzahl)
            Assert.Equal(25.0, gelesen.EinfacheLaenge_m)
            Assert.True(Global.PVscout.Artikel.KabelStrecke.Equals(strecke, gelesen))
        End Using
    End Sub

End Class
