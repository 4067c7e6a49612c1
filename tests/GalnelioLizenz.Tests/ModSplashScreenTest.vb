Imports Galnelio.Lizenz
Imports Xunit

''' <summary>
''' Die Testphase in ModSplashScreen.LizenzGueltig, ohne gültige Lizenz auf der Platte.
''' </summary>
Public Class ModSplashScreenTest

    Private m_AssistentAufrufe As Integer
    Private m_Antwort As MsgBoxResult
    Private m_Meldungen As Integer

    Private Function LizenzGueltig(ByVal p_InstallationsDatum As Date) As Boolean
        m_AssistentAufrufe = 0
        m_Meldungen = 0
        ModMsgBox.initMsgBox(Function(p_Form, p_Text, p_Stil, p_Titel)
                                 m_Meldungen += 1
                                 Return m_Antwort
                             End Function, Nothing)
        Try
            Return ModSplashScreen.LizenzGueltig(Nothing, "Galnelio", "1.0", p_InstallationsDatum, 30, 30, 180, 15, 20,
                                                 "Lizenzverwaltung", "Lizenz muss aktualisiert werden", "Testzeitraum abgelaufen",
                                                 Sub() m_AssistentAufrufe += 1,
                                                 Function() NeueDatei(".lic"),
                                                 Function() Nothing,
                                                 Function() False,
                                                 Function() Nothing)
        Finally
            ModMsgBox.initMsgBox(Nothing, Nothing)
        End Try
    End Function

    <Fact>
    Public Sub InnerhalbDerTestphase_AssistentUndStart()
        ' Installed 29 days ago, 29 < 30 trial days.
        Assert.True(LizenzGueltig(Now.AddDays(-29)))
        Assert.Equal(1, m_AssistentAufrufe)
        Assert.Equal(0, m_Meldungen)
    End Sub

    ''' <summary>
    ''' From the 30th day on (30 days and a moment are not less than 30) the trial is over: answering
    ''' No refuses at once; answering Yes opens the assistant, and without a licence afterwards the
    ''' start is refused too.
    ''' </summary>
    <Theory>
    <InlineData(30, MsgBoxResult.No, 0)>
    <InlineData(31, MsgBoxResult.Yes, 1)>
    Public Sub NachDerTestphase_abgelehnt(ByVal p_TageSeitInstallation As Integer, ByVal p_Antwort As MsgBoxResult, ByVal p_AssistentAufrufe As Integer)
        m_Antwort = p_Antwort
        Assert.Throws(Of LicenseNotValid)(Function() LizenzGueltig(Now.AddDays(-p_TageSeitInstallation)))
        Assert.Equal(1, m_Meldungen)
        Assert.Equal(p_AssistentAufrufe, m_AssistentAufrufe)
    End Sub

End Class
