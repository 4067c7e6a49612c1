Imports Xunit

''' <summary>
''' Wave 13 (z8, issues 18-20): the storage editor's handlers joined to its controls, and the files brought in.
''' </summary>
Public Class Z8Test

    ''' <summary>
    ''' The storage editor as Edit > Databases opens it: its combo of the calculation system now calls its handler.
    ''' An AC system switches the string-voltage limit off and locks its box; a DC system unlocks it again.
    ''' </summary>
    <Fact>
    Public Sub PVSpeicherEditor_ACSystemSperrtDieStrangspannungsgrenze()
        Using l_Start As New W18Start()
            Using l_Frm As New FrmPVSpeicher(Nothing, "", New List(Of Galnelio.Artikel.PvSpeicher), New List(Of Galnelio.Artikel.PvSpeicher), New List(Of Galnelio.Artikel.Wechselrichter), New List(Of PVscout.Artikel.Wechselrichter), New Galnelio.Artikel.PvSpeicher, Function(p_Text) p_Text)
                ' fillComboboxen chose AC (index 0) while the dialog was built
                Assert.False(l_Frm.cbBeachteMaxStrangSpannung.Enabled)

                l_Frm.comboSystemArt.SelectedItem = Galnelio.Typ.PVSpeicherBerechnungssystem.DC_SYSTEM
                Assert.True(l_Frm.cbBeachteMaxStrangSpannung.Enabled)
                l_Frm.cbBeachteMaxStrangSpannung.Checked = True

                l_Frm.comboSystemArt.SelectedItem = Galnelio.Typ.PVSpeicherBerechnungssystem.AC_SYSTEM
                Assert.False(l_Frm.cbBeachteMaxStrangSpannung.Checked)
                Assert.False(l_Frm.cbBeachteMaxStrangSpannung.Enabled)
            End Using
        End Using
    End Sub

    ''' <summary>
    ''' "Zurücksetzen" in the storage editor (buReset, schreibeWerte(Nothing)) empties the fields and puts the
    ''' current-value and system choices back on their first entry (JA, AC); it threw while both lists were empty.
    ''' </summary>
    <Fact>
    Public Sub PVSpeicherEditor_ZuruecksetzenLeertDieFelder()
        Using l_Start As New W18Start()
            Using l_Frm As New FrmPVSpeicher(Nothing, "", New List(Of Galnelio.Artikel.PvSpeicher), New List(Of Galnelio.Artikel.PvSpeicher), New List(Of Galnelio.Artikel.Wechselrichter), New List(Of PVscout.Artikel.Wechselrichter), New Galnelio.Artikel.PvSpeicher, Function(p_Text) p_Text)
                l_Frm.tb_Hersteller.Text = "Hersteller Z8"
                l_Frm.comboSystemArt.SelectedIndex = 1

                l_Frm.buReset.PerformClick()

                Assert.Equal(String.Empty, l_Frm.tb_Hersteller.Text)
                Assert.Equal(Of Object)(Galnelio.Typ.PVSpeicherBerechnungssystem.AC_SYSTEM, l_Frm.comboSystemArt.SelectedItem)
                Assert.Equal(Of Object)(Galnelio.Typ.Entscheidung.JA, l_Frm.cboStromwert.SelectedItem)
                Assert.False(l_Frm.HasChanged)
            End Using
        End Using
    End Sub

End Class
