Namespace Zenlalio.Modulfeld

    ' The two steps every module field overrides and that the east-west TRICF duo field lacks;
    ' written as its south sibling runs them, with the field's own routines.
    Partial Public Class TRICFduoOstWestAufstaenderung

        Public Overrides Sub setzeGestellsystem()
            Me.Schienen.Clear()
            Me.setzeBodenschienen()
            Me.setzeBereicheDerModule()
            Me.setzeBallastwerte()
        End Sub

        Public Overrides Sub setzeGestellsystemInRoofelemente(ByRef r_roofElemente As Galnelio.Dachzeichnung.RoofElemente, ByRef r_bedarfsListe As Galnelio.Dachzeichnung.BedarfsListe.BedarfsListe)
            r_roofElemente.ListeSchienen.AddRange(Me.Schienen)
        End Sub

    End Class

End Namespace
