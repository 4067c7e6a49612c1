Imports Xunit

Public Class TemperaturkoeffizientTest

    ''' <summary>
    ''' Die Spannungskoeffizienten des PV-Forums ("Wert|Einheit") werden in V/°C umgerechnet:
    ''' -120 mV/°C = -120 / 1000 = -0,12 V/°C; -3 %/°C bei 40 V = -3 * 40 / 100 = -1,2 V/°C.
    ''' Eine unbekannte Einheit oder ein Text ohne Einheit gibt 0.
    ''' </summary>
    <Fact>
    Public Sub Spannungskoeffizient_wird_nach_seiner_Einheit_umgerechnet()
        Assert.Equal(-0.12D, ModPVscout.TkSpannungUmrechnenPVForum("-120|mV/°C", 40D))
        Assert.Equal(-1.2D, ModPVscout.TkSpannungUmrechnenPVForum("-3|%/°C", 40D))
        Assert.Equal(0D, ModPVscout.TkSpannungUmrechnenPVForum("-3|K", 40D))
        Assert.Equal(0D, ModPVscout.TkSpannungUmrechnenPVForum("-3", 40D))
    End Sub

End Class
