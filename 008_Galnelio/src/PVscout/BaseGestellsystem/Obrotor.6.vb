' Shared Friend helpers on Obrotor that take loosely typed Object arguments, cast them to concrete
' types such as Projekt, Standort, DatenDachzeichnung, PVModul and Dachart, and then either read
' one property or forward to a calculation in Global.Obrotor.Modulfeld.CalvetraBerechnung or an
' inherited helper. Together they give callers access to project and location data, roof drawing
' properties, module dimensions, wind and snow forces and simple arithmetic. The helpers hold no
' state and need no particular call order. An argument of the wrong type fails at its cast, and
' NoInlining keeps each helper a separate frame on the call stack.
#Region "Imports"

Imports System.Runtime.CompilerServices
Imports Galnelio.Artikel
Imports Galnelio.Typ
Imports Galnelio.Konverter

#End Region

Namespace PVscout.BaseGestellsystem


    ''' <summary>
    ''' Klasse um das Gestellsystem Obrotor zu berechnen.
    ''' </summary>
    ''' <remarks></remarks>
    Partial Public Class Obrotor
        Inherits Dachzeichnung.BaseGestellsystem
        Implements System.ICloneable

#Region "Methoden"

#Region "Öffentliche Methoden"

#End Region

#Region "Private Methoden"

