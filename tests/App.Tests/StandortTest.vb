Imports System.Globalization
Imports System.Threading
Imports Galnelio.Standort.Typ
Imports Xunit

Public Class StandortTest

    ''' <summary>
    ''' Die Zonenlisten folgen den Regeln des Landes: Deutschland zählt die Windzonen 1 bis 4,
    ''' Österreich führt die Unterzonen 1A, 1B, 2, 3A, 3B nach ihrer Stelle in der Liste.
    ''' </summary>
    <Fact>
    Public Sub Windlastzonen_DeutschlandUndOesterreich()
        Dim de As Windlastzone() = Windlastzone.getWindlastzonenDE()
        Dim at As Windlastzone() = Windlastzone.getWindlastzonenAT()

        Assert.Equal(5, de.Length)
        Assert.Same(Windlastzone.WLZ_DE_UNBEKANNT, de(0))
        Assert.Same(Windlastzone.WLZ_DE_2, de(2))
        Assert.Equal(2, de(2).getValue())

        Assert.Equal(6, at.Length)
        Assert.Same(Windlastzone.WLZ_AT_UNBEKANNT, at(0))
        ' Zone 2 steht hinter 1A und 1B an dritter Stelle, also Wert 3; 3B ist die fünfte.
        Assert.Same(Windlastzone.WLZ_AT_2, at(3))
        Assert.Equal(3, at(3).getValue())
        Assert.Equal(5, at(5).getValue())
    End Sub

    ''' <summary>
    ''' Gleicher Wert, anderes Land: SLZ_AT_2A hat wie SLZ_DE_1 den Wert 1, ist aber eine andere
    ''' Zone; nur die deutschen Zonen haben einen Referenzwert (Zone 1: 0,65 kN/m²).
    ''' </summary>
    <Fact>
    Public Sub Schneelastzone_DeutscheUndOesterreichischeZoneGleichenWerts()
        Dim alteKultur As CultureInfo = Thread.CurrentThread.CurrentCulture
        Thread.CurrentThread.CurrentCulture = CultureInfo.InvariantCulture
        Try
            Assert.Equal(Schneelastzone.SLZ_DE_1.getValue(), Schneelastzone.SLZ_AT_2A.getValue())
            Assert.False(Schneelastzone.SLZ_AT_2A = Schneelastzone.SLZ_DE_1)
            Assert.Equal("Referenzwert: 0.65 kN/m²", Schneelastzone.SLZ_DE_1.getReferenzWert())
            Assert.Equal(String.Empty, Schneelastzone.SLZ_AT_2A.getReferenzWert())
        Finally
            Thread.CurrentThread.CurrentCulture = alteKultur
        End Try
    End Sub

End Class
