Imports Xunit

''' <summary>
''' Das Ergebnis von "Statik berechnen" auf dem Bildschirm: nach dem Legen gibt die Zeichnungsseite ihre Meldungen
''' (WarnungenAusgeben, checkSpannweiten) in den Statusmonitor des Hauptfensters, bei Zenlalio auf dem Pultdach die
''' Prüfung der Haken pro m² (gefordert aus der Tabelle nach den Lasten gegen die gesetzten Haken je Modulfläche): bei hohen
''' Lasten (Schnee 2 kN/m², Wind 40 m/s) reichen die Haken auf den Sparren nicht.
''' </summary>
Public Class StatikErgebnisTest

    <Fact>
    Public Sub Statik_berechnen_zeigt_die_Hakenpruefung_im_Statusmonitor()
        DachhakenAufSparrenTest.Legen(Of PVscout.BaseGestellsystem.Zenlalio)("Zenlalio",
            Sub(elemente, dach)
                Dim texte As List(Of String) = ModPVscout.g_dlgMain.subNavUserStatusMonitor.panSpacer.Controls.Cast(Of System.Windows.Forms.Control)().Select(Function(c) c.Text).ToList()
                Assert.Contains(texte, Function(t) t.Contains("hakenProQmMax") AndAlso t.Contains(">"))
            End Sub,
            Sub()
                ModPVscout.g_projekt.LasteingabeManuell = True
                ModPVscout.g_projekt.SchneelastAmBoden_Manuell = 2D
                ModPVscout.g_projekt.Windgeschwindigkeit_Manuell = 40D
            End Sub)
    End Sub

End Class
