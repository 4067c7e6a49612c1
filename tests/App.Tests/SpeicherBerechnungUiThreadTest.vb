Imports Xunit

''' <summary>
''' Solarspeicher > Filter > Berechnen: die Berechnung läuft im Hintergrund, die gewählte Kombination schreibt das
''' Hauptfenster auf dem Thread der Oberfläche ins Projekt.
''' </summary>
Public Class SpeicherBerechnungUiThreadTest

    ''' <summary>
    ''' Das Hauptfenster gibt die Kombination der Speicherberechnung auf seinem eigenen Thread weiter (vorher auf dem
    ''' Thread der Berechnung, dort legten die Seiten ihre Fenster an und blieben 684 x 430 und ungezeichnet).
    ''' </summary>
    <Fact>
    Public Sub Kombination_der_Speicherberechnung_kommt_auf_dem_Thread_der_Oberflaeche()
        SpeicherergebnisTest.imEntwurf(
            Sub(hauptfenster As FrmMain)
                ' wie auf dem Bildschirm hat das Hauptfenster sein Fenster
                Assert.NotEqual(IntPtr.Zero, hauptfenster.Handle)
                Dim threads As New List(Of Integer)
                Dim merke As FrmMain.SchreibeKombinationInProjektFrmMainEventHandler = Sub(s, k) threads.Add(Threading.Thread.CurrentThread.ManagedThreadId)
                AddHandler hauptfenster.SchreibeKombinationInProjektFrmMain, merke
                Try
                    SpeicherergebnisTest.rechne(hauptfenster, 3500D)
                Finally
                    RemoveHandler hauptfenster.SchreibeKombinationInProjektFrmMain, merke
                End Try
                Assert.NotEmpty(threads)
                Assert.All(threads, Sub(t) Assert.Equal(Threading.Thread.CurrentThread.ManagedThreadId, t))
            End Sub)
    End Sub

End Class
