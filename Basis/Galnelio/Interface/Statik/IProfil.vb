' Holds the cross-section values of a rail profile for structural checks. It can be cloned and
' compared with other profiles through IEquatable.
Namespace Galnelio.Interface.Statik

    ''' <summary>
    ''' Querschnittswerte eines Schienenprofils für die Statik.
    ''' </summary>
    Public Interface IProfil
        Inherits ICloneable, IEquatable(Of IProfil)

        Property EModul As Double
        Property Gewicht_kgProM As Double
        Property Hoehe_m As Decimal
        Property Laenge_m As Decimal
        ''' <summary>
        ''' The Iy/Iz values (cm4) and Wy/Wz values (cm3) come in one pair per axis, like Sy/Sz and
        ''' ty/tz below.
        ''' </summary>
        Property MinIy_cm4 As Double
        Property MinIz_cm4 As Double
        Property MinWy_cm3 As Double
        Property MinWz_cm3 As Double
        ''' <summary>
        ''' MxMax and MyMax carry no unit suffix, unlike the other section values.
        ''' </summary>
        Property MxMax As Double
        Property MyMax As Double
        Property SchienenTyp As Galnelio.Typ.Statik.SchienenTyp
        Property Sy_cm3 As Double
        Property Sz_cm3 As Double
        Property ty_cm As Double
        Property tz_cm As Double
        Property Verstaerkungsgrad As Integer
        ''' <summary>
        ''' The two permitted stresses are in kN per cm², one without and one with the Z variant in
        ''' the name.
        ''' </summary>
        Property ZulaessigeSpannungLFH_kNProcm2 As Double
        Property ZulaessigeSpannungLFHZ_kNProcm2 As Double
    End Interface

End Namespace
