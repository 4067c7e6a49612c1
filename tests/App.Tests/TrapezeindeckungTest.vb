Imports Xunit

''' <summary>
''' Die Trapezeindeckung der Seite "Spitzenleistung" (die Gruppe des Dachs).
''' </summary>
Public Class TrapezeindeckungTest

    ''' <summary>
    ''' Trapezeindeckung angehakt (checkTrapezeindeckung_CheckedChanged, setTrapezEingaben): kein Feld der Seite liegt über
    ''' der Reihe der Dacharten (zwei Kästchen ohne Platz standen oben links über Sattel und Pult).
    ''' </summary>
    <Fact>
    Public Sub Trapezeindeckung_deckt_die_Dacharten_nicht_zu()
        SpitzenleistungTest.AufSpitzenleistung(
            Sub(hauptfenster, generator)
                generator.checkTrapezeindeckung.Checked = True
                ' oben links in der Reihe der Dacharten (über der Ecke von Sattel) liegt die Reihe selbst
                Dim ecke As New System.Drawing.Point(generator.pnlDacharten.Left + 10, generator.pnlDacharten.Top + 10)
                Assert.Equal(generator.pnlDacharten.Name, generator.GetChildAtPoint(ecke, System.Windows.Forms.GetChildAtPointSkip.Invisible).Name)
            End Sub, True)
    End Sub

End Class
