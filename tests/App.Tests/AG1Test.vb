Imports System.Linq
Imports System.Windows.Forms
Imports Xunit

''' <summary>
''' Issue 14, wave 16: die Maske von elmenia im Auswahlrahmen (FrmGestellsystem, Ziegel-Satteldach 30°, die
''' mitgelieferten elmenia-Tabellen wie in AC1Test): die Registerkarten (initRegisterkarte) zeigen die Eingabe mit der
''' Schienenwahl, die andere Karte die Auslastung.
''' </summary>
Public Class AG1Test

    ''' <summary>Die Eingabe liegt vorn, ihre untere Schienenwahl ist sichtbar und hält die Schienentypen der Tabelle.</summary>
    <Fact>
    Public Sub Eingabe_mit_Schienenwahl_sichtbar()
        AC1Test.MitTabellen(Of PVscout.BaseGestellsystem.elmenia, elmenia.GUI.UserGestellsystemAuslastung)("elmenia",
            Sub(b)
                b.FindForm().Show()
                Assert.Same(b.CTRL_BelegungsplanMitSparrenAnzeige, b.cbSchieneUnten.Parent)
                Assert.True(b.cbSchieneUnten.Visible)
                Assert.Equal(3, b.cbSchieneUnten.Items.Count)
                Assert.Equal(0, b.PanelInhalt.Controls.GetChildIndex(b.CTRL_BelegungsplanMitSparrenAnzeige))
            End Sub,
            Sub() ModDatenbankElmenia.getDatabase_elmeniaSchienentyp().Clear())
    End Sub

    ''' <summary>Die zweite Karte zeigt die Auslastung, die erste wieder die Eingabe.</summary>
    <Fact>
    Public Sub Karten_wechseln_die_Seite()
        AC1Test.MitTabellen(Of PVscout.BaseGestellsystem.elmenia, elmenia.GUI.UserGestellsystemAuslastung)("elmenia",
            Sub(b)
                b.FindForm().Show()
                b.userRegisterkarten.selectRegisterkarte(b.userRegisterkarten.getID(1))
                Assert.True(b.CTRL_Auslastung.Visible)
                Assert.Equal(0, b.PanelInhalt.Controls.GetChildIndex(b.CTRL_Auslastung))
                b.userRegisterkarten.selectRegisterkarte(b.userRegisterkarten.getID(0))
                Assert.True(b.cbSchieneUnten.Visible)
                Assert.Equal(0, b.PanelInhalt.Controls.GetChildIndex(b.CTRL_BelegungsplanMitSparrenAnzeige))
            End Sub,
            Sub() ModDatenbankElmenia.getDatabase_elmeniaSchienentyp().Clear())
    End Sub

End Class
