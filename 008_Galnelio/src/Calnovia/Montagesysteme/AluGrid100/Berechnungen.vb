' Computes the AluGrid100 geometry for one PV module and one nominal tilt angle and derives the
' rail length for a row of double modules. Schienenlaenge_mm uses Modulausladung_mm, which uses
' RealerAufstaenderungswinkel_Grad, which uses ResultierendeHoehe_mm. ResultierendeHoehe_mm
' combines a looked-up windsafe angle length with the overridable HoeheModulauflager_mm. PvModul
' must be set before any of these values is read, because each lookup uses the module width.
Namespace Calnovia.Montagesysteme.AluGrid100
Public Class Berechnungen

    ' Aufständerungswinkel 10°
    ' Modulauflagerhöhe : 7,3 mm

    ' Aufständerungswinkel: 15°
    ' Modulauflagerhöhe: 7 mm

    Public Enum Aufstaenderungswinkel ' ENUM MUSS HOCHZAHLEN ENTHALTEN DAMIT SICH AM AUFSTÄNDERUNGSWINKEL WERT (GRAD) NICHTS ÄNDERT!!!
        ''' <summary>
        ''' The numeric values 2 and 1 are not degrees; the degree value comes only from
        ''' Aufstaenderungswinkel_Wert_Grad.
        ''' </summary>
        ZEHN = 2
        FUENFZEHN = 1
    End Enum

    Private m_PvModul As Galnelio.Artikel.PVModul
    Private m_Aufstaenderungswinkel_Grad As Aufstaenderungswinkel

    Public Sub New(ByVal p_PvModul As Galnelio.Artikel.PVModul, ByVal p_Aufstaenderungswinkel As Aufstaenderungswinkel)

        m_PvModul = p_PvModul
        m_Aufstaenderungswinkel_Grad = p_Aufstaenderungswinkel

    End Sub

    Public Property PvModul() As Galnelio.Artikel.PVModul
        Get
            Return m_PvModul
        End Get
        Set(ByVal value As Galnelio.Artikel.PVModul)
            m_PvModul = value
        End Set
    End Property

    Public Property Aufstaenderungswinkel_Grad() As Aufstaenderungswinkel
        Get
            Return m_Aufstaenderungswinkel_Grad
        End Get
        Set(ByVal value As Aufstaenderungswinkel)
            m_Aufstaenderungswinkel_Grad = value
        End Set
    End Property

    Public Overridable ReadOnly Property HoeheModulauflager_mm As Double
        Get
            ' There is no Case Else, so a value outside the two members returns the Double default
            ' 0.
            Select Case m_Aufstaenderungswinkel_Grad

                Case Aufstaenderungswinkel.ZEHN
                    Return 7.3
                Case Aufstaenderungswinkel.FUENFZEHN
                    Return 7.0
            End Select
        End Get
    End Property

    Public ReadOnly Property Aufstaenderungswinkel_Wert_Grad As Integer
        Get
            ' Every value other than ZEHN, including undefined ones, yields 15.
            If Aufstaenderungswinkel_Grad = Aufstaenderungswinkel.ZEHN Then
                Return 10
            Else ' = Aufstaenderungswinkel.FUENFZEHN
                Return 15
            End If
        End Get
    End Property

    Public ReadOnly Property Schienenlaenge_mm(ByVal anzahl_doppelmodule_in_reihe As Integer) As Integer
        Get
            ' The modules-in-row count divided by 2 uses VB floating division. For example, 1
            ' double module with an Ausladung of 1000 gives 2000 + 49.7 + 50*0 = 2049.7, which
            ' rounds up to 2050. With 0 double modules, the gap term is −50.
            Dim anzahl_module_in_reihe As Integer = anzahl_doppelmodule_in_reihe * 2
            Dim ergebnisLaenge_mm As Integer = CInt(Math.Ceiling(Me.Modulausladung_mm * anzahl_module_in_reihe + Me.Breite_WindsafeWinkel_mm * anzahl_module_in_reihe / 2 + Me.MindestAbstand_Reihenpaar_mm * (anzahl_module_in_reihe / 2 - 1)))

            Return ergebnisLaenge_mm
        End Get
    End Property

    Public ReadOnly Property MindestAbstand_Reihenpaar_mm() As Double
        Get
            Return 50.0
        End Get
    End Property

    Public ReadOnly Property Breite_WindsafeWinkel_mm() As Double
        Get
            Return 49.7
        End Get
    End Property

    Public ReadOnly Property Modulausladung_mm() As Double
        Get
            ' Horizontal depth of the tilted module: module width times the cosine of the real
            ' angle, converted to radians.
            Return Math.Cos(RealerAufstaenderungswinkel_Grad * Math.PI / 180.0) * Convert.ToDouble(Me.PvModul.Breite_mm)
        End Get
    End Property

    Public ReadOnly Property RealerAufstaenderungswinkel_Grad() As Double
        Get
            ' Arcsine of the resulting height over the module width, in degrees. If the height
            ' exceeds the width, Math.Asin returns NaN.
            Return Math.Asin(Me.ResultierendeHoehe_mm / Convert.ToDouble(Me.PvModul.Breite_mm)) * 180.0 / Math.PI
        End Get
    End Property

    Public ReadOnly Property ResultierendeHoehe_mm() As Double
        Get
            Return Me.Laenge_WindsafeWinkel_mm - Me.HoeheModulauflager_mm
        End Get
    End Property

    Public ReadOnly Property Laenge_WindsafeWinkel_mm() As Double
        Get
            ' The windsafe article is selected by nominal degree and module width; Convert.ToInt32
            ' rounds the width to the nearest integer, with ties going to even.
            Dim articleNumberWindsafe As String = PVscout.Gestellsystem.Calnovia.AluGrid100Funktionen.getModulauflagerArtnum(Me.Aufstaenderungswinkel_Wert_Grad, Convert.ToInt32(Me.PvModul.Breite_mm), False)
            Return PVscout.Gestellsystem.Calnovia.AluGrid100Funktionen.getModulauflagerHoehe_mm(articleNumberWindsafe)
        End Get
    End Property

End Class
End Namespace
