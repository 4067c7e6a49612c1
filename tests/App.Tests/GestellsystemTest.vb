Imports System.Linq
Imports Calnovia.Gestellsystem
Imports Calnovia.Montagesysteme
Imports Calnovia.Montagesysteme.Ausgangswerte
Imports Calnovia.Montagesysteme.Eingangswerte
Imports Galnelio.Interface.Statik
Imports Xunit

' The rail cut and the AluGrid calculation keep shared state, so these tests run in one class.
Public Class GestellsystemTest

    ' The AluGrid ballast calculation as the main program joins it: 008's input classes handed to
    ' 009 through the facade. 4 modules per row, 3 rows, 10°, landscape, building 20 m x 10 m x 8 m,
    ' attic 600 mm, module 1650 x 1000 mm, 0.2 kN, wind 0.5 kN/m², Germany (Eurocode).
    ' Zone d: cpe,1 F = -2.6 + (-0.3 / 10) * 5 = -2.75, Cps = -2.75 * cos 10° = -2.70822,
    ' F = 2.70822 * 0.5 * 1.65 = 2.23428 kN, Req_g = 1.5 * 2.23428 / 0.9 - 0.2 = 3.52380 kN.
    <Fact>
    Public Sub AluGrid_Auflastberechnung_mit_den_Eingangswerten_des_Hauptprogramms()
        Dim kfg As New KonfigurationAluGrid With {
            .AluGridArt = AluGridArt.AluGrid,
            .Gebaeude = New Gebaeude With {.Laenge = 20000, .Breite = 10000, .Hoehe = 8000, .AttikaHoehe = 600,
                                           .Randbereich = New Randbereich With {.AbstandObenUnten = 1000, .AbstandSeitlich = 1000}},
            .Lasten = New Lasten With {.Windlast = 0.5, .Schneelast = 0.85},
            .Modulfeld = New Modulfeld With {.ModuleProReihe = 4, .AnzahlReihen = 3, .Neigungswinkel = 10,
                                             .Verschattungsabstand = 500, .Ausrichtung = Ausrichtung.Quer,
                                             .Modulwerte = New Modulwerte With {.Laenge = 1650, .Breite = 1000, .Hoehe = 35, .Gewichtskraft = 0.2}},
            .Sicherheitsbeiwerte = New Sicherheitsbeiwerte With {.GammaGuenstig = 0.9, .GammaG = 1.35, .GammaQ = 1.5,
                                                                 .PsiW = 0.6, .PsiS = 0.5, .Grenzhoehe = 1000, .PsiS2 = 0.7},
            .Standort = New Standort With {.Land = "Deutschland", .Breitengrad = 50, .Laengengrad = 10}}

        Dim ergebnis As IErgebnisAluGrid = Auflastberechnung.Auflastberechnung.Berechne(kfg)

        Dim zonen = ergebnis.Zonen.ToList()
        Assert.Equal({"a", "b", "c", "d"}, zonen.Select(Function(z) z.ZonenName).ToArray())
        Assert.Equal(3.5238, zonen(3).AbhebendeLasten.Req_g, 4)
        Assert.Equal(3, ergebnis.Farbnummern.GetLength(0))
        Assert.Equal(4, ergebnis.Farbnummern.GetLength(1))
    End Sub

    ' The safety factors of the ballast calculation come from the table shipped in the resources
    ' (DIN EN 1990/NA, Tabelle A1.1): a country named in it gets its own row, any other country
    ' the row without a code.
    <Fact>
    Public Sub Sicherheitsbeiwerte_nach_Land_sonst_Vorgabe()
        Dim de = Calnovia.Montagesysteme.AluGrid.Sicherheitsbeiwerte.getSicherheitsbeiwerte("Deutschland")
        Assert.Equal("Deutschland", de.ISO_Code)
        Assert.Equal(0.9, de.gamma_g_guenstig)
        Assert.Equal(1.35, de.gamma_g)
        Assert.Equal(1.5, de.gamma_q)

        Dim andere = Calnovia.Montagesysteme.AluGrid.Sicherheitsbeiwerte.getSicherheitsbeiwerte("Niederlande")
        Assert.Equal("", andere.ISO_Code)
    End Sub

    ' Rail of 5.0 m, stock lengths 2.0 m and 4.0 m, at least 0.3 m must remain beside a stock rail:
    ' 5.0 - (4.0 + 0.3) = 0.7 > 0 takes 4.0 m; the 1.0 m left fits no stock rail and becomes the
    ' cut piece.
    <Fact>
    Public Sub Schienenzuschnitt_Rest_wird_zugeschnitten()
        SchienenzuschnittCalnovia.schienenListe = New List(Of IProfil) From {New TestProfil(2.0D), New TestProfil(4.0D)}
        SchienenzuschnittCalnovia.zuschnitt = New TestProfil(0D)

        Dim teile = SchienenzuschnittCalnovia.getSchienenzuschnitt(New TestProfil(5.0D), False, 0.3, Nothing)

        Assert.Equal({4.0D, 1.0D}, teile.Select(Function(s) s.Laenge_m).ToArray())
        Assert.Same(SchienenzuschnittCalnovia.zuschnitt, teile(1))
    End Sub

    ' The same rail as stock only: after 4.0 m the 1.0 m left is covered by the shortest stock rail
    ' that is long enough, 2.0 m.
    <Fact>
    Public Sub Schienenzuschnitt_nur_Stangenware_nimmt_die_kuerzeste_passende_Stange()
        SchienenzuschnittCalnovia.schienenListe = New List(Of IProfil) From {New TestProfil(2.0D), New TestProfil(4.0D)}
        SchienenzuschnittCalnovia.zuschnitt = New TestProfil(0D)

        Dim teile = SchienenzuschnittCalnovia.getSchienenzuschnitt(New TestProfil(5.0D), True, 0.3, Nothing)

        Assert.Equal({4.0D, 2.0D}, teile.Select(Function(s) s.Laenge_m).ToArray())
    End Sub

    ''' <summary>A rail profile of a given length, the only value the rail cut reads.</summary>
    Private Class TestProfil
        Implements IProfil

        Public Sub New(ByVal p_Laenge_m As Decimal)
            Laenge_m = p_Laenge_m
        End Sub

        Public Property Laenge_m As Decimal Implements IProfil.Laenge_m
        Public Property EModul As Double Implements IProfil.EModul
        Public Property Gewicht_kgProM As Double Implements IProfil.Gewicht_kgProM
        Public Property Hoehe_m As Decimal Implements IProfil.Hoehe_m
        Public Property MinIy_cm4 As Double Implements IProfil.MinIy_cm4
        Public Property MinIz_cm4 As Double Implements IProfil.MinIz_cm4
        Public Property MinWy_cm3 As Double Implements IProfil.MinWy_cm3
        Public Property MinWz_cm3 As Double Implements IProfil.MinWz_cm3
        Public Property MxMax As Double Implements IProfil.MxMax
        Public Property MyMax As Double Implements IProfil.MyMax
        Public Property SchienenTyp As Galnelio.Typ.Statik.SchienenTyp Implements IProfil.SchienenTyp
        Public Property Sy_cm3 As Double Implements IProfil.Sy_cm3
        Public Property Sz_cm3 As Double Implements IProfil.Sz_cm3
        Public Property ty_cm As Double Implements IProfil.ty_cm
        Public Property tz_cm As Double Implements IProfil.tz_cm
        Public Property Verstaerkungsgrad As Integer Implements IProfil.Verstaerkungsgrad
        Public Property ZulaessigeSpannungLFH_kNProcm2 As Double Implements IProfil.ZulaessigeSpannungLFH_kNProcm2
        Public Property ZulaessigeSpannungLFHZ_kNProcm2 As Double Implements IProfil.ZulaessigeSpannungLFHZ_kNProcm2

        Public Function Clone() As Object Implements ICloneable.Clone
            Return New TestProfil(Laenge_m)
        End Function

        Public Overloads Function Equals(ByVal other As IProfil) As Boolean Implements IEquatable(Of IProfil).Equals
            Return other IsNot Nothing AndAlso other.Laenge_m = Laenge_m
        End Function
    End Class

End Class
