Imports System.Math

Imports Galnelio.Standort

Namespace Renvotro.Gestellsystem.WindlastBerechnungen
''' <summary>
''' Windnorm SIA 261
''' </summary>
''' <remarks></remarks>
Friend Class SIA_261_CH
#Region "Konstruktor"
    Public Sub New()
        ' Fifty years and 1 kN/m² here replace the property defaults of 25 and 1, so an object
        ' built without arguments gets a probability factor of exactly 1.
        Me.New(1, 1, 0, 0, 50, 1)
    End Sub
    Public Sub New(ByVal p_KennzahlGelaendekategorie As Integer, _
                   ByVal p_KennzahlWindzone As Integer, _
                   ByVal p_StandorthoeheNHN_m As Double, _
                   ByVal p_DachhoeheInclAttikahoehe_m As Double, _
                   ByVal p_Wiederkehrintervall As Double, _
                   ByVal p_Referenzstaudruck As Double)
        With Me
            .KennzahlGelaendekategorie = p_KennzahlGelaendekategorie
            .KennzahlWindzone = p_KennzahlWindzone
            .StandorthoeheNHN_m = p_StandorthoeheNHN_m
            .DachhoeheInclAttikahoehe_m = p_DachhoeheInclAttikahoehe_m
            .Wiederkehrintervall = p_Wiederkehrintervall
            .Referenzstaudruck = p_Referenzstaudruck
        End With
    End Sub
#End Region
#Region "Berechnungszahlen"
    ''' <summary>
    ''' Sicherheitsfaktor SF für Abheben
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks>Tabelle A1</remarks>
    Public ReadOnly Property SicherheitsbeiwertAbheben() As Double
        Get
            ' These safety factors are fixed and do not depend on any site input.
            Return 1.5
        End Get
    End Property
    ''' <summary>
    ''' Sicherheitsfaktor SF für Verschieben
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks>Tabelle A1</remarks>
    Public ReadOnly Property SicherheitsbeiwertVerschieben() As Double
        Get
            Return 1.5
        End Get
    End Property
    ''' <summary>
    ''' Sicherheitsfaktor SM für "ständige" Lasten ( in Windrichtung)
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks>Tabelle A1</remarks>
    Public ReadOnly Property SicherheitsbeiwertStaendigeLasten() As Double
        Get
            Return 0.8
        End Get
    End Property
    ''' <summary>
    ''' Staudruck qp(z) Böen in kN/m^2
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks>Nach Kap. 4.2.1</remarks>
    Public ReadOnly Property Boenstaudruck_kNproqm() As Double
        Get
            ' Both factors have no unit, so the result carries the kN/m² of Referenzstaudruck.
            Return Me.getWahrscheinlichkeitsfaktor * Me.Referenzstaudruck * Me.getProfilbeiwert
        End Get
    End Property
    ''' <summary>
    ''' Gelaendekategorie gemäss SIA Kap. 4.2.2
    ''' </summary>
    ''' <returns></returns>
    '''<remarks></remarks>
    Public Property KennzahlGelaendekategorie() As Integer
    ''' <summary>
    ''' Windzone nach SIA 261 Kap. 3.2
    ''' </summary>
    ''' <returns></returns>
    '''<remarks></remarks>
    Public Property KennzahlWindzone() As Integer
    ''' <summary>
    ''' Standorthoehe über NHN in Meter
    ''' </summary>
    ''' <returns></returns>
    '''<remarks></remarks>
    Public Property StandorthoeheNHN_m() As Double
    ''' <summary>
    ''' Höhe Flachdach inkl. Attika und Aufständerung in Meter für die Auslegung des Staudrucks
    ''' </summary>
    ''' <returns></returns>
    '''<remarks></remarks>
    Public Property DachhoeheInclAttikahoehe_m() As Double
    ''' <summary>
    ''' Wiederkehrintervall in Jahren
    ''' </summary>
    ''' <returns></returns>
    '''<remarks></remarks>
    Public Property Wiederkehrintervall() As Double = 25
    ''' <summary>
    ''' Bezugs-Windstaudruck in kN/m2
    ''' </summary>
    ''' <returns></returns>
    '''<remarks></remarks>
    Public Property Referenzstaudruck() As Double = 1
