Imports Galnelio.Elektrotechnik
Imports Xunit

Public Class SpannungsfallTest

    ''' <summary>
    ''' Spannungsfall einer AC-Leitung von Hand: 4600 W bei cos phi 1 an 230 V sind 20 A; an 0,5 Ω
    ''' fallen auf einem Leiter 10 V ab. Einphasig tragen Hin- und Rückleiter den Strom: 20 V von
    ''' 230 V = 8,6957 %. Je Phase eines gleich belasteten Drehstromkreises nur ein Leiter: 10 V =
    ''' 4,3478 %. Bei cos phi 0,8 steigt der Strom auf 25 A, einphasig 25 V = 10,8696 %.
    ''' </summary>
    <Fact>
    Public Sub Spannungsfall_von_Hand()
        Assert.Equal(8.6957D, Math.Round(Spannungsfall.SpannungsabfallEinphasig_Prozent(4600D, 1D, 0.5D, 230D), 4))
        Assert.Equal(4.3478D, Math.Round(Spannungsfall.SpannungsabfallGesamtEinphasig_Prozent(4600D, 1D, 0.5D, 230D), 4))
        Assert.Equal(10.8696D, Math.Round(Spannungsfall.SpannungsabfallEinphasig_Prozent(4600D, 0.8D, 0.5D, 230D), 4))
    End Sub

End Class
