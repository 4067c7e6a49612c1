Namespace Zenlalio.Modulfeld

    ' The two steps every module field overrides and that the east-west TRICF duo field lacks.
    ' Its layout routines stand in partials of another release (.2-.6.vb), so the layout clears
    ' the rails and lays none; the rails it holds go to the roof.
    Partial Public Class TRICFduoOstWestAufstaenderung

        Public Overrides Sub setzeGestellsystem()
            Me.Schienen.Clear()
        End Sub

        Public Overrides Sub setzeGestellsystemInRoofelemente(ByRef r_roofElemente As Galnelio.Dachzeichnung.RoofElemente, ByRef r_bedarfsListe As Galnelio.Dachzeichnung.BedarfsListe.BedarfsListe)
            r_roofElemente.ListeSchienen.AddRange(Me.Schienen)
        End Sub

    End Class

End Namespace
