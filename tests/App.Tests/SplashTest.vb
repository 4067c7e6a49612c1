' Tests the startup splash screen by subclassing it so that each overridable startup step only
' writes its name into a list and reports success. The same list is handed to the main-window
' handlers passed to the constructor, so step names and handler calls end up in one sequence. The
' tests read that sequence after Show to check the order of steps, and that the show handler runs
' only when the create handler returns True. A third test checks the country approval rules of
' Laenderfreigabe directly.
Imports System.Collections.Generic
Imports Galnelio.Artikel.Laenderfreigabe
Imports Xunit

Public Class SplashTest

    ''' <summary>
    ''' Ein Startbildschirm, der seine Startschritte mitschreibt.
    ''' </summary>
    Private Class ProtokollSplash
        Inherits Galnelio.Forms.FrmSplash

        ''' <summary>
        ''' The list belongs to the test, which also writes to it from its handler lambdas, so the
        ''' order of entries mirrors the order of calls.
        ''' </summary>
        Private ReadOnly m_Protokoll As List(Of String)

        Public Sub New(ByVal p_Protokoll As List(Of String), ByVal p_Anlegen As HauptfensterAnlegenHandler, ByVal p_Anzeigen As HauptfensterAnzeigenHandler)
            MyBase.New(p_Anlegen, p_Anzeigen)
            m_Protokoll = p_Protokoll
        End Sub

        ''' <summary>
        ''' Each override goes through here and returns True, so no step ever stops the start; the
        ''' name is recorded before returning.
        ''' </summary>
        Private Function schritt(ByVal p_Name As String) As Boolean
            m_Protokoll.Add(p_Name)
            Return True
        End Function

        Public Overrides Function HardwareIDsEinlesen() As Boolean
            Return schritt("HardwareIDsEinlesen")
        End Function
        Public Overrides Function AnwenderdatenVerschieben() As Boolean
            Return schritt("AnwenderdatenVerschieben")
        End Function
        Public Overrides Function DefaultStandorteKopieren() As Boolean
            Return schritt("DefaultStandorteKopieren")
        End Function
        Public Overrides Function KreditKonditionenKopieren() As Boolean
            Return schritt("KreditKonditionenKopieren")
        End Function
        Public Overrides Function DatenbankenKopieren() As Boolean
            Return schritt("DatenbankenKopieren")
        End Function
        Public Overrides Function initStandorte() As Boolean
            Return schritt("initStandorte")
        End Function
        Public Overrides Function initLaenderfreigaben() As Boolean
            Return schritt("initLaenderfreigaben")
        End Function
        Public Overrides Function DatenbankenEinlesen() As Boolean
            Return schritt("DatenbankenEinlesen")
        End Function
        ''' <summary>
        ''' This step is Protected rather than Public but is still expected in ninth place, between
        ''' DatenbankenEinlesen and LizenzGueltig.
        ''' </summary>
        Protected Overrides Function SyncDbWithNetwork() As Boolean
            Return schritt("SyncDbWithNetwork")
        End Function
        Public Overrides Function LizenzGueltig() As Boolean
            Return schritt("LizenzGueltig")
        End Function
    End Class

    ''' <summary>
    ''' Beim Zeigen führt der Startbildschirm die Startschritte in ihrer Reihenfolge aus, legt dann
    ''' das Hauptfenster an, zeigt es und schließt sich.
    ''' </summary>
    <Fact>
    Public Sub Start_fuehrt_die_Schritte_in_Reihenfolge_aus_und_zeigt_das_Hauptfenster()
        Dim protokoll As New List(Of String)
        ' The create handler logs and returns True, so the expected sequence ends with both
        ' HauptfensterAnlegen and HauptfensterAnzeigen after the ten steps.
        Dim splash As New ProtokollSplash(protokoll,
                                          Function()
                                              protokoll.Add("HauptfensterAnlegen")
                                              Return True
                                          End Function,
                                          Sub() protokoll.Add("HauptfensterAnzeigen"))

        ' The assertions run right after Show returns, so the test expects all steps and both
        ' handlers to have finished within Show.
        splash.Show()

        Assert.Equal(New String() {"HardwareIDsEinlesen", "AnwenderdatenVerschieben", "DefaultStandorteKopieren",
                                   "KreditKonditionenKopieren", "DatenbankenKopieren", "initStandorte",
                                   "initLaenderfreigaben", "DatenbankenEinlesen", "SyncDbWithNetwork",
                                   "LizenzGueltig", "HauptfensterAnlegen", "HauptfensterAnzeigen"}, protokoll.ToArray())
        ' The splash closes itself at the end of the start, which leaves the form disposed.
        Assert.True(splash.IsDisposed)
    End Sub

    ''' <summary>
    ''' Wird das Hauptfenster nicht angelegt (etwa bei ungültiger Lizenz), wird es auch nicht gezeigt.
    ''' </summary>
    <Fact>
    Public Sub Nicht_angelegtes_Hauptfenster_wird_nicht_gezeigt()
        Dim protokoll As New List(Of String)
        ' The create handler returns False and logs nothing, so only the ten step names can reach
        ' the list.
        Dim splash As New ProtokollSplash(protokoll,
                                          Function() False,
                                          Sub() protokoll.Add("HauptfensterAnzeigen"))

        splash.Show()

        Assert.DoesNotContain("HauptfensterAnzeigen", protokoll)
        ' With neither handler writing, the last entry is the final step, LizenzGueltig.
        Assert.Equal("LizenzGueltig", protokoll(protokoll.Count - 1))
    End Sub

    ''' <summary>
    ''' Länderfreigabe: ein gesperrtes Land ist nie freigegeben; sind Länder ausdrücklich freigegeben,
    ''' nur diese; ohne freigegebene Länder jedes nicht gesperrte; ohne Land wird nicht gefiltert.
    ''' </summary>
    <Fact>
    Public Sub Laenderfreigabe_Regeln()
        Dim de As New Land("1_1", "Deutschland")
        Dim at As New Land("1_2", "Österreich")
        Dim fr As New Land("1_3", "Frankreich")

        ' A separate Land with the same values is approved here while `de` is queried, so the
        ' assertion expects countries to be matched by their values, not by instance.
        Dim nurDeutschland As New Laenderfreigabe(New List(Of Land) From {New Land("1_1", "Deutschland")}, New List(Of Land))
        Assert.True(nurDeutschland.istLandFreigegeben(de))
        Assert.False(nurDeutschland.istLandFreigegeben(at))

        Dim ohneFrankreich As New Laenderfreigabe(New List(Of Land), New List(Of Land) From {fr})
        Assert.True(ohneFrankreich.istLandFreigegeben(at))
        Assert.False(ohneFrankreich.istLandFreigegeben(fr))
        ' Passing Nothing as the country returns True: without a country, no filtering applies.
        Assert.True(ohneFrankreich.istLandFreigegeben(Nothing))

        ' When a country is both approved and blocked, blocking wins and the result is False.
        Dim beides As New Laenderfreigabe(New List(Of Land) From {de}, New List(Of Land) From {de})
        Assert.False(beides.istLandFreigegeben(de))
    End Sub

End Class
