Imports System.Drawing
Imports Xunit

''' <summary>
''' Issue 22 im laufenden Programm: die Leiste der Dachzeichnung und die Regeln der Dateien, die alle Seiten lesen.
''' </summary>
Public Class BB1Test

    ''' <summary>
    ''' Der Monatsschatten aus der Leiste der Dachzeichnung (menuItemMonatsschatten, ein Monat darunter) erreicht über das
    ''' Hauptfenster die Zeichnung, ein Kamin wirft Schatten, nur der gewählte Monat ist abgehakt; "Schatten entfernen"
    ''' (tsmiSchattenEntfernen) nimmt sie weg und die Haken ab.
    ''' </summary>
    <Fact>
    Public Sub Monatsschatten_aus_der_Leiste_und_entfernt()
        AK1Test.MitKaminDach(
            Sub(hauptfenster, seite)
                Dim menue As GUI.PVGenerator.UserMenuDachzeichnung = hauptfenster.MainFrame.menuUserDachzeichnung
                menue.mitVerschattungMonatsschattenJuni.PerformClick()
                menue.mitVerschattungMonatsschattenDezember.PerformClick()
                Assert.NotEmpty(seite.Roof1.RoofElemente1.getSchatten())
                Assert.Equal({"mitVerschattungMonatsschattenDezember"}, menue.menuItemMonatsschatten.DropDownItems.OfType(Of System.Windows.Forms.ToolStripMenuItem)().Where(Function(m) m.Checked).Select(Function(m) m.Name).ToArray())

                menue.tsmiSchattenEntfernen.PerformClick()
                Assert.Null(seite.Roof1.RoofElemente1.getSchatten())
                Assert.DoesNotContain(menue.menuItemMonatsschatten.DropDownItems.OfType(Of System.Windows.Forms.ToolStripMenuItem)(), Function(m) m.Checked)
            End Sub)
    End Sub

    ''' <summary>
    ''' Was die Ausgabe nach der Lizenzstufe zeigt (ModStyleVerwaltung, über ModMelvaToLizenz): ohne Lizenz, wie das
    ''' Programm hier startet, und bei Stufe 0 weder Angebotsdaten noch Preise und Verfügbarkeit noch Preiskalkulation noch
    ''' die zweite Speicher-Ausgabe; ab Stufe 3 (Expert) die zweite Speicher-Ausgabe, erst über Stufe 4 (Angebot) die
    ''' Angebotsdaten und mit ihnen Preise und Preiskalkulation.
    ''' </summary>
    <Fact>
    Public Sub Angebotsteile_und_Speicherausgabe_nach_Lizenzstufe()
        Dim feld As Reflection.FieldInfo = GetType(ModMelvaToLizenz).GetField("m_Lizenz", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static)
        Dim vorher As Object = feld.GetValue(Nothing)
        Try
            Dim stufen As Integer?() = {Nothing, 0, 3, 4, 5}
            Dim erwartet As Boolean()() = {
                New Boolean() {False, False, False, False},
                New Boolean() {False, False, False, False},
                New Boolean() {False, False, False, True},
                New Boolean() {False, False, False, True},
                New Boolean() {True, True, True, True}}
            For i As Integer = 0 To stufen.Length - 1
                feld.SetValue(Nothing, If(stufen(i).HasValue, New Galnelio.Lizenz.Lizenz() With {.SoftwareLevel = stufen(i).Value}, Nothing))
                Assert.Equal(erwartet(i), New Boolean() {ModStyleVerwaltung.AngebotsdatenAktiv(), ModStyleVerwaltung.PreiseUndVerfügbarkeitAktiv(),
                                                         ModStyleVerwaltung.PreiskalkulationAktiv(), ModStyleVerwaltung.Akku2ndEditionAktiv()})
            Next
        Finally
            feld.SetValue(Nothing, vorher)
        End Try
    End Sub

End Class
