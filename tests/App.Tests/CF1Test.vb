Imports Galnelio.Auslegung
Imports Xunit

''' <summary>
''' Kabeldialog der Strecke Wechselrichter - PV-Module (20 Module zu 400 W, wie Z7Test): die Länge einer Strecke
''' aus Meterware ins Feld ihrer Zeile geschrieben gibt der Zeile ihren Spannungsfall und ihre Verluste.
''' </summary>
Public Class CF1Test

    ''' <summary>
    ''' Von Hand: Solarkabel 6 mm² (das der Standardverkabelung), R = 2 · L / (6 mm² · 56 m/(Ω·mm²)),
    ''' I = Impp 12,9 A, U = 12 Module · 31 V = 372 V. 20 m: R = 0,119048 Ω, I·R/U = 0,41 % (unter 1 %: schwarz);
    ''' 50 m: R = 0,297619 Ω, 1,03 % (über 1 %: rot). Ohne Klimadaten ist der Energieverlust derselbe Anteil.
    ''' </summary>
    <Fact>
    Public Sub Laenge_gibt_der_Zeile_Spannungsfall_und_Verluste()
        Z7Test.planeBisVerkabelung(False,
            Sub(hauptfenster As FrmMain)
                Dim zeile As GUI.Auslegung.UserVerkabelungitem = X17Test.finde(Of GUI.Auslegung.UserVerkabelungitem)(hauptfenster)
                Dim dialog As FrmVerkabelung = Nothing
                Dim rueckgabe As New GUI.Auslegung.UserVerkabelungitem.schreibeGueltigeKabel(
                    Sub(u, k, strecken, s, e, modulVerluste, kabelVerluste, v)
                        dialog = New FrmVerkabelung(hauptfenster, u, k, strecken, modulVerluste, kabelVerluste, v)
                    End Sub)
                hauptfenster.userVerkabelung_holeGueltigeKabelAusDatenbank_click(zeile, rueckgabe, 0, Galnelio.Typ.PerepherieIndex.WR, Galnelio.Typ.PerepherieIndex.PV)
                Try
                    dialog.Show()
                    System.Windows.Forms.Application.DoEvents()
                    Dim liste As Galnelio.Controls.ListView = dialog.lvKabelstrecken
                    Dim laenge As System.Windows.Forms.Control = liste.GetEmbeddedControl(GUI.Auslegung.RESOURCES.GUI_CONST.txtEinfacheLaengeID & "0").Control
                    Assert.Equal("6", liste.Items(0).SubItems(2).Text)

                    laenge.Text = "20"
                    Assert.Equal(0.41D, Decimal.Parse(liste.Items(0).SubItems(4).Text))
                    Assert.Equal(0.41D, Decimal.Parse(liste.Items(0).SubItems(5).Text))
                    Assert.Equal(Drawing.Color.Black, liste.Items(0).ForeColor)

                    laenge.Text = "50"
                    Assert.Equal(1.03D, Decimal.Parse(liste.Items(0).SubItems(4).Text))
                    Assert.Equal(Drawing.Color.Red, liste.Items(0).ForeColor)
                Finally
                    dialog.Dispose()
                End Try
            End Sub)
    End Sub

End Class
