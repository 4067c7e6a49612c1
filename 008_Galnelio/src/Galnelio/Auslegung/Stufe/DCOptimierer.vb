Namespace Galnelio.Auslegung.Stufe

    ''' <summary>
    ''' Datensatz der DC-Optimierer-Stufe für die Auslegung: der Optimierer und wie viele.
    ''' </summary>
    Public Class DCOptimierer
        Inherits Base
        Public Property DCOptimierer As Galnelio.Interface.Elektrik.IDCOptimierer
    End Class

End Namespace
