Imports PVscout.Gestellsystem
Imports Xunit

''' <summary>
''' Der Auswahlrahmen der Gestellsysteme (FrmGestellsystem): die Hersteller, die er für ein Dach
''' anbietet (GestellsystemManager.getAlleGestellsystemHersteller), und ihre Bildschirme, die er
''' beim Wählen aus TypeGestellsystemGUI per Reflection erzeugt.
''' </summary>
Public Class X13GestellsystemTest

    ''' <summary>
    ''' Ziegel-Satteldach und Flachdach mit Kiesschüttung: jeder Hersteller, dessen Bildschirm
    ''' gebaut wird, wird angeboten (Fenrimex hat keine Gestellklasse im Manager, Minovio ist nur für
    ''' Fassaden und sein TypeGestellsystemGUI wirft; Garleren nur mit Garleren-Modulen); jeder
    ''' angebotene nennt einen Bildschirm, der IUserGestellsystemTyp ist und einen öffentlichen
    ''' Konstruktor ohne Argumente hat, wie Activator.CreateInstance im Rahmen ihn braucht.
    ''' </summary>
    <Fact>
    Public Sub Auswahlrahmen_bietet_jeden_Hersteller_mit_Bildschirm_an()
        Dim schraeg = GestellsystemManager.getAlleGestellsystemHersteller(Galnelio.Typ.Dachart.SATTELDACH, Galnelio.Typ.Dacheindeckung.ZIEGEL_DACHPFANNE)
        Dim flach = GestellsystemManager.getAlleGestellsystemHersteller(Galnelio.Typ.Dachart.FLACHDACH, Galnelio.Typ.Dacheindeckung.KIESSCHUETTUNG)

        Assert.Equal({"LANDANEX", "MelvaTo_OneFitsAll", "Calnovia", "RallaTix", "Velterex", "LANNELIA", "Lanvotra", "MiveTro", "IXRATEC", "welvinex", "Renvotro", "Zenlalio", "elmenia"},
                     schraeg.Select(Function(g) g.GetType().Name).ToArray())
        Assert.Equal({"LANDANEX", "MelvaTo_OneFitsAll", "Calnovia", "Velterex", "MiveTro", "IXRATEC", "SelraRio", "Obrotor", "Renvotro", "Zenlalio", "elmenia"},
                     flach.Select(Function(g) g.GetType().Name).ToArray())
        For Each basis In schraeg.Concat(flach)
            Dim typ As Type = basis.TypeGestellsystemGUI
            Assert.True(GetType(Galnelio.IUserGestellsystemTyp).IsAssignableFrom(typ), typ.FullName)
            Assert.NotNull(typ.GetConstructor(Type.EmptyTypes))
        Next
    End Sub

End Class
