' Holds the roof data the load calculation reads, and every member can be read and written.
' Lengths and heights are Decimal with an _m suffix, while DachbalkenAbstand_mm is a Double with
' an _mm suffix.
Namespace Galnelio.Interface.Statik

    ''' <summary>
    ''' Die Angaben eines Daches, die die Lastberechnung braucht.
    ''' </summary>
    Public Interface IDach
        Property Laenge_m As Decimal
        Property Breite_m As Decimal
        Property GOK_m As Decimal
        ''' <summary>
        ''' Two separate angle properties exist; this one and Gradzahl_Grad are set independently.
        ''' </summary>
        Property Neigung_Grad As Decimal
        Property Gradzahl_Grad As Decimal
        Property AttikaHoehe_m As Decimal
        Property Einflussflaeche_m2 As Decimal
        Property Dachtyp As Galnelio.Typ.Statik.Dachtyp
        Property TraufbereichTyp As Galnelio.Typ.Statik.TraufbereichTyp
        Property Konstruktionstyp As Galnelio.Typ.Statik.Dachkonstruktion
        Property DachbalkenAbstand_mm As Double
    End Interface

End Namespace
