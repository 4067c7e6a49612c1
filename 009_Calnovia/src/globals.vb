' Holds shared module-level state for the calculation: sentinel constants and Friend objects for
' loads, location, safety factors, support data and module data. InputData copies one
' IKonfigurationAluGrid into those objects, so it must run before code that reads them, and each
' call overwrites earlier values. It also fixes some settings whatever the input, picks the
' standard from the country code and rejects odd module counts for the profiles other than AluGrid
' and AluGridPlus.
Imports Calnovia.Montagesysteme.Eingangswerte
Imports Calnovia.Montagesysteme.AuflastDaten.ProduktEbene
Imports Calnovia.Montagesysteme.Eingangswerte.AluGridArt
Imports Calnovia.Montagesysteme.AuflastDaten.AuflastProfil
Imports Calnovia.Montagesysteme.AuflastDaten.AuflastZone
Imports Calnovia.Montagesysteme.AuflastDaten.EnumUsedStandard


Module globals

    Public Const APPNAME As String = "Calnovia.Montagesyteme"


    Public Const UNDEFINIERT As Integer = -9999
    Public Const UNZULAESSIG As Integer = -9998
    Public Const BEHOERDENANGABE As Integer = -9997
    Public Const NICHTZULAESSIG As Integer = 10000


    Friend MyLastendaten As Lastendaten
    Friend GeoDaten As GeoData
    Friend Beiwerte As sStatik
    Friend AuflastData As New AuflastDaten
    Friend SolarmodulDaten As New SolarmodulData

    Friend Sub InputData(ByVal Eingang As IKonfigurationAluGrid)

        ' Created up front but thrown only for a non-AluGrid profile with an odd ModuleProReihe;
        ' by then the building and row fields of AuflastData are already overwritten.
        Dim ex As New ArgumentException("Reihenanzahl muss gerade sein für AluGrid100!", "ModuleProReihe")

        With AuflastData

            .AttikaHoehe = CInt(Eingang.Gebaeude.AttikaHoehe)
            .Gebaeudebreite = CInt(Eingang.Gebaeude.Breite)
            .Gebaeudelaenge = CInt(Eingang.Gebaeude.Laenge)
            .HoeheGOK = CInt(Eingang.Gebaeude.Hoehe)
            .RandbereichX = Eingang.Gebaeude.Randbereich.AbstandSeitlich
            .RandbereichY = Eingang.Gebaeude.Randbereich.AbstandObenUnten

            .AnzahlReihen = Eingang.Modulfeld.AnzahlReihen
            .ModuleProReihe = Eingang.Modulfeld.ModuleProReihe
            ' The division gives a Double and CInt rounds halves to even, so 5 modules give 2 and
            ' 7 give 4; odd counts reach here for every profile, since the check comes later.
            .AluGrid100EinheitenProReihe = CInt(Eingang.Modulfeld.ModuleProReihe / 2)
            .Neigungswinkel = CInt(Eingang.Modulfeld.Neigungswinkel)
            .Verschattungsabstand = CInt(Eingang.Modulfeld.Verschattungsabstand)


            .Ausrichtung = Eingang.Modulfeld.Ausrichtung

            Select Case Eingang.AluGridArt
                Case AluGridArt.AluGrid, AluGridArt.AluGridPlus
                    .Profil = AuflastProfil.AluGrid
                Case Else
                    .Profil = AuflastProfil.AluGrid100
                    If Not Even(Eingang.Modulfeld.ModuleProReihe) Then
                        Throw ex
                    End If
            End Select


            ' These three are set the same on every call, whatever the input.
            .IsWindsafe = True
            .IsStandards = False
            .Bereich = AuflastZone.ZoneA_Randbereich

        End With

        With SolarmodulDaten
            .ModulHoehe = CInt(Eingang.Modulfeld.Modulwerte.Laenge)
            .ModulBreite = CInt(Eingang.Modulfeld.Modulwerte.Breite)
            .ModulDicke = CSng(Eingang.Modulfeld.Modulwerte.Hoehe)
        End With

        Statik.SetModuleValues(ModulKlemme.Gerahmt)

        With Beiwerte
            .GammaG_guenstig = Eingang.Sicherheitsbeiwerte.GammaGuenstig
            .GammaG = Eingang.Sicherheitsbeiwerte.GammaG
            .GammaQ = Eingang.Sicherheitsbeiwerte.GammaQ
            .Grenzwert = Eingang.Sicherheitsbeiwerte.Grenzhoehe
            .PsiS = Eingang.Sicherheitsbeiwerte.PsiS
            .PsiS2 = Eingang.Sicherheitsbeiwerte.PsiS2
            .PsiW = Eingang.Sicherheitsbeiwerte.PsiW
        End With

        With GeoDaten
            .Schneelast = Eingang.Lasten.Schneelast
            .Windlast = Eingang.Lasten.Windlast
            .IsoCode = Eingang.Standort.Land
            .Breitengrad = Eingang.Standort.Breitengrad

            ' Only the codes US and AU select US_WindLoads; every other code gets Eurocode.
            Select Case .IsoCode
                Case "US", "AU"
                    .UsedStandard = AuflastDaten.EnumUsedStandard.US_WindLoads
                Case Else
                    .UsedStandard = AuflastDaten.EnumUsedStandard.Eurocode
            End Select

            .Produktebene = AuflastDaten.ProduktEbene.Flachdach
            .ProduktLinie = AuflastDaten.EnumProduktlinie.Terragrid
            .Modulgewicht = Eingang.Modulfeld.ModulWerte.Gewichtskraft
        End With
    End Sub


    ''' <summary>
    ''' True for zero and for negative even numbers; Integer arguments widen to Long.
    ''' </summary>
    Friend Function Even(ByVal x As Long) As Boolean
        Return x Mod 2 = 0
    End Function

End Module
