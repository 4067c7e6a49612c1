Imports Galnelio.Artikel
Imports Galnelio.Auslegung
Imports Galnelio.Datentypen
Imports Xunit

''' <summary>
''' Die manuelle Nachverschaltung (UserManuelleNachverschaltung.5): das Feld der Module je Strang einer Tracker-Zeile
''' (.10) führt zu numModuleAnStrangValueChanged, der die Zeile der Verschaltung aus dem Tag des Feldes liest, die
''' Klemmen übernimmt und Verschaltungsliste und Tracker-Zeilen aus der angepassten Kombination neu zeigt.
''' </summary>
Public Class K1Test

    Private Shared Function Feld(ByVal p_Seite As GUI.Auslegung.UserManuelleNachverschaltung, ByVal p_Name As String) As Object
        Dim flags As Reflection.BindingFlags = Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance
        Dim feldInfo As Reflection.FieldInfo = GetType(GUI.Auslegung.UserManuelleNachverschaltung).GetField(p_Name, flags)
        If feldInfo Is Nothing Then Return GetType(GUI.Auslegung.UserManuelleNachverschaltung).GetProperty(p_Name, flags).GetValue(p_Seite)
        Return feldInfo.GetValue(p_Seite)
    End Function

    ''' <summary>Zwei MPP-Tracker, eine Verschaltung: das Feld des zweiten Trackers trifft die Zeile der Verschaltung, nicht die des Trackers.</summary>
    <Fact>
    Public Sub ModuleJeStrang_ZweiterTracker_GehtInDieAngepassteVerschaltungUndListeZeigtSie()
        Using l_Start As New W18Start()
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

End Class
