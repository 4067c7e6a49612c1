Imports Xunit

''' <summary>
''' Issue 15, wave 17: die Hersteller der Gruppe B im Auswahlrahmen (FrmGestellsystem), wie das Programm ihn öffnet.
''' </summary>
Public Class BC1Test

    ''' <summary>
    ''' MiveTro-Aufständerung auf dem Flachdach: der Sonneneinfallswinkel des Rahmens (numSonnenEinfallwinkel_grad) ist
    ''' der des gebauten Systems, und mit ihm hält die Reihe Abstand zur nächsten (mit 0° gab die Formel keinen Abstand).
    ''' </summary>
    <Fact>
    Public Sub MiveTro_Aufstaenderung_nimmt_den_Sonneneinfallswinkel_des_Rahmens()
        AD1Test.MitBildschirm(Of PVscout.BaseGestellsystem.MiveTro, UserGestellsystemMiveTro)(Galnelio.Typ.Dachart.FLACHDACH, Galnelio.Typ.Dacheindeckung.FOLIE,
            Sub(b)
                b.Parent.numSonnenEinfallwinkel_grad.Value = 25D
                Dim gestell = CType(b.erstelleGestellsystemVonGUI(True), PVscout.BaseGestellsystem.MiveTro)
                Assert.Equal(25, gestell.Sonneneinfallswinkel)
                Dim aufstaenderung = Assert.IsType(Of PVscout.Gestellsystem.MiveTro.Aufstaenderung)(gestell.IGestellsystem)
                Assert.True(aufstaenderung.VertikalAbstand_m(False) > 0D)
            End Sub)
    End Sub

End Class
