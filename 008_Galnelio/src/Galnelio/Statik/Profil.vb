' Holds the cross-section values of a rail profile for the structural calculation as plain
' settable properties behind IProfil. Clone makes a shallow copy. Equals treats two profiles as
' equal only when every one of these values matches, including the rail type.
Namespace Galnelio.Statik

    ''' <summary>
    ''' Ein Schienenprofil mit seinen Querschnittswerten für die Statik, wie der Konverter es aus
    ''' einer Schiene der Dachzeichnung macht (die Werte, die gesetzt werden, bleiben stehen).
    ''' </summary>
    Public Class Profil
        Implements Galnelio.Interface.Statik.IProfil

        Public Property EModul As Double Implements Galnelio.Interface.Statik.IProfil.EModul
        Public Property Gewicht_kgProM As Double Implements Galnelio.Interface.Statik.IProfil.Gewicht_kgProM
        ''' <summary>
        ''' Height and length are Decimal, while the section values are Double.
        ''' </summary>
        Public Property Hoehe_m As Decimal Implements Galnelio.Interface.Statik.IProfil.Hoehe_m
        Public Property Laenge_m As Decimal Implements Galnelio.Interface.Statik.IProfil.Laenge_m
        Public Property MinIy_cm4 As Double Implements Galnelio.Interface.Statik.IProfil.MinIy_cm4
        Public Property MinIz_cm4 As Double Implements Galnelio.Interface.Statik.IProfil.MinIz_cm4
        Public Property MinWy_cm3 As Double Implements Galnelio.Interface.Statik.IProfil.MinWy_cm3
        Public Property MinWz_cm3 As Double Implements Galnelio.Interface.Statik.IProfil.MinWz_cm3
        Public Property MxMax As Double Implements Galnelio.Interface.Statik.IProfil.MxMax
        Public Property MyMax As Double Implements Galnelio.Interface.Statik.IProfil.MyMax
        Public Property SchienenTyp As Galnelio.Typ.Statik.SchienenTyp Implements Galnelio.Interface.Statik.IProfil.SchienenTyp
        Public Property Sy_cm3 As Double Implements Galnelio.Interface.Statik.IProfil.Sy_cm3
        Public Property Sz_cm3 As Double Implements Galnelio.Interface.Statik.IProfil.Sz_cm3
        Public Property ty_cm As Double Implements Galnelio.Interface.Statik.IProfil.ty_cm
        Public Property tz_cm As Double Implements Galnelio.Interface.Statik.IProfil.tz_cm
        Public Property Verstaerkungsgrad As Integer Implements Galnelio.Interface.Statik.IProfil.Verstaerkungsgrad
        Public Property ZulaessigeSpannungLFH_kNProcm2 As Double Implements Galnelio.Interface.Statik.IProfil.ZulaessigeSpannungLFH_kNProcm2
        Public Property ZulaessigeSpannungLFHZ_kNProcm2 As Double Implements Galnelio.Interface.Statik.IProfil.ZulaessigeSpannungLFHZ_kNProcm2

        ''' <summary>
        ''' MemberwiseClone copies the numbers but only the reference of SchienenTyp, so the clone
        ''' and the source share one SchienenTyp object.
        ''' </summary>
        Public Function Clone() As Object Implements ICloneable.Clone
            Return Me.MemberwiseClone()
        End Function

        ''' <summary>Gleich, wenn alle Querschnittswerte gleich sind.</summary>
        Public Overloads Function Equals(ByVal p_Other As Galnelio.Interface.Statik.IProfil) As Boolean Implements IEquatable(Of Galnelio.Interface.Statik.IProfil).Equals
            ' A Nothing profile is never equal. Without this check, the property reads below would
            ' throw on Nothing.
            If p_Other Is Nothing Then Return False
            ' Doubles are compared with exact =, so values that differ only by rounding (for
            ' example 0.1 + 0.2 against 0.3) count as different. SchienenTyp goes through
            ' Object.Equals, so two Nothing types match; otherwise the type's own Equals decides.
            Return EModul = p_Other.EModul AndAlso Gewicht_kgProM = p_Other.Gewicht_kgProM AndAlso Hoehe_m = p_Other.Hoehe_m AndAlso
                   Laenge_m = p_Other.Laenge_m AndAlso MinIy_cm4 = p_Other.MinIy_cm4 AndAlso MinIz_cm4 = p_Other.MinIz_cm4 AndAlso
                   MinWy_cm3 = p_Other.MinWy_cm3 AndAlso MinWz_cm3 = p_Other.MinWz_cm3 AndAlso MxMax = p_Other.MxMax AndAlso
                   MyMax = p_Other.MyMax AndAlso Object.Equals(SchienenTyp, p_Other.SchienenTyp) AndAlso Sy_cm3 = p_Other.Sy_cm3 AndAlso
                   Sz_cm3 = p_Other.Sz_cm3 AndAlso ty_cm = p_Other.ty_cm AndAlso tz_cm = p_Other.tz_cm AndAlso
                   Verstaerkungsgrad = p_Other.Verstaerkungsgrad AndAlso
                   ZulaessigeSpannungLFH_kNProcm2 = p_Other.ZulaessigeSpannungLFH_kNProcm2 AndAlso
                   ZulaessigeSpannungLFHZ_kNProcm2 = p_Other.ZulaessigeSpannungLFHZ_kNProcm2
        End Function

    End Class

End Namespace
