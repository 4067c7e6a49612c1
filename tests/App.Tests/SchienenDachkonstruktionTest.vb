Imports System.Linq
Imports System.Windows.Forms
Imports Xunit

Public Class SchienenDachkonstruktionTest

    ''' <summary>
    ''' Nach "Statik berechnen" (Satteldach 18 x 11 m, 4 Module, Sparren alle 80 cm) bekommt das Dach Sparren alle 40 cm
    ''' (SetDachkonstruktion, wie nach einer Änderung des Dachs): das Gestellsystem wird neu gelegt, die Schienen wieder und
    ''' die Haken auf den nun dichteren Sparren (vorher blieben die Haken der alten Sparren).
    ''' </summary>
    <Fact>
    Public Sub Schienen_folgen_der_geaenderten_Dachkonstruktion()
        StatikBerechnenTest.StatikAufSatteldach(
            Sub(hauptfenster, seite)
                Dim dach = seite.Roof1.RoofElemente
                Dim vorher As Integer = dach.RafterPoints.Count
                Assert.NotEqual(0, vorher)
                dach.AbstandDachkonstruktion_cm = 40
                Using l_Timer As New Timer With {.Interval = 200}
                    AddHandler l_Timer.Tick, Sub() Application.OpenForms.Cast(Of Form)().FirstOrDefault(Function(f) f.Modal)?.Close()
                    l_Timer.Start()
                    dach.SetDachkonstruktion(True)
                End Using
                Assert.Equal(8, dach.ListeSchienen.Count)
                Assert.True(dach.RafterPoints.Count > vorher)
            End Sub)
    End Sub

End Class
