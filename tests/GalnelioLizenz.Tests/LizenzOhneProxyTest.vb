Imports Galnelio.Lizenz
Imports Xunit

''' <summary>
''' Das Lizenzwerkzeug mit allen neun Argumenten, der Proxy-Host "0" (kein Proxy).
''' </summary>
Public Class LizenzOhneProxyTest

    ''' <summary>
    ''' Ohne Proxy bleiben Benutzer und Passwort ungenutzt: die Anfrage geht an den Lizenzserver, der
    ''' sie ablehnt, und die Ablehnung wird gemeldet.
    ''' </summary>
    <Fact>
    Public Sub ProxyHostNull_fragtDenLizenzserverOhneProxy()
        Dim l_Datei As String = NeueDatei(".lic")
        Using l_Server As New Ablehnungsserver()
            Dim l_Ausgabe As String = Konsole(Sub() ModMain.Main("--Seriennummer", "Galnelio", "1.0", "SN-4711-0815", l_Datei, "0", "0", "benutzer", "passwort"))
            Assert.Equal("Die Lizenz konnte nicht aktiviert werden." & Environment.NewLine, l_Ausgabe)
            Assert.Equal(1, l_Server.Anfragen)
        End Using
        Assert.False(IO.File.Exists(l_Datei))
    End Sub

End Class
