' Defines a length converter with millimetre as its base unit, registering three units and then a
' separator entry after them.
Imports Galnelio.Lizenz.Lizenz
Imports Galnelio.Typ


Namespace Galnelio.Controls


    Public Class UnitConverterLaengeneinheiten
        Inherits UnitConverter


        Public Sub New()
            MyBase.New(Galnelio.Typ.Unit.mm)

            Me.addUnitToDictionary(Galnelio.Typ.Unit.mm, 1D)
            ' Each factor is that unit's amount per millimetre, e.g. 1 mm = 0.1 cm = 0.001 m.
            Me.addUnitToDictionary(Galnelio.Typ.Unit.cm, 0.1D)
            Me.addUnitToDictionary(Galnelio.Typ.Unit.m, 0.001D)

            Me.addSeperatorToDictionary()

        End Sub

    End Class

End Namespace
