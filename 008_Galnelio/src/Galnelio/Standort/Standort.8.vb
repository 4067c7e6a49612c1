' Part of the Standort location class that turns a tilt and an azimuth into table indices, derives
' minimum and maximum design ratios in percent from the standard snow load and a mean irradiance,
' and parses the ID lines of a location file. The binning functions are shared and depend only on
' their argument. The ratio functions combine Regelschneelast_kN_pro_qm with an irradiance taken
' either from a path-and-ID lookup or from an open StreamReader. ID reading pulls four consecutive
' lines through a caller-chosen parse delegate, so the reader must already be positioned on the
' continent line.
Imports Galnelio.Helper
Imports Galnelio.Helper.Geo
Imports System.IO
Imports Galnelio.Standort.Typ

Namespace Galnelio.Standort
Partial Public Class Standort
    Implements System.Xml.Serialization.IXmlSerializable

#Region "Properties"

    ''' <summary>
    ''' Gibt die Regelschneelastzone gemäß Eurocode zurück.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property Regelschneelast_Zone As String
        Get
            ' Passes the stored zone field through REN_String; the property has no setter, so the
            ' zone can only be set through m_Regelschneelast_Zone inside the class.
            Return REN_String(m_Regelschneelast_Zone)
        End Get
    End Property

#End Region