#End Region
#Region "Helper"
    ''' <summary>
    ''' Ermittelt die Annzusetzende Höhe in Meter für den niedrigeren Staudruck
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks>Tabelle 1 und 2</remarks>
    Private Function getAnzusetzendeHoehe_m(ByVal p_KennzahlGelaendekategorie As Integer) As Double
        ' Roofs below 5 m are raised to 5 m in categories 1 to 3, and roofs below 10 m are raised
        ' to 10 m in category 4. Any other category keeps its actual height.
        If Me.DachhoeheInclAttikahoehe_m < 5 Then
            If Me.KennzahlGelaendekategorie = 1 Then Return 5
            If Me.KennzahlGelaendekategorie = 2 Then Return 5
            If Me.KennzahlGelaendekategorie = 3 Then Return 5
        End If
        If Me.DachhoeheInclAttikahoehe_m < 10 Then
            If Me.KennzahlGelaendekategorie = 4 Then Return 10
        End If
        Return Me.DachhoeheInclAttikahoehe_m
    End Function
    ''' <summary>
    ''' Ermittelt den Wahrscheinlichkeitsfaktor cw
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks>Formel 2 und 3</remarks>
    Private Function getWahrscheinlichkeitsfaktor() As Double
        ' Intervals below 2 years, including zero and negatives, are caught here, since 1 - 1 /
        ' Wiederkehrintervall reaches 0 at 1 and makes the nested Log diverge.
        If Me.Wiederkehrintervall < 2 Then
            Return (1 - 0.2 * Log(-Log(0.5))) / (1 - 0.2 * Log(-Log(0.98)))
        End If
        ' Above 50 years the factor is held at 1. At exactly 50, 1 - 1/50 = 0.98, so the general
        ' formula also gives 1.
        If Me.Wiederkehrintervall > 50 Then
            Return (1 - 0.25 * Log(-Log(0.98))) / (1 - 0.25 * Log(-Log(0.98)))
        End If
        ' For 2 years: (1 - 0.2 * Log(-Log(0.5))) / (1 - 0.2 * Log(-Log(0.98))) = 1.073 / 1.780 ≈
        ' 0.603.
        Return (1 - 0.2 * Log(-Log(1 - 1 / Me.Wiederkehrintervall))) / (1 - 0.2 * Log(-Log(0.98)))
    End Function
    ''' <summary>
    ''' Ermittelt den Profilbeiwert
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks>Formel 4</remarks>
    Private Function getProfilbeiwert() As Double
        ' For category 2 at 10 m: 1.6 * ((10 / 380) ^ 0.19 + 0.375) ^ 2 = 1.6 * (0.501 + 0.375) ^
        ' 2 ≈ 1.23.
        Return 1.6 * ((Me.getAnzusetzendeHoehe_m(Me.KennzahlGelaendekategorie) / Me.getGradientenhoehe) ^ Me.getBodenrauigkeit + 0.375) ^ 2
    End Function
    ''' <summary>
    ''' Ermittelt die Gradientenhoehe in Meter
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks>Tabelle 2</remarks>
    Private Function getGradientenhoehe() As Double
        ' Category 4 roofs above 30 m use the category 3 gradient height. getBodenrauigkeit
        ' applies the same switch, and both must stay in step.
        If (Me.DachhoeheInclAttikahoehe_m > 30) AndAlso Me.KennzahlGelaendekategorie = 4 Then
            Return get_zg_m(3)
        End If
        Return get_zg_m(Me.KennzahlGelaendekategorie)
    End Function
    ''' <summary>
    ''' Ermittelt den Exponenten der Bodenrauigkeit
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks>Tabelle 2</remarks>
    Private Function getBodenrauigkeit() As Double
        If (Me.DachhoeheInclAttikahoehe_m > 30) AndAlso Me.KennzahlGelaendekategorie = 4 Then
            Return get_ar(3)
        End If
        Return get_ar(Me.KennzahlGelaendekategorie)
    End Function
#End Region
#Region "Konstanten"
    Private Function get_zg_m(ByVal p_KennzahlGelaendekategorie As Integer) As Double
        Select Case p_KennzahlGelaendekategorie 'Kategorie I bis IV
            Case 1 : Return 300
            Case 2 : Return 380
            Case 3 : Return 450
            Case 4 : Return 526
            ' Category numbers outside 1 to 4 fall back to the category 4 values. get_ar does the
            ' same.
            Case Else : Return 526
        End Select
    End Function
    Private Function get_ar(ByVal p_KennzahlGelaendekategorie As Integer) As Double
        Select Case p_KennzahlGelaendekategorie 'Kategorie I bis IV
            Case 1 : Return 0.16
            Case 2 : Return 0.19
            Case 3 : Return 0.23
            Case 4 : Return 0.3
            Case Else : Return 0.3
        End Select
    End Function
#End Region
#Region "Shared"
    Public Shared Function getGelaendekategorieValue(ByVal p_Gelaendekategorie As Object, ByVal p_VerfeinerungGk As Object) As Integer
        Dim gl_Neue_Ba_Gk As Integer = 0 'Auflast Klassen

        Dim gk As Galnelio.Standort.Typ.Gelaendekategorie = CType(p_Gelaendekategorie, Galnelio.Standort.Typ.Gelaendekategorie)
        If gk = Galnelio.Standort.Typ.Gelaendekategorie.GELAENDEKATEGORIE_CH_0 Then
            gl_Neue_Ba_Gk = 1 'Kat I
        ElseIf gk = Galnelio.Standort.Typ.Gelaendekategorie.GELAENDEKATEGORIE_CH_1 Then
            ' CH_1 and CH_2 both map to calculation class 2.
            gl_Neue_Ba_Gk = 2 'Kat II
        ElseIf gk = Galnelio.Standort.Typ.Gelaendekategorie.GELAENDEKATEGORIE_CH_2 Then
            gl_Neue_Ba_Gk = 2 'Kat II
        ElseIf gk = Galnelio.Standort.Typ.Gelaendekategorie.GELAENDEKATEGORIE_CH_3 Then
            gl_Neue_Ba_Gk = 3 'Kat III
        ElseIf gk = Galnelio.Standort.Typ.Gelaendekategorie.GELAENDEKATEGORIE_CH_4 Then
            gl_Neue_Ba_Gk = 4 'Kat IV
        Else
            ' Any value not matched above maps to class 1, which has the smallest gradient height
            ' and exponent. That gives the largest profile coefficient for roofs below the
            ' gradient height.
            Return 1 'Kat I
        End If
        Return gl_Neue_Ba_Gk
    End Function
#End Region

End Class
End Namespace
