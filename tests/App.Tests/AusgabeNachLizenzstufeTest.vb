Imports System.Drawing
Imports Xunit

''' <summary>
''' Was die Ausgabe nach der Lizenzstufe zeigt (ModStyleVerwaltung, über ModMelvaToLizenz).
''' </summary>
Public Class AusgabeNachLizenzstufeTest
    ' Im laufenden Programm: die Leiste der Dachzeichnung und die Regeln der Dateien, die alle Seiten lesen.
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
