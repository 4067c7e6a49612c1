Imports Xunit

''' <summary>
''' Die Markierung fehlerhafter Module in der Zeichnung nach "Statik berechnen".
''' </summary>
Public Class StatikMarkierungTest

    ''' <summary>
    ''' Ein zweites "Statik berechnen" (RoofElemente.SetGestellsystem setzt vor der Rechnung das Ergebnis zurück,
    ''' ResetStatikErgebnis) auf dem Satteldach von StatikBerechnenTest: Module, die eine frühere Rechnung als fehlerhaft
    ''' markiert hatte, tragen nur die Markierungen der neuen Rechnung (dieselben wie die der ersten).
    ''' </summary>
    <Fact>
    Public Sub StatikBerechnen_NimmtDieMarkierungenDerFrueherenRechnung()
        StatikBerechnenTest.StatikAufSatteldach(
            Sub(hauptfenster, seite)
                Dim module_ = seite.Roof1.RoofElemente.ListePVModule
                Dim markiert As List(Of Boolean) = module_.Select(Function(m) m.HasError).ToList()
                Assert.Contains(False, markiert)
                For Each modul In module_
                    modul.HasError = True
                Next

                StatikBerechnenTest.StatikBerechnen(hauptfenster)

                Assert.Equal(markiert, module_.Select(Function(m) m.HasError).ToList())
            End Sub)
    End Sub

End Class
