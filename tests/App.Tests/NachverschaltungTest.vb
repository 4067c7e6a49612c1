Imports Galnelio.Artikel
Imports Galnelio.Auslegung
Imports Galnelio.Datentypen
Imports Xunit

''' <summary>
''' Die manuelle Nachverschaltung: Stränge und Module je Tracker in der angepassten Kombination.
''' </summary>
Public Class NachverschaltungTest
    ' Die Seite der manuellen Nachverschaltung (UserMainFrame legt sie an, setAktiv füllt sie aus der
    ' Kombination des Projekts): je MPP-Tracker eine Zeile mit den Feldern für Stränge und Module je Strang
    ' (UserManuelleNachverschaltung.6/.10); ihre Änderung geht in die angepasste Kombination, die des
    ' Projekts bleibt.
    Private Shared Function Feld(ByVal p_Seite As GUI.Auslegung.UserManuelleNachverschaltung, ByVal p_Name As String) As Object
        Dim flags As Reflection.BindingFlags = Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance
        Dim feldInfo As Reflection.FieldInfo = GetType(GUI.Auslegung.UserManuelleNachverschaltung).GetField(p_Name, flags)
        ' ein WithEvents-Feld ist eine Eigenschaft
        If feldInfo Is Nothing Then Return GetType(GUI.Auslegung.UserManuelleNachverschaltung).GetProperty(p_Name, flags).GetValue(p_Seite)
        Return feldInfo.GetValue(p_Seite)
    End Function

    <Fact>
    Public Sub Nachverschaltung_StraengeUndModuleJeTracker_GehenInDieAngepassteKombination()
        Using l_Start As New Programmstart()
            ModPVscout.g_projekt = New Projekt()
            Dim kombination As New Kombination.Data()
            kombination.addVerschaltung(erzeugeVerschaltung(13), 1)
            ModPVscout.g_projekt.Kombination = New Kombination.DataList()
            ModPVscout.g_projekt.Kombination.Add(kombination)

            Using seite As New GUI.Auslegung.UserManuelleNachverschaltung()
                seite.setAktiv()
                Dim liste As Galnelio.Controls.ListView = DirectCast(Feld(seite, "lvMppTracker"), Galnelio.Controls.ListView)
                Assert.Equal(1, liste.Items.Count)
                ' 256 W x 13 Module x 1 Strang
                Assert.Contains("3.33", liste.Items(0).SubItems(liste.Items(0).SubItems.Count - 1).Text.Replace(",", "."))

                Dim straenge As System.Windows.Forms.NumericUpDown = DirectCast(liste.GetEmbeddedControl("Anzahl_An_Strang_0").Control, System.Windows.Forms.NumericUpDown)
                straenge.Value = 2
                Dim module_ As System.Windows.Forms.NumericUpDown = DirectCast(liste.GetEmbeddedControl("Anzahl_An_String_0").Control, System.Windows.Forms.NumericUpDown)
                Assert.Equal(13D, module_.Value)
                module_.Value = 12

                Dim angepasst As Kombination.Data = DirectCast(Feld(seite, "m_AngepassteKombination"), Kombination.Data)
                Dim klemme As Anschlussklemme.Data = angepasst.getVerschaltungen(False)(0).getAnschlussklemmen().ArrAnschlussklemmen(0)
                Assert.Equal(2, klemme.AnzStrings)
                Assert.Equal(12, klemme.AnzModuleProString)
                ' die Kombination des Projekts bleibt, wie die Auslegung sie fand
                Assert.Equal(1, kombination.getVerschaltungen(False)(0).getAnschlussklemmen().ArrAnschlussklemmen(0).AnzStrings)

                ' 0 Stränge nimmt den Tracker aus der Verschaltung
                DirectCast(liste.GetEmbeddedControl("Anzahl_An_Strang_0").Control, System.Windows.Forms.NumericUpDown).Value = 0
                angepasst = DirectCast(Feld(seite, "m_AngepassteKombination"), Kombination.Data)
                Assert.Equal(0, angepasst.getVerschaltungen(False)(0).getAnschlussklemmen().ArrAnschlussklemmen(0).AnzStrings)
            End Using
        End Using
    End Sub

    ''' <summary>
    ''' Die technische Gültigkeit, die die Nachverschaltung prüft (Verschaltung.IsTechnischGueltig, die Neuberechnung
    ''' VerschaltungNeuBerechnen): Modul Uoc 40 V, -0,12 V/K, Wechselrichter UdcMax 600 V, kälteste Modultemperatur
    ''' -10 °C: 13 Module geben 574,6 V und werden übernommen, 14 geben 618,8 V: keine Verschaltung.
    ''' </summary>
    <Fact>
    Public Sub Neuberechnung_LehntStrangUeberUdcMaxAb()
        Dim vorher As Projekt = ModPVscout.g_projekt
        Try
            ModPVscout.g_projekt = New Projekt()
            ModPVscout.g_projekt.MinModulTemperaturUoc = -10D
            ModPVscout.g_projekt.MaxModulTemperatur = 70D
            Dim neu As Verschaltung = Galnelio.Auslegung.Module.VerschaltungNeuBerechnen.getVerschaltungenMitZubehoer(erzeugeVerschaltung(13), Nothing, Nothing, Nothing, Nothing, 0, False, 0, 0, False, Nothing, Nothing, Nothing, Nothing)
            Assert.NotNull(neu)
            Assert.Equal(13, neu.getAnschlussklemmen().ArrAnschlussklemmen(0).AnzModuleProString)
            Assert.Null(Galnelio.Auslegung.Module.VerschaltungNeuBerechnen.getVerschaltungenMitZubehoer(erzeugeVerschaltung(14), Nothing, Nothing, Nothing, Nothing, 0, False, 0, 0, False, Nothing, Nothing, Nothing, Nothing))
        Finally
            ModPVscout.g_projekt = vorher
        End Try
    End Sub

    Private Shared Function erzeugeVerschaltung(ByVal p_ModuleProString As Integer) As Verschaltung
        Dim modul As New PVModul()
        modul.Pmpp_W = 256D
        modul.Uoc_V = 40D
        modul.Umpp_V = 32D
        modul.Isc_A = 8.5D
        modul.Impp_A = 8D
        modul.TK_Uoc_VproK = -0.12D
        modul.TK_Isc_AproK = 0.004D
        modul.UmaxSystem_V = 1000D

        Dim wr As New Global.PVscout.Artikel.Wechselrichter()
        wr.UdcMax_V = 600D
        wr.UmppMin_V = 200D
        wr.UmppMax_V = 500D
        wr.PacNenn_VA = 4600D
        wr.PacMax_VA = 4600D
        wr.ListMPPTracker.Add(New MPPTracker(2, 12D, 3000D, 15D, 200D, 500D, 0D, 0D, Nothing))

        Dim v As New Verschaltung()
        v.setWechselrichter(wr)
        v.PVModul = modul
        Dim klemmen As New Anschlussklemme.DataList()
        klemmen.ArrAnschlussklemmen = {New Anschlussklemme.Data With {.MPPT = 0, .AnzStrings = 1, .AnzModuleProString = p_ModuleProString, .PVModul = modul}}
        v.Anschlussklemmenliste = klemmen
        Return v
    End Function

    ' Die manuelle Nachverschaltung (UserManuelleNachverschaltung.5): das Feld der Module je Strang einer Tracker-Zeile
    ' (.10) führt zu numModuleAnStrangValueChanged, der die Zeile der Verschaltung aus dem Tag des Feldes liest, die
    ' Klemmen übernimmt und Verschaltungsliste und Tracker-Zeilen aus der angepassten Kombination neu zeigt.

    ''' <summary>Zwei MPP-Tracker, eine Verschaltung: das Feld des zweiten Trackers trifft die Zeile der Verschaltung, nicht die des Trackers.</summary>
    <Fact>
    Public Sub ModuleJeStrang_ZweiterTracker_GehtInDieAngepassteVerschaltungUndListeZeigtSie()
        Using l_Start As New Programmstart()
            ModPVscout.g_projekt = New Projekt()
            Dim modul As New PVModul() With {.Pmpp_W = 256D, .Uoc_V = 40D, .Umpp_V = 32D, .Isc_A = 8.5D, .Impp_A = 8D, .TK_Uoc_VproK = -0.12D, .UmaxSystem_V = 1000D}
            Dim wr As New Global.PVscout.Artikel.Wechselrichter() With {.UdcMax_V = 600D, .UmppMin_V = 200D, .UmppMax_V = 500D, .PacNenn_VA = 4600D, .PacMax_VA = 4600D}
            wr.ListMPPTracker.Add(New MPPTracker(2, 12D, 3000D, 15D, 200D, 500D, 0D, 0D, Nothing))
            wr.ListMPPTracker.Add(New MPPTracker(2, 12D, 3000D, 15D, 200D, 500D, 0D, 0D, Nothing))
            Dim v As New Verschaltung()
            v.setWechselrichter(wr)
            v.PVModul = modul
            v.Anschlussklemmenliste = New Anschlussklemme.DataList With {.ArrAnschlussklemmen = {
                New Anschlussklemme.Data With {.MPPT = 0, .AnzStrings = 1, .AnzModuleProString = 10, .PVModul = modul},
                New Anschlussklemme.Data With {.MPPT = 1, .AnzStrings = 1, .AnzModuleProString = 10, .PVModul = modul}}}
            Dim kombination As New Kombination.Data()
            kombination.addVerschaltung(v, 1)
            ModPVscout.g_projekt.Kombination = New Kombination.DataList()
            ModPVscout.g_projekt.Kombination.Add(kombination)

            Using seite As New GUI.Auslegung.UserManuelleNachverschaltung()
                seite.setAktiv()
                Dim tracker As Galnelio.Controls.ListView = DirectCast(Feld(seite, "lvMppTracker"), Galnelio.Controls.ListView)
                Assert.Equal(2, tracker.Items.Count)
                DirectCast(tracker.GetEmbeddedControl("Anzahl_An_String_1").Control, System.Windows.Forms.NumericUpDown).Value = 12

                Dim angepasst As Kombination.Data = DirectCast(Feld(seite, "m_AngepassteKombination"), Kombination.Data)
                Dim neu As Verschaltung = angepasst.getVerschaltungen(False)(0)
                Assert.Equal(12, neu.getAnschlussklemmen().ArrAnschlussklemmen(1).AnzModuleProString)
                Assert.Equal(10, v.getAnschlussklemmen().ArrAnschlussklemmen(1).AnzModuleProString)
                ' die Liste der Verschaltungen und die Tracker-Zeilen zeigen die angepasste Verschaltung
                Dim verschaltungen As Galnelio.Controls.ListView = DirectCast(Feld(seite, "lvVerschaltung"), Galnelio.Controls.ListView)
                Assert.Same(neu, verschaltungen.Items(0).Tag)
                Assert.Same(neu, tracker.Items(0).Tag)
            End Using
        End Using
    End Sub

    ''' <summary>Die Zeile eines Feldes steht hinter dem Unterstrich seines Namens (UserManuelleNachverschaltung.10): ab der elften Verschaltung hat sie zwei Ziffern.</summary>
    <Fact>
    Public Sub ZeileAusDemNamen_LiestAlleZiffern()
        Dim methode As Reflection.MethodInfo = GetType(GUI.Auslegung.UserManuelleNachverschaltung).GetMethod("setIndexVonName", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
        Using l_Start As New Programmstart()
            ModPVscout.g_projekt = New Projekt()
            Using seite As New GUI.Auslegung.UserManuelleNachverschaltung()
                For Each fall As KeyValuePair(Of String, Integer) In {New KeyValuePair(Of String, Integer)("Anzahl_An_Strang_3", 3), New KeyValuePair(Of String, Integer)("Anzahl_An_Strang_12", 12), New KeyValuePair(Of String, Integer)("Wechselrichter_10", 10)}
                    Dim argumente As Object() = {fall.Key, 0}
                    Assert.True(CBool(methode.Invoke(seite, argumente)))
                    Assert.Equal(fall.Value, CInt(argumente(1)))
                Next
            End Using
        End Using
    End Sub

End Class
