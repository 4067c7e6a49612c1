' Holds fixed factor tables as a shared array of Schnittgroessenfaktoren, and GrundsystemBelastung
' carries no members. The shared constructor fills four entries before the type is first used, so
' reading SchnittgroessenfaktorenFuerEinundmehrfeldtrager never sees an unfilled array. Callers
' pick an entry by index 0 to 3 and read its Faktoren by zero-based position, where table position
' n is Faktoren(n - 1). Each entry comes from the ParamArray constructor, which keeps the values
' in the order they are listed.
Imports Calnovia.Einstellungen.Bauteile
Imports Calnovia.Statik.Ergebnisse
Imports Calnovia.Typ.Traeger
Imports Infragistics.Win.UltraWinChart
Imports Infragistics.UltraChart.Resources.Appearance
Imports Infragistics.UltraChart.Shared.Styles
Imports System.Math
Imports Calnovia.Auslegung.Bauteilliste

Namespace Calnovia.Const
''' Quelle: Anhang 3.1.1 der Lastberechnung 20091118
Public Class GrundsystemBelastung
    
End Class

''' <summary>
''' Schnittgroessenfaktoren fuer ein- und mehrfeldtraeger
''' Quelle: Anhang 3.1.1 der Lastberechnung 20091118
''' </summary>
Public Class Schnittgroessenfaktoren
    ''' <summary>
    ''' Schnittgroessenfaktoren fuer ein- und mehrfeldtraeger
    ''' Quelle: Anhang 3.1.1 der Lastberechnung 20091118
    ''' </summary>
    Public Shared SchnittgroessenfaktorenFuerEinundmehrfeldtrager() As Schnittgroessenfaktoren

    ''' <summary>
    ''' Die zwölf Faktoren eines Trägers in der Reihenfolge der Tabelle, paarweise (1–2, 3–4, …).
    ''' </summary>
    Public ReadOnly Faktoren() As Double

    ''' <summary>
    ''' Accepts any number of values, including none, and nothing checks for twelve. With a shorter
    ''' list, reading a position past its end raises IndexOutOfRangeException at the caller.
    ''' </summary>
    Public Sub New(ByVal ParamArray p_Faktoren() As Double)
        ' The array is stored by reference. With separate arguments Visual Basic builds a fresh
        ' array, but a caller passing an existing array shares it with this instance. ReadOnly
        ' guards only the field, not its elements.
        Faktoren = p_Faktoren
    End Sub
    ''' <summary>
    ''' statische faktoren ermitteln
    ''' </summary>
    <System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)> _
    Shared Sub New()
        ' ReDim with upper bound 3 creates four slots, indices 0 to 3. Each slot is filled below,
        ' so none is Nothing once the shared constructor has finished.
        ReDim SchnittgroessenfaktorenFuerEinundmehrfeldtrager(3)
        ' The twelve values are positional and bind in the parameter order of the
        ' Calnovia.Schnittgroessenfaktoren constructor. Swapping two of them changes results
        ' without any compile error. Entry 0 alone has no negative values and has zeros at
        ' positions 3 to 6 and 9 to 10.
        SchnittgroessenfaktorenFuerEinundmehrfeldtrager(0) = New Schnittgroessenfaktoren(0.125, _
                                                                                         0.125, _
                                                                                         0, _
                                                                                         0, _
                                                                                         0, _
                                                                                         0, _
                                                                                         0.5, _
                                                                                         0.5, _
                                                                                         0, _
                                                                                         0, _
                                                                                         0.5, _
                                                                                         0.5)
        ' In entries 1 to 3 the second value of each pair has an absolute value at least as large
        ' as the first; here pair 7–8 is 0.375 and 0.438. Entry 0 has equal values in every pair.
        SchnittgroessenfaktorenFuerEinundmehrfeldtrager(1) = New Schnittgroessenfaktoren(0.07, _
                                                                                         0.096, _
                                                                                         0, _
                                                                                         0, _
                                                                                         -0.125, _
                                                                                         -0.125, _
                                                                                         0.375, _
                                                                                         0.438, _
                                                                                         1.25, _
                                                                                         1.25, _
                                                                                         0.625, _
                                                                                         0.625)
        ' Unlike entries 0 and 1, entries 2 and 3 carry nonzero values in pair 3–4; here
        ' Faktoren(2) = 0.025 and Faktoren(3) = 0.075.
        SchnittgroessenfaktorenFuerEinundmehrfeldtrager(2) = New Schnittgroessenfaktoren(0.08, _
                                                                                         0.101, _
                                                                                         0.025, _
                                                                                         0.075, _
                                                                                         -0.1, _
                                                                                         -0.117, _
                                                                                         0.4, _
                                                                                         0.45, _
                                                                                         1.1, _
                                                                                         1.2, _
                                                                                         0.6, _
                                                                                         0.617)
        ' Last slot filled. SchnittgroessenfaktorenFuerEinundmehrfeldtrager(3).Faktoren(4) returns
        ' -0.107, the fifth listed value, because table positions count from one but the array
        ' counts from zero.
        SchnittgroessenfaktorenFuerEinundmehrfeldtrager(3) = New Schnittgroessenfaktoren(0.077, _
                                                                                         0.1, _
                                                                                         0.036, _
                                                                                         0.08, _
                                                                                         -0.107, _
                                                                                         -0.121, _
                                                                                         0.393, _
                                                                                         0.446, _
                                                                                         1.143, _
                                                                                         1.223, _
                                                                                         0.607, _
                                                                                         0.621)

    End Sub

End Class
End Namespace 'Calnovia.Const
