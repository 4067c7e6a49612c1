Imports System.Reflection
Imports Galnelio.Auslegung
Imports Xunit

''' <summary>
''' Seite Verkabelung (20 Module zu 400 W, wie Z7Test): der Kabeldialog der Strecke Wechselrichter -
''' PV-Module zeigt je Strecke aus Meterware eine Zeile (Länge frei, Querschnitt, Kabeltyp).
''' </summary>
Public Class B6Test

    Private Shared Sub plane(ByVal p_Pruefe As Action(Of FrmMain))
        Dim plane As MethodInfo = GetType(Z7Test).GetMethod("planeBisVerkabelung", BindingFlags.NonPublic Or BindingFlags.Static)
        plane.Invoke(Nothing, New Object() {False, p_Pruefe})
    End Sub

    <Fact>
    Public Sub Kabeldialog_zeigt_Zeilen_fuer_Meterware()
        plane(Sub(hauptfenster As FrmMain)
                  Dim zeile As GUI.Auslegung.UserVerkabelungitem = X17Test.finde(Of GUI.Auslegung.UserVerkabelungitem)(hauptfenster)
                  Dim dialog As FrmVerkabelung = Nothing
                  Dim strecken As Verkabelung.StreckeList = Nothing
                  Dim rueckgabe As New GUI.Auslegung.UserVerkabelungitem.schreibeGueltigeKabel(
                      Sub(u, k, liste, s, e, modulVerluste, kabelVerluste, v)
                          strecken = liste
                          dialog = New FrmVerkabelung(hauptfenster, u, k, liste, modulVerluste, kabelVerluste, v)
                      End Sub)
                  hauptfenster.userVerkabelung_holeGueltigeKabelAusDatenbank_click(zeile, rueckgabe, 0, Galnelio.Typ.PerepherieIndex.WR, Galnelio.Typ.PerepherieIndex.PV)
                  Try
                      Dim liste As Galnelio.Controls.ListView = dialog.lvKabelstrecken
                      Assert.Equal(strecken.Count, liste.Items.Count)
                      Assert.True(liste.Items.Count > 0)
                  Finally
                      dialog.Dispose()
                  End Try
              End Sub)
    End Sub

End Class
