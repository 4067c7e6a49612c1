Namespace PVscout.Gestellsystem.Fenrimex

    ' Die beiden Glieder von IGestellsystem, die BasisGestell noch nicht hatte; wie alle anderen
    ' Getter der Klasse geben sie den Vorgabewert ihres Typs (0).
    Partial Public Class BasisGestell

        Public ReadOnly Property NeigungWinkel_Grad As Integer Implements Galnelio.Interface.Gestellsystem.IGestellsystem.NeigungWinkel_Grad
            Get
            End Get
        End Property

        Public ReadOnly Property GesamtHoehe_mm As Double Implements Galnelio.Interface.Gestellsystem.IGestellsystem.GesamtHoehe_mm
            Get
            End Get
        End Property

    End Class

End Namespace