#Region "innere Funktionen"

    ''' <summary>
    ''' Findet anhand einer Neigung den passenden Tabellen-Index aus dem Standort (innerhalb der Anrechungsrichtlinien) heraus
    ''' </summary>
    ''' <param name="p_Neigung"></param>
    ''' <returns></returns>
    Private Shared Function getNeigungIndex(p_Neigung As Decimal) As Integer

        ' There are fifteen bins, mostly 5 degrees wide around multiples of 5, and upper bounds
        ' are inclusive: 2.5 gives 0 and 2.6 gives 1. A tilt of 0, a negative tilt or one above 90
        ' matches no line, so the function falls through to the Integer default 0.
        If p_Neigung > 0 And p_Neigung <= 2.5 Then Return 0
        If p_Neigung > 2.5 And p_Neigung <= 7.5 Then Return 1
        If p_Neigung > 7.5 And p_Neigung <= 12.5 Then Return 2
        If p_Neigung > 12.5 And p_Neigung <= 17.5 Then Return 3
        If p_Neigung > 17.5 And p_Neigung <= 22.5 Then Return 4
        If p_Neigung > 22.5 And p_Neigung <= 27 Then Return 5

        ' The bins narrow here: 27 to 29 is its own bin, so 28 gives 6 and 30 gives 7.
        If p_Neigung > 27 And p_Neigung <= 29 Then Return 6
        If p_Neigung > 29 And p_Neigung <= 32.5 Then Return 7
        If p_Neigung > 32.5 And p_Neigung <= 37.5 Then Return 8
        If p_Neigung > 37.5 And p_Neigung <= 42.5 Then Return 9

        If p_Neigung > 42.5 And p_Neigung <= 47.5 Then Return 10
        ' Steeper tilts use wider bins; for example, 60 falls in 55 to 67.5 and gives 12.
        If p_Neigung > 47.5 And p_Neigung <= 55 Then Return 11
        If p_Neigung > 55 And p_Neigung <= 67.5 Then Return 12
        If p_Neigung > 67.5 And p_Neigung <= 82.5 Then Return 13
        If p_Neigung > 82.5 And p_Neigung <= 90 Then Return 14
    End Function

    Private Shared Function getAzimutIndex(p_Azimut As Decimal) As Integer
        ' Each condition reads as (a And b) Or (c And d), because And binds tighter than Or in VB.
        ' The bins mirror around 180, which gets the top index 10: 170 and 190 both give 9, and
        ' 160 and 200 both give 8.
        If p_Azimut > 175 And p_Azimut <= 180 Or p_Azimut > 180 And p_Azimut <= 185 Then Return 10
        If p_Azimut > 165 And p_Azimut <= 175 Or p_Azimut > 185 And p_Azimut <= 195 Then Return 9
        If p_Azimut > 155 And p_Azimut <= 165 Or p_Azimut > 195 And p_Azimut <= 205 Then Return 8
        If p_Azimut > 142.5 And p_Azimut <= 155 Or p_Azimut > 205 And p_Azimut <= 217.5 Then Return 7
        If p_Azimut > 127.5 And p_Azimut <= 142.5 Or p_Azimut > 217.5 And p_Azimut <= 232.5 Then Return 6
        If p_Azimut > 112.5 And p_Azimut <= 127.5 Or p_Azimut > 232.5 And p_Azimut <= 247.5 Then Return 5
        If p_Azimut > 97.5 And p_Azimut <= 112.5 Or p_Azimut > 247.5 And p_Azimut <= 262.5 Then Return 4
        If p_Azimut > 75 And p_Azimut <= 97.5 Or p_Azimut > 262.5 And p_Azimut <= 285 Then Return 3
        If p_Azimut > 45 And p_Azimut <= 75 Or p_Azimut > 285 And p_Azimut <= 315 Then Return 2
        If p_Azimut > 15 And p_Azimut <= 45 Or p_Azimut > 315 And p_Azimut <= 345 Then Return 1
        ' This is the catch-all for the band around 0/360; negative values and values above 360
        ' also land here, so every input gets an index.
        If p_Azimut <= 15 Or p_Azimut > 345 Then Return 0
    End Function

    Private Function getMinAuslegungsverhaeltnis_prozent(p_StandorteCrypted As Boolean, p_PfadStandorte As String, p_kompletteStandortID As String, p_Neigung As Integer, p_Azimut As Integer) As Single
        ' The quotient of 80 times the snow load over the mean irradiance is floored at 110
        ' percent, so a quotient of 95 yields 110 and one of 130 yields 130. This overload takes
        ' the irradiance from the path-and-ID lookup.
        Return Math.Max(110, 80 * Me.Regelschneelast_kN_pro_qm / getMittlereEinstrahlungsLeistungInDenOberen10kWhproqm_W_pro_qm_alt(p_StandorteCrypted, p_PfadStandorte, p_kompletteStandortID, p_Neigung, p_Azimut))
    End Function

    Private Function getMaxAuslegungsverhaeltnis_prozent(p_StandorteCrypted As Boolean, p_PfadStandorte As String, p_kompletteStandortID As String, p_Neigung As Integer, p_Azimut As Integer) As Single
        ' Same formula with factor 115 and floor 150. For a non-negative quotient the maximum is
        ' never below the matching minimum, since both the factor and the floor are larger.
        Return Math.Max(150, 115 * Me.Regelschneelast_kN_pro_qm / getMittlereEinstrahlungsLeistungInDenOberen10kWhproqm_W_pro_qm_alt(p_StandorteCrypted, p_PfadStandorte, p_kompletteStandortID, p_Neigung, p_Azimut))
    End Function
    ''' <summary>
    ''' Public counterpart that reads the irradiance from an already open plain-text reader instead
    ''' of a path and a location ID.
    ''' </summary>
    Public Function getMinAuslegungsverhaeltnis_prozent(p_KlartextFileR As StreamReader, p_Neigung As Integer, p_Azimut As Integer) As Single
        Return Math.Max(110, 80 * Me.Regelschneelast_kN_pro_qm / getMittlereEinstrahlungsLeistungInDenOberen10kWhproqm_W_pro_qm(p_KlartextFileR, p_Neigung, p_Azimut))
    End Function

    Public Function getMaxAuslegungsverhaeltnis_prozent(p_KlartextFileR As StreamReader, p_Neigung As Integer, p_Azimut As Integer) As Single
        Return Math.Max(150, 115 * Me.Regelschneelast_kN_pro_qm / getMittlereEinstrahlungsLeistungInDenOberen10kWhproqm_W_pro_qm(p_KlartextFileR, p_Neigung, p_Azimut))
    End Function

#End Region

#Region "ID Einlesen und Kontinent, Land, Region, Ort"
    ''' <summary>
    ''' Funktion zum Einlesen der ID des Kontinents, des Landes, der Region bzw des Ortes
    ''' </summary>
    ''' <param name="p_fileR"></param>
    ''' <param name="p_func"></param>
    ''' <param name="p_SplitterEntfernen"></param>
    ''' <remarks></remarks>
    Private Sub leseIDSKontinentLandRegionUndOrt(p_fileR As StreamReader, p_func As delegateLeseIds, p_SplitterEntfernen As Boolean)
        ' Each ReadLine advances the reader, so the four IDs must sit on consecutive lines in
        ' continent, land, region, place order. Past the end, ReadLine returns Nothing, and the
        ' parse functions here then receive Nothing as p_sourceString.
        IDKontinent = p_func(p_fileR.ReadLine, p_SplitterEntfernen)
        IDLand = p_func(p_fileR.ReadLine, p_SplitterEntfernen)
        IDRegion = p_func(p_fileR.ReadLine, p_SplitterEntfernen)
        IDOrt = p_func(p_fileR.ReadLine, p_SplitterEntfernen)
    End Sub

