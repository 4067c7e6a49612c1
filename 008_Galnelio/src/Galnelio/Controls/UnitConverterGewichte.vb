' Defines a weight converter with gram as its base unit, then registers three weight units with
' the base class.
Imports Galnelio.Lizenz.Lizenz

Namespace Galnelio.Controls

    Public Class UnitConverterGewichte
        Inherits UnitConverter


        Public Sub New()
            MyBase.New(Galnelio.Typ.Unit.g)

            ' Each factor is that unit's amount per gram, e.g. 1 g = 0.001 kg = 0.000001 t.
            Me.addUnitToDictionary(Galnelio.Typ.Unit.kg, 0.001D)
            Me.addUnitToDictionary(Galnelio.Typ.Unit.g, 1D)
            Me.addUnitToDictionary(Galnelio.Typ.Unit.t, 0.000001D)

        End Sub


    End Class

End Namespace