#Region "Berechnung"

        ''' <summary>
        ''' Casts the sheet to Zaltanex.Typ.Blech and the fastener to BefestigungselementBfmTrapez,
        ''' then lets the sheet compute the permissible anchor load for that fastener, in newtons as
        ''' the suffix states.
        ''' </summary>
        <MethodImpl(MethodImplOptions.NoInlining)>
        Friend Shared Function holeZulaessigeAnkerbelastung_N(p_Blech As Object, p_Befestigungselement As Object) As Double
            Return CType(p_Blech, Zaltanex.Typ.Blech).getZulaessigeAnkerbelastung_N(CType(p_Befestigungselement, Global.Obrotor.Typ.BefestigungselementBfmTrapez))
        End Function

        ''' <summary>
        ''' Both Double inputs are passed unchanged and unchecked, so zero or negative suction or
        ''' pull-out values reach CalvetraBerechnung exactly as given.
        ''' </summary>
        <MethodImpl(MethodImplOptions.NoInlining)>
        Friend Shared Function berechneAnzahlHalterProModulseite(p_F_Sog_Modul As Double, p_AusreisWert As Double) As Integer
            Return Global.Obrotor.Modulfeld.CalvetraBerechnung.getAnzahlHalterProModulseite(p_F_Sog_Modul, p_AusreisWert)
        End Function

        ''' <summary>
        ''' Returns the location as a plain Object. holeIDLand and holeIDKontinent cast their
        ''' argument back to Galnelio.Standort.Standort, so the value must be of that type before it
        ''' is passed to them.
        ''' </summary>
        <MethodImpl(MethodImplOptions.NoInlining)>
        Friend Shared Function holeStandort(p_Projekt As Object) As Object
            Return CType(p_Projekt, Projekt).Standort
        End Function

        <MethodImpl(MethodImplOptions.NoInlining)>
        Friend Shared Function holeIDLand(p_Standort As Object) As Object
            Return CType(p_Standort, Galnelio.Standort.Standort).IDLand
        End Function

        <MethodImpl(MethodImplOptions.NoInlining)>
        Friend Shared Function holeIDKontinent(p_Standort As Object) As Object
            Return CType(p_Standort, Galnelio.Standort.Standort).IDKontinent
        End Function

        ''' <summary>
        ''' Both IDs go through CType to String before the lookup, so a non-string value is
        ''' converted at run time rather than rejected. The first argument always goes to the first
        ''' parameter of getCultureInfoFromId.
        ''' </summary>
        <MethodImpl(MethodImplOptions.NoInlining)>
        Friend Shared Function holeCultureInfo(p_Id1 As Object, p_Id2 As Object) As Object
            Return getCultureInfoFromId(CType(p_Id1, String), CType(p_Id2, String))
        End Function

        <MethodImpl(MethodImplOptions.NoInlining)>
        Friend Shared Function holeStatikStandort(p_Projekt As Object) As Object
            Return erzeugeStatikStandort(CType(p_Projekt, Projekt))
        End Function

        <MethodImpl(MethodImplOptions.NoInlining)>
        Friend Shared Function holeStatikDach(p_Dachzeichnung As Object) As Object
            Return erzeugeStatikDachAusDachzeichnung(CType(p_Dachzeichnung, PVscout.Dachzeichnung.DatenDachzeichnung))
        End Function

        ''' <summary>
        ''' Reads only the flag. The two getters below read the manual wind pressure and ground snow
        ''' load stored on the same Projekt.
        ''' </summary>
        <MethodImpl(MethodImplOptions.NoInlining)>
        Friend Shared Function istLasteingabeManuell(p_Projekt As Object) As Boolean
            Return CType(p_Projekt, Projekt).LasteingabeManuell
        End Function

        <MethodImpl(MethodImplOptions.NoInlining)>
        Friend Shared Function holeWinddruckManuell(p_Projekt As Object) As Decimal
            Return CType(p_Projekt, Projekt).Winddruck_aus_Windgeschwindigkeit_manuell
        End Function

        <MethodImpl(MethodImplOptions.NoInlining)>
        Friend Shared Function holeSchneelastAmBodenManuell(p_Projekt As Object) As Decimal
            Return CType(p_Projekt, Projekt).SchneelastAmBoden_Manuell
        End Function

        ''' <summary>
        ''' Unlike the manual getters, this reads the snow load from a LastberechnungAllgemein
        ''' object, not from the project.
        ''' </summary>
        <MethodImpl(MethodImplOptions.NoInlining)>
        Friend Shared Function holeSchneelastWert_kN_pro_m2(p_Lastberechnung As Object) As Decimal
            Return CType(p_Lastberechnung, Galnelio.Lastberechnung.LastberechnungAllgemein).SchneelastWert_kN_pro_m2
        End Function

        ''' <summary>
        ''' Takes the same arguments as berechneF_Druck_Modul2, including snow load, and differs
        ''' only in the CalvetraBerechnung method it calls. Roof type and module are cast to Dachart
        ''' and PVModul first.
        ''' </summary>
        <MethodImpl(MethodImplOptions.NoInlining)>
        Friend Shared Function berechneF_Druck_Modul1(p_Windlast As Double, p_SchneelastAufDach As Double, p_bereich As Global.Obrotor.Modulfeld.CalvetraBerechnung.DachbereichVerfeinert, p_Dachart As Object, p_Dachneigung As Integer, p_Modul As Object) As Double
            Return Global.Obrotor.Modulfeld.CalvetraBerechnung.get_F_Druck_Modul1(p_Windlast, p_SchneelastAufDach, p_bereich, CType(p_Dachart, Dachart), p_Dachneigung, CType(p_Modul, PVModul))
        End Function

        <MethodImpl(MethodImplOptions.NoInlining)>
        Friend Shared Function berechneF_Druck_Modul2(p_Windlast As Double, p_SchneelastAufDach As Double, p_bereich As Global.Obrotor.Modulfeld.CalvetraBerechnung.DachbereichVerfeinert, p_Dachart As Object, p_Dachneigung As Integer, p_Modul As Object) As Double
            Return Global.Obrotor.Modulfeld.CalvetraBerechnung.get_F_Druck_Modul2(p_Windlast, p_SchneelastAufDach, p_bereich, CType(p_Dachart, Dachart), p_Dachneigung, CType(p_Modul, PVModul))
        End Function

#End Region

#End Region

