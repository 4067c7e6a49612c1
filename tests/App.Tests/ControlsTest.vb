Imports Galnelio.Controls
Imports Xunit

Public Class ControlsTest

    <Fact>
    Public Sub StatusmeldungTraegtDenKanalIhresZuruecksetzens()
        ' Die Zahlenprüfung setzt ihre Meldung mit resetStatusMonitorSub(Me, CStr(100)) zurück:
        ' FALSCHEEINGABE_NUMMER_STD muss also auf Kanal 100 stehen, nicht als Link.
        Dim meldung As StatusMonitor.Message = StatusMonitor.Message.FALSCHEEINGABE_NUMMER_STD
        Assert.Equal("100", meldung.Channel)
        Assert.True(String.IsNullOrEmpty(meldung.Link))
        ' Mit vier Angaben folgt auf den Kanal der Link.
        Dim mitLink As New StatusMonitor.Message("47", True, "1", "212006")
        Assert.Equal("1", mitLink.Channel)
        Assert.Equal("212006", mitLink.Link)
    End Sub

End Class
