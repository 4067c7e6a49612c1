Imports System.Reflection
Imports Xunit

''' <summary>
''' Die Aufständerung eines Herstellers auf dem Flachdach 12 m x 8 m, wie auf dem Bildschirm: im Schritt "Dachhaken" der
''' Hersteller gewählt und OK (ObrotorTest.AufDemDach), Füllen aus dem Kontextmenü der Dachzeichnung, "Statik berechnen".
''' </summary>
Public Class AufstaenderungFlachdachTest

    ''' <summary>
    ''' Zenlalio: die Typliste des Flachdachs führt die einlagige Vorgabe nicht; gewählt ist ihr erster Typ, die TRICFbox Süd,
    ''' die OK baut; das Füllen legt die Module, "Statik berechnen" ihre Schienen.
    ''' </summary>
    <Fact>
    Public Sub Zenlalio_legt_die_TRICFbox_auf_dem_Flachdach()
        ObrotorTest.AufDemDach(Of PVscout.BaseGestellsystem.Zenlalio)(True, Sub(dialog)
                                                                        End Sub,
            Sub(hauptfenster, seite, dach)
                Assert.IsType(Of PVscout.Gestellsystem.Zenlalio.TRICFboxSuedAufstaenderung)(dach.Gestellsystem)
                GetType(Galnelio.Dachzeichnung.RoofElemente).GetMethod("AddModulVollItem_Click", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(seite.Roof1.RoofElemente1, New Object() {Nothing, EventArgs.Empty})
                Assert.NotEmpty(dach.ListePVModule)
                StatikBerechnenTest.StatikBerechnen(hauptfenster)
                Assert.NotEmpty(seite.Roof1.RoofElemente1.ListeSchienen)
            End Sub)
    End Sub

End Class