#End Region

        ''' <summary>
        ''' The incidence angle is in degrees, and the Decimal is passed straight to the inherited
        ''' getGamma.
        ''' </summary>
        <MethodImpl(MethodImplOptions.NoInlining)>
        Friend Shared Function berechneGamma(einfallwinkel_grad As Decimal) As Decimal
            Return getGamma(einfallwinkel_grad)
        End Function

        ''' <summary>
        ''' Plain Decimal addition, for example 1.5 + 2.25 = 3.75. A sum beyond the Decimal range
        ''' throws OverflowException.
        ''' </summary>
        <MethodImpl(MethodImplOptions.NoInlining)>
        Friend Shared Function addiere(p_Wert1 As Decimal, p_Wert2 As Decimal) As Decimal
            Return p_Wert1 + p_Wert2
        End Function

        ''' <summary>
        ''' The orientation flag is passed unchanged, and the effective module size in metres comes
        ''' back as a SizeF of Single values.
        ''' </summary>
        <MethodImpl(MethodImplOptions.NoInlining)>
        Friend Shared Function holeModulAbmessungEffektiv(p_Gestellsystem As Object, p_Hochkant As Boolean) As SizeF
            Return CType(p_Gestellsystem, Obrotor).ModulAbmessungEffektiv_m(p_Hochkant)
        End Function

        <MethodImpl(MethodImplOptions.NoInlining)>
        Friend Shared Function holeAufstaenderungswinkel(p_Gestellsystem As Object) As Decimal
            Return CType(p_Gestellsystem, Obrotor).Aufstaenderungswinkel_Grad
        End Function

        ''' <summary>
        ''' Math.Round on Double rounds midpoints to the nearest even digit, so runde(2.5, 0) = 2
        ''' and runde(3.5, 0) = 4. A p_Stellen value outside 0 to 15 throws
        ''' ArgumentOutOfRangeException.
        ''' </summary>
        <MethodImpl(MethodImplOptions.NoInlining)>
        Friend Shared Function runde(p_Wert As Double, p_Stellen As Integer) As Double
            Return Math.Round(p_Wert, p_Stellen)
        End Function

        <MethodImpl(MethodImplOptions.NoInlining)>
        Friend Shared Function holeModulLaenge_mm(p_Modul As Object) As Decimal
            Return CType(p_Modul, PVModul).Laenge_mm
        End Function

        ''' <summary>
        ''' Decimal division, for example dividiere(1650, 1000) = 1.65. A divisor of zero throws
        ''' DivideByZeroException.
        ''' </summary>
        <MethodImpl(MethodImplOptions.NoInlining)>
        Friend Shared Function dividiere(p_Dividend As Decimal, p_Divisor As Decimal) As Decimal
            Return p_Dividend / p_Divisor
        End Function

        <MethodImpl(MethodImplOptions.NoInlining)>
        Friend Shared Function holeModulBreite_mm(p_Modul As Object) As Decimal
            Return CType(p_Modul, PVModul).Breite_mm
        End Function

        ''' <summary>
        ''' Unlike holeModulBreite_mm, which reads a PVModul, this asks the Obrotor instance for the
        ''' width in metres for the given orientation.
        ''' </summary>
        <MethodImpl(MethodImplOptions.NoInlining)>
        Friend Shared Function holeModulBreite_m(p_Gestellsystem As Object, p_Hochkant As Boolean) As Decimal
            Return CType(p_Gestellsystem, Obrotor).getModulBreite_m(p_Hochkant)
        End Function

        ''' <summary>
        ''' Narrowing from Decimal to Single keeps only about seven significant digits, so fine
        ''' fractions may be lost.
        ''' </summary>
        <MethodImpl(MethodImplOptions.NoInlining)>
        Friend Shared Function zuSingle(p_Wert As Decimal) As Single
            Return Convert.ToSingle(p_Wert)
        End Function

        <MethodImpl(MethodImplOptions.NoInlining)>
        Friend Shared Function holeDachart(p_Dachzeichnung As Object) As Object
            Return (CType(p_Dachzeichnung, PVscout.Dachzeichnung.DatenDachzeichnung)).Dachart
        End Function

        ''' <summary>
        ''' Both values are cast to Dachart before comparing with =, so each argument must be
        ''' castable to Dachart.
        ''' </summary>
        <MethodImpl(MethodImplOptions.NoInlining)>
        Friend Shared Function istGleicheDachart(p_Dachart1 As Object, p_Dachart2 As Object) As Boolean
            Return CType(p_Dachart1, Dachart) = CType(p_Dachart2, Dachart)
        End Function

        ''' <summary>
        ''' Casts to Galnelio.Dachzeichnung.Data.Dachzeichnung instead of the DatenDachzeichnung
        ''' used by the neighbouring getters, so the argument must be castable to that type.
        ''' </summary>
        <MethodImpl(MethodImplOptions.NoInlining)>
        Friend Shared Function holeDachNeigung_grad(p_Dachzeichnung As Object) As Integer
            Return CType(p_Dachzeichnung, Galnelio.Dachzeichnung.Data.Dachzeichnung).DachNeigung_grad
        End Function

        <MethodImpl(MethodImplOptions.NoInlining)>
        Friend Shared Function holeBaseGestellsystem(p_Dachzeichnung As Object) As Object
            Return (CType(p_Dachzeichnung, PVscout.Dachzeichnung.DatenDachzeichnung)).BaseGestellsystem
        End Function

        <MethodImpl(MethodImplOptions.NoInlining)>
        Friend Shared Function holeMaterialart(p_Dachzeichnung As Object) As Object
            Return CType(p_Dachzeichnung, PVscout.Dachzeichnung.DatenDachzeichnung).Materialart
        End Function

        <MethodImpl(MethodImplOptions.NoInlining)>
        Friend Shared Function holeBlechdicke_mm(p_Dachzeichnung As Object) As Decimal
            Return CType(p_Dachzeichnung, PVscout.Dachzeichnung.DatenDachzeichnung).Blechdicke_mm
        End Function

        ''' <summary>
        ''' The suction force takes no snow load, unlike the two pressure variants, because only
        ''' wind acts on the module here.
        ''' </summary>
        <MethodImpl(MethodImplOptions.NoInlining)>
        Friend Shared Function berechneF_Sog_Modul(p_Windlast As Double, p_bereich As Global.Obrotor.Modulfeld.CalvetraBerechnung.DachbereichVerfeinert, p_Dachart As Object, p_Dachneigung As Integer, p_Modul As Object) As Double
            Return Global.Obrotor.Modulfeld.CalvetraBerechnung.get_F_Sog_Modul(p_Windlast, p_bereich, CType(p_Dachart, Dachart), p_Dachneigung, CType(p_Modul, PVModul))
        End Function

        ''' <summary>
        ''' Math.Max on Double returns NaN if either value is NaN. Otherwise it returns the larger
        ''' value, for example maximum(3.2, 4.1) = 4.1.
        ''' </summary>
        <MethodImpl(MethodImplOptions.NoInlining)>
        Friend Shared Function maximum(p_Wert1 As Double, p_Wert2 As Double) As Double
            Return Math.Max(p_Wert1, p_Wert2)
        End Function

        ''' <summary>
        ''' The rib spacing in millimetres is passed as an Integer directly to CalvetraBerechnung,
        ''' and the static pressure value for the carrier profiles comes back as a Double.
        ''' </summary>
        <MethodImpl(MethodImplOptions.NoInlining)>
        Friend Shared Function holeStatischeDruckwerteTraegerprofile(Sickenabstand_mm As Integer) As Double
            Return Global.Obrotor.Modulfeld.CalvetraBerechnung.getStatischeDruckwerteTraegerprofile(Sickenabstand_mm)
        End Function
    End Class

End Namespace
