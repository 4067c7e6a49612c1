''' <summary>
''' Ballast calculation of one module field, done in the constructor from the values InputData
''' wrote to globals (AuflastData, GeoDaten, Beiwerte, SolarmodulDaten).
''' Zone i (a to d) belongs to the modules with Farbnummer i, that is Farbe 3 - i: a the inner field
''' (Grau), b the edge band (Rot), c the modules beside the corner (Blau), d the corner (Gelb).
''' Per zone the uplift row uses the suction coefficient and the thrust row the pressure
''' coefficient of the module at its tilt:
''' Eurocode (Statik): suction cpe,10 H, cpe,1 H, G, F of the monopitch roof, pressure cf,max;
''' US wind loads (WindLoads, also for AU): cpNet of interior, edge, edge and corner.
''' </summary>
Public Class AuflastStatik

    ''' <summary>
    ''' Friction coefficient between the ballast trays and the roof skin. No input carries it, so
    ''' the thrust is taken by friction with this value.
    ''' </summary>
    Private Const Reibungsbeiwert As Double = 0.6

    Private mRuscheweyh(3, 7) As Double
    Private mErsatzlastqk(3) As Double
    Private mErsatzlastqd(3) As Double

    Public Sub New()
        Dim beta As Integer = globals.AuflastData.Neigungswinkel
        Dim q As Double = globals.GeoDaten.Windlast
        Dim modulgewicht As Double = globals.GeoDaten.Modulgewicht
        ' Module area in m² from the sizes in mm, e.g. 1650 x 1000 gives 1.65.
        Dim flaeche As Double = CDbl(globals.SolarmodulDaten.ModulHoehe) * globals.SolarmodulDaten.ModulBreite / 1000000.0

        Dim beiwerte() As Double = Statik.GetSicherheitsBeiwerte_neu(globals.GeoDaten.IsoCode, globals.GeoDaten.Produktebene)
        Dim gammaGguenstig As Double = beiwerte(0)
        Dim gammaG As Double = beiwerte(1)
        Dim gammaQ As Double = beiwerte(2)

        Dim sog(), druck() As Double
        Select Case globals.GeoDaten.UsedStandard
            Case EnumUsedStandard.US_WindLoads
                ' WindLoads takes the height above ground in m; AuflastData holds mm.
                Dim windLoads As New WindLoads(beta)
                Dim cpNet() As Double = windLoads.GetcpNetValues(globals.AuflastData.HoeheGOK / 1000.0)
                sog = {cpNet(5), cpNet(3), cpNet(3), cpNet(1)}
                druck = {cpNet(4), cpNet(2), cpNet(2), cpNet(0)}
            Case Else
                sog = {Statik.GetCp10PultH(beta), Statik.GetCp1PultH(beta), Statik.GetCp1PultG(beta), Statik.GetCp1PultF(beta)}
                Dim cfMax As Double = Statik.GetCfmax(beta, globals.GeoDaten.Produktebene)
                druck = {cfMax, cfMax, cfMax, cfMax}
        End Select

        Dim cosBeta As Double = Math.Cos(beta * Math.PI / 180)
        Dim sinBeta As Double = Math.Sin(beta * Math.PI / 180)

        For i As Integer = 0 To 3
            ' Uplift: vertical part of the suction on the module, F in kN per module. The ballast
            ' must hold gammaQ * F with the favourable weight: gammaGguenstig * (G + Req_g).
            mRuscheweyh(i, 0) = sog(i)
            mRuscheweyh(i, 1) = sog(i) * cosBeta
            mRuscheweyh(i, 2) = -mRuscheweyh(i, 1) * q * flaeche
            mRuscheweyh(i, 3) = Math.Max(0, gammaQ * mRuscheweyh(i, 2) / gammaGguenstig - modulgewicht)

            ' Thrust: horizontal part of the pressure, taken by friction of the favourable weight.
            mRuscheweyh(i, 4) = druck(i)
            mRuscheweyh(i, 5) = druck(i) * sinBeta
            mRuscheweyh(i, 6) = mRuscheweyh(i, 5) * q * flaeche
            mRuscheweyh(i, 7) = Math.Max(0, gammaQ * mRuscheweyh(i, 6) / (Reibungsbeiwert * gammaGguenstig) - modulgewicht)

            ' Equivalent load on the roof: module and the larger ballast per m² of module area,
            ' characteristic and with gammaG.
            mErsatzlastqk(i) = (modulgewicht + Math.Max(mRuscheweyh(i, 3), mRuscheweyh(i, 7))) / flaeche
            mErsatzlastqd(i) = gammaG * mErsatzlastqk(i)
        Next
    End Sub

    ''' <summary>
    ''' Per zone: columns 0 to 3 uplift (Cpi, Cps, F, Req_g), columns 4 to 7 thrust (same order).
    ''' Cpi is the coefficient normal to the module, Cps its vertical or horizontal part, F the force
    ''' and Req_g the ballast needed, both in kN per module.
    ''' </summary>
    Public ReadOnly Property Ruscheweyh(ByVal zone As Integer, ByVal spalte As Integer) As Double
        Get
            Return mRuscheweyh(zone, spalte)
        End Get
    End Property

    ''' <summary>
    ''' Characteristic equivalent load of a zone in kN/m².
    ''' </summary>
    Public ReadOnly Property Ersatzlastqk(ByVal zone As Integer) As Double
        Get
            Return mErsatzlastqk(zone)
        End Get
    End Property

    ''' <summary>
    ''' Design equivalent load of a zone in kN/m² (qk times gammaG).
    ''' </summary>
    Public ReadOnly Property Ersatzlastqd(ByVal zone As Integer) As Double
        Get
            Return mErsatzlastqd(zone)
        End Get
    End Property

End Class
