Imports System.Reflection
Imports Galnelio.Auslegung
Imports Xunit

''' <summary>
''' Seite Verkabelung: die Kabelstrecken der Zeile stehen in ihrem Kontextmenü (Rechtsklick auf ein
''' Stufenbild), und der Kabeldialog, den ihr Klick öffnet, entsteht mit den Spalten seiner Verluste.
''' </summary>
Public Class A3Test

    <Fact>
    Public Sub Kabelstrecke_im_Kontextmenue_und_Dialog_mit_Verlusten()
        Dim plane As MethodInfo = GetType(Z7Test).GetMethod("planeBisVerkabelung", BindingFlags.NonPublic Or BindingFlags.Static)
        plane.Invoke(Nothing, New Object() {False, New Action(Of FrmMain)(
            Sub(hauptfenster As FrmMain)
                Dim zeile As GUI.Auslegung.UserVerkabelungitem = finde(hauptfenster)
                Assert.NotNull(zeile)
                Dim bild As System.Windows.Forms.PictureBox = zeile.Controls.OfType(Of System.Windows.Forms.PictureBox)().First()
                Dim gruppe As System.Windows.Forms.MenuItem = bild.ContextMenu.MenuItems(0)
                Assert.Equal("Ver&kabelung", gruppe.Text)
                Assert.True(gruppe.MenuItems(0).Visible)

                ' Der Klick gibt die Kabel an setzeGueltigeKabel, das damit den Dialog baut (hier ohne ShowDialog).
                Dim dialog As FrmVerkabelung = Nothing
                Dim rueckgabe As New GUI.Auslegung.UserVerkabelungitem.schreibeGueltigeKabel(
                    Sub(u, k, liste, s, e, modulVerluste, kabelVerluste, v)
                        dialog = New FrmVerkabelung(hauptfenster, u, k, liste, modulVerluste, kabelVerluste, v)
                    End Sub)
                hauptfenster.userVerkabelung_holeGueltigeKabelAusDatenbank_click(zeile, rueckgabe, 0, Galnelio.Typ.PerepherieIndex.WR, Galnelio.Typ.PerepherieIndex.PV)
                Try
                    ' Spannungsfall (Spalte 4, "L") und Energieverlust (Spalte 5, "Imax") stehen in der gezeigten Liste.
                    Dim liste As Galnelio.Controls.ListView = CType(GetType(FrmVerkabelung).GetProperty("lvStrings", BindingFlags.NonPublic Or BindingFlags.Instance Or BindingFlags.Public).GetValue(dialog), Galnelio.Controls.ListView)
                    Assert.Equal(New String() {"", "", "T", "", "L", "Imax"}, liste.Columns.Cast(Of System.Windows.Forms.ColumnHeader)().Take(6).Select(Function(c) c.Text).ToArray())
                Finally
                    dialog.Dispose()
                End Try
            End Sub)})
    End Sub

    Private Shared Function finde(ByVal p_Control As System.Windows.Forms.Control) As GUI.Auslegung.UserVerkabelungitem
        For Each c As System.Windows.Forms.Control In p_Control.Controls
            If TypeOf c Is GUI.Auslegung.UserVerkabelungitem Then Return CType(c, GUI.Auslegung.UserVerkabelungitem)
            Dim gefunden As GUI.Auslegung.UserVerkabelungitem = finde(c)
            If gefunden IsNot Nothing Then Return gefunden
        Next
        Return Nothing
    End Function

End Class
