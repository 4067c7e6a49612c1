Imports System.Windows.Forms
Imports Galnelio.Lizenz
Imports Xunit

''' <summary>
''' Das Lizenzwerkzeug auf der Kommandozeile (ModMain.Main).
''' </summary>
Public Class ModMainTest

    <Fact>
    Public Sub OhneArgument_zeigtHilfe()
        Dim l_Meldung As String = Nothing
        ModMsgBox.initMsgBox(Function(p_Form, p_Text, p_Stil, p_Titel)
                                 l_Meldung = p_Text
                                 Return MsgBoxResult.Ok
                             End Function, Nothing)
        Try
            ModMain.Main()
        Finally
            ModMsgBox.initMsgBox(Nothing, Nothing)
        End Try
        Assert.Contains("--Seriennummer <Lizenzdatei>", l_Meldung)
    End Sub

    <Fact>
    Public Sub Seriennummer_ausLizenzdatei()
        Dim l_Datei As String = NeueDatei(".lic")
        Dim l_Lizenz As New Lizenz("Galnelio", "1.0", 0, False, Now, "Schluessel", "SN-4711-0815", "CPU", "MB", "HDD", String.Empty)
        Assert.True(l_Lizenz.toFile(l_Datei))
        Dim l_Fenster As List(Of String) = Nothing
        Dim l_Ausgabe As String = Konsole(Sub() l_Fenster = MitFensterSchliessen(Sub() ModMain.Main("--Seriennummer", l_Datei)))
        ' Printed twice (Console.Out and Console), with the message box in between.
        Assert.Equal("SN-4711-0815" & Environment.NewLine & "SN-4711-0815" & Environment.NewLine, l_Ausgabe)
        Assert.Single(l_Fenster)
        IO.File.Delete(l_Datei)
    End Sub

    <Fact>
    Public Sub OnlineAktivierung_vomLizenzserverAbgelehnt()
        Dim l_Datei As String = NeueDatei(".lic")
        Using l_Server As New Ablehnungsserver()
            Dim l_Ausgabe As String = Konsole(Sub() ModMain.Main("--Seriennummer", "Galnelio", "1.0", "SN-4711-0815", l_Datei))
            Assert.Equal("Die Lizenz konnte nicht aktiviert werden." & Environment.NewLine, l_Ausgabe)
            Assert.Equal(1, l_Server.Anfragen)
        End Using
        Assert.False(IO.File.Exists(l_Datei))
    End Sub

    ''' <summary>
    ''' A proxy port that is not a whole number is reported with the generic message, before any request.
    ''' </summary>
    <Fact>
    Public Sub ProxyPortKeineZahl_meldetFehler()
        Dim l_Ausgabe As String = Konsole(Sub() ModMain.Main("--Seriennummer", "Galnelio", "1.0", "SN-4711-0815", NeueDatei(".lic"), "proxy", "acht"))
        Assert.StartsWith("Fehler: ", l_Ausgabe)
    End Sub

    ''' <summary>
    ''' The activation takes 4 to 8 arguments after the option (5 to 9 in all); the serial-number form
    ''' takes exactly one. Any other count, and an unknown option, throws with the help as message.
    ''' </summary>
    <Theory>
    <InlineData("--Seriennummer")>
    <InlineData("--Seriennummer|Galnelio|1.0")>
    <InlineData("--Seriennummer|Galnelio|1.0|SN")>
    <InlineData("--Seriennummer|Galnelio|1.0|SN|datei|proxy|8080|benutzer|passwort|zuviel")>
    <InlineData("--Hilfe")>
    Public Sub FalscheArgumente_werfenMitHilfe(ByVal p_Argumente As String)
        Dim l_Args As String() = p_Argumente.Split("|"c)
        Dim l_Fehler As InvalidOperationException = Nothing
        Konsole(Sub() l_Fehler = Assert.Throws(Of InvalidOperationException)(Sub() ModMain.Main(l_Args)))
        Assert.Contains("--Seriennummer <Produkt> <Version> <Seriennummer> <Lizenzdatei>", l_Fehler.Message)
    End Sub

End Class