#End Region

#Region "StringParser"
    ''' <summary>
    ''' Wenn Parameter leer/nichts; ...
    ''' </summary>
    ''' <param name="p_sourceString"></param>
    ''' <param name="p_SplitterEntfernen"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Shared Function parseStringTyp0006(p_sourceString As Object, p_SplitterEntfernen As Boolean) As String
        Dim StandortSplitter As Char
        Dim instring As String

        If p_sourceString Is Nothing Then Return String.Empty
        StandortSplitter = ";"c

        ' The Object parameter is late bound. With at least one semicolon the second field is
        ' taken, so "12;Bayern;x" gives "Bayern"; otherwise the whole value is used.
        If p_sourceString.Split(StandortSplitter).Length > 1 Then
            instring = p_sourceString.Split(StandortSplitter)(1)
        Else
            instring = p_sourceString
        End If

        Return String_Entsplitten(instring, p_SplitterEntfernen)
    End Function

    ''' <summary>
    ''' Wenn Parameter leer/nichts zurückgeben; ... / z.B. Dateiname = Standortname
    ''' </summary>
    ''' <param name="p_sourceString"></param>
    ''' <param name="p_SplitterEntfernen"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Shared Function parseStringTyp0003(p_sourceString As Object, p_SplitterEntfernen As Boolean) As String
        ' Types 0003, 0004 and 0005 all forward the value unchanged to String_Entsplitten; only
        ' 0006 picks a field first.
        Return String_Entsplitten(p_sourceString, p_SplitterEntfernen)
    End Function


    ''' <summary>
    ''' Wenn Parameter leer/nichts; ... / z.B. ID = 
    ''' </summary>
    ''' <param name="p_sourceString"></param>
    ''' <param name="p_SplitterEntfernen"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Shared Function parseStringTyp0004(p_sourceString As Object, p_SplitterEntfernen As Boolean) As String
        Return String_Entsplitten(p_sourceString, p_SplitterEntfernen)
    End Function

    Private Shared Function parseStringTyp0005(p_sourceString As Object, p_SplitterEntfernen As Boolean) As String
        Return String_Entsplitten(p_sourceString, p_SplitterEntfernen)
    End Function

    Private Shared Function parseString(p_sourceString As Object, p_SplitterEntfernen As Boolean) As String
        Dim StandortSplitter As Char
        StandortSplitter = ";"c
        Dim Trennzeichen As String = "_"
        ' Nothing yields an empty string before any late-bound call is made.
        If p_sourceString Is Nothing Then Return String.Empty
        Dim Ergebnis As String
        Try
            ' With p_SplitterEntfernen, every semicolon is removed first and then each underscore
            ' becomes ClsStandort.StandortKleinerGroesser, so "a;b_c" becomes "ab", that value,
            ' then "c". Without the flag, semicolons stay.
            If p_SplitterEntfernen Then
                Ergebnis = p_sourceString.Replace(CStr(StandortSplitter), "").Replace(Trennzeichen, ClsStandort.StandortKleinerGroesser)
            Else
                Ergebnis = p_sourceString.Replace(Trennzeichen, ClsStandort.StandortKleinerGroesser)
            End If
        Catch ex As Exception
            ' Any exception, such as a late-bound Replace on a non-string value, yields an empty
            ' string instead of propagating.
            Ergebnis = ""
        End Try
        Return Ergebnis
    End Function

#End Region

End Class
End Namespace
