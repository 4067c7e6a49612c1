Imports System.Reflection
Imports Xunit

''' <summary>
''' Die Aufständerungen (Modus AufstaenderungBerechnenAlt) auf dem Flachdach 12 m x 8 m, wie auf dem Bildschirm: im Schritt
''' "Dachhaken" das System gewählt und OK, Füllen aus dem Kontextmenü der Dachzeichnung, "Statik berechnen".
''' </summary>
Public Class AufstaenderungStuetzenTest

    ''' <summary>
    ''' Die Aufständerung des Rahmens (MelvaTo_OneFitsAll auf dem Flachdach): "Statik berechnen" stellt jede Modulreihe auf
    ''' ihre Stützen (Querschienen im Stützenabstand des Systems, erzeugeBodenschienenFrei), die Zeichnung zeigt sie, und ihre
    ''' Anzahl steht in der Bedarfsliste der Aufständerung (vorher zählte der Schritt nur Schienen, die es nicht gab).
    ''' </summary>
    <Fact>
    Public Sub Statik_stellt_die_Modulreihen_auf_Stuetzen()
        ObrotorTest.AufDemDach(Of PVscout.BaseGestellsystem.MelvaTo_OneFitsAll)(True, Sub(dialog)
                                                                                  End Sub,
            Sub(hauptfenster, seite, dach)
                Assert.IsType(Of PVscout.Gestellsystem.AufstaenderungMelvaTo)(dach.Gestellsystem)
                GetType(Galnelio.Dachzeichnung.RoofElemente).GetMethod("AddModulVollItem_Click", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(seite.Roof1.RoofElemente1, New Object() {Nothing, EventArgs.Empty})
                StatikBerechnenTest.StatikBerechnen(hauptfenster)
                Dim stuetzen = seite.Roof1.RoofElemente1.ListeSchienen.FindAll(Function(s) s.ArtDerSchiene = Galnelio.Dachzeichnung.enumArtDerSchiene.Querschiene)
                Assert.NotEmpty(stuetzen)
                Assert.Equal(stuetzen.Count, dach.BedarfsListeAufstaenderung.AnzahlAufstaenderungsStuetzen_St)
            End Sub)
    End Sub

End Class
