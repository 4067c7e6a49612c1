Namespace Montagesysteme
    ''' <summary>
    ''' Input data of one ballast calculation: building, module field, profile and the module grid
    ''' ArrayModule that the colour routines of Funktionen_Auflast work on. globals.InputData fills
    ''' the one instance globals.AuflastData.
    ''' </summary>
    Public Class AuflastDaten

        ''' <summary>Attic height in mm.</summary>
        Public Property AttikaHoehe As Integer
        ''' <summary>Building dimensions and height above ground, in mm.</summary>
        Public Property Gebaeudebreite As Integer
        Public Property Gebaeudelaenge As Integer
        Public Property HoeheGOK As Integer
        ''' <summary>Edge distances of the roof zones, in mm.</summary>
        Public Property RandbereichX As Double
        Public Property RandbereichY As Double

        Public Property AnzahlReihen As Integer
        Public Property ModuleProReihe As Integer
        ''' <summary>Columns of the AluGrid100 layout: one unit carries two modules of a row.</summary>
        Public Property AluGrid100EinheitenProReihe As Integer
        ''' <summary>Tilt of the modules in degrees.</summary>
        Public Property Neigungswinkel As Integer
        Public Property Verschattungsabstand As Integer
        Public Property Ausrichtung As Ausrichtung

        Public Property Profil As AuflastProfil
        Public Property IsWindsafe As Boolean
        Public Property IsStandards As Boolean
        Public Property Bereich As AuflastZone

        ''' <summary>
        ''' Module grid, dimension 0 the row and dimension 1 the column (for AluGrid100 the unit).
        ''' </summary>
        Public Property ArrayModule As Solarmodul_Belegungsplan(,)

        ''' <summary>
        ''' Names of excluded modules in the format of GetControlNameFormat, e.g. "pnlModul_2_5".
        ''' </summary>
        Public Property lstAusgeschlosseneModule As New List(Of String)

        ''' <summary>
        ''' One flag per colour below Grau (Gelb, Blau, Rot, read at Farbe - 1): 1 shows a module
        ''' beside an excluded one in the next stronger colour.
        ''' </summary>
        Public Property AequivalenteErsatzlastenAluGrid_Flag As Integer() = New Integer(2) {}

        ''' <summary>
        ''' The key of the colour presets follows from the profile, Windsafe, the tilt (from 10°
        ''' up or below) and the attic height (below 500 mm, below 1000 mm, from 1000 mm up).
        ''' </summary>
        Public ReadOnly Property SchluesselFarbgebung As enumSchluesselFarbgebung
            Get
                Dim attika As Integer
                If AttikaHoehe < 500 Then
                    attika = 0
                ElseIf AttikaHoehe < 1000 Then
                    attika = 1
                Else
                    attika = 2
                End If

                Select Case Profil
                    Case AuflastProfil.AluLight
                        Return enumSchluesselFarbgebung.AluLight
                    Case AuflastProfil.AluGrid100
                        Return CType(enumSchluesselFarbgebung.AluGrid100_AttikaKleiner50cm + attika, enumSchluesselFarbgebung)
                    Case Else
                        ' 11 to 16 without and 21 to 26 with Windsafe; 1 to 3 from 10°, 4 to 6 below.
                        Dim schluessel As Integer = If(IsWindsafe, 21, 11) + attika
                        If Neigungswinkel < 10 Then schluessel += 3
                        Return CType(schluessel, enumSchluesselFarbgebung)
                End Select
            End Get
        End Property

        Public Enum AuflastProfil
            LightU07_10 = 0
            LightU07_10BohrungOben = 1
            LightU07_13 = 2
            LightU07_13BohrungOben = 3
            LightU07_15 = 4
            LightU07_15BohrungOben = 5
            ProfilU07_18 = 6
            ProfilU07_22 = 7
            AluLight = 8
            AluGrid = 9
            AluGrid100 = 10
        End Enum

        ''' <summary>
        ''' These values are used directly as array and row indices in the load calculation. They must
        ''' stay contiguous from 0, in this order.
        ''' </summary>
        Public Enum AuflastZone
            ZoneA_Randbereich = 0
            ZoneB_2teReihe = 1
            ZoneC_Innenbereich = 2
            ZoneD = 3
        End Enum

        ''' <summary>
        ''' The enum: different kind of products
        ''' </summary>
        Public Enum EnumProduktlinie As Short
            FS = 0
            PvMax = 1
            PvMax3 = 2
            Terragrid = 3
        End Enum

        ''' <summary>
        ''' The values are implicit (0, 1, 2), so inserting a member shifts every later value.
        ''' </summary>
        Public Enum EnumUsedStandard
            Eurocode
            US_WindLoads
            AU_WindActions
        End Enum

        ''' <summary>
        ''' No member has value 1, so casting 1 gives an unnamed value.
        ''' </summary>
        Public Enum ProduktEbene As Short
            Freiland = 0
            Fassade = 2
            Carport = 3
            Komponenten = 4
            Schraegdach = 5
            Flachdach = 6
        End Enum

    End Class
End Namespace
