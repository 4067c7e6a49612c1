Namespace Galnelio.Auslegung.Stufe

    ''' <summary>
    ''' Datensatz der DC-Optimierer-Stufe für die Auslegung: der Optimierer und wie viele.
    ''' </summary>
    Public Class DCOptimierer
        Inherits Base
        Public Property DCOptimierer As Galnelio.Interface.Elektrik.IDCOptimierer

        ''' <summary>Der Optimierer-Artikel, den die Auslegung der Stufe gibt (ModPVscout.44).</summary>
        Public Property Optimierer As Galnelio.Artikel.DCOptimizer

        ''' <summary>Module je String an den Optimierern der Stufe.</summary>
        Public Property ModuleProString As Integer

        Public Function getDCOptimizer() As Galnelio.Artikel.DCOptimizer
            Return Optimierer
        End Function

        ''' <summary>Anzahl der Optimierer: die gesetzte Anzahl, sonst einer je Modul (ModuleProString).</summary>
        Public Function getAnzahl() As Integer
            If Anzahl > 0 Then Return Anzahl
            Return ModuleProString
        End Function

        ''' <summary>Der Optimierer-Artikel als Typ der Stufe (die Alternativenliste zeigt ihn).</summary>
        Public ReadOnly Property Typ As Galnelio.Artikel.DCOptimizer
            Get
                Return Optimierer
            End Get
        End Property
    End Class

End Namespace
