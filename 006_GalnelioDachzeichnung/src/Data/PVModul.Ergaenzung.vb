Imports Galnelio.Dachzeichnung.Controls

Namespace Data

Partial Class PVModul

    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>The data of a drawn PVModul: its corners in m from the drawing's lower left (p_minX_mm, p_maxY_mm) and its orientation.</summary>
    Public Sub New(ByVal p_Control As Controls.PVModul, ByVal p_minX_mm As Decimal, ByVal p_maxY_mm As Decimal)
        MyBase.New(p_Control.ID, p_Control.Name, EckpunkteAusModul_m(p_Control, p_minX_mm, p_maxY_mm))
        Me.Hochkant = p_Control.Hochkant
    End Sub

    ''' <summary>
    ''' The corners of a drawn module from its position on the roof in mm (PositionInMM and sizeInMM, as
    ''' RoofElemente.getEckpunkte reads them); its Location is its place in the scaled picture.
    ''' </summary>
    Private Shared Function EckpunkteAusModul_m(ByVal p_Control As Controls.PVModul, ByVal p_minX_mm As Decimal, ByVal p_maxY_mm As Decimal) As System.Collections.Generic.List(Of PointF)
        Dim links As Single = CSng((p_Control.PositionInMM.X - p_minX_mm) / 1000)
        Dim rechts As Single = CSng((p_Control.PositionInMM.X + p_Control.sizeInMM.Width - p_minX_mm) / 1000)
        Dim oben As Single = CSng((p_maxY_mm - p_Control.PositionInMM.Y) / 1000)
        Dim unten As Single = CSng((p_maxY_mm - p_Control.PositionInMM.Y - p_Control.sizeInMM.Height) / 1000)
        Return New System.Collections.Generic.List(Of PointF) From {
            New PointF(links, unten), New PointF(rechts, unten), New PointF(rechts, oben), New PointF(links, oben)}
    End Function

    Protected Const c_XML_ELEMENT_BALLASTIERUNG As String = "Ballastierung"
    Protected Const c_XML_ELEMENT_BALLASTIERUNG_ZWEITERWERT As String = "BallastierungZweiterWert"

    ''' <summary>
    ''' Sets the module's string wiring (as the drawn module's setStrangverschaltung): colour,
    ''' string number, inverter, string number at the inverter, inverter number, position in the
    ''' string and direction; -1 and Nothing take the wiring back.
    ''' </summary>
    Public Sub SetzeSpannungsversorgung(ByVal p_StrangColor As Integer, ByVal p_StrangNummerFortlaufend As Integer, ByVal p_Wechselrichter As Object, _
                                        ByVal p_StrangNummerWR As Integer, ByVal p_WRNummer As Integer, _
                                        ByVal p_FortlaufendeModulnummer As Integer, ByVal p_AuslegungsRichtung As Global.Galnelio.Typ.Richtung)
        m_StrangColor = p_StrangColor
        m_StrangNummerFortlaufend = p_StrangNummerFortlaufend
        m_Wechselrichter = TryCast(p_Wechselrichter, Galnelio.Interface.Strangverschaltung.IWechselrichter)
        m_StrangNummerWR = p_StrangNummerWR
        m_WRNummer = p_WRNummer
        m_StrangVerschaltungFortlaufendeModulnummer = p_FortlaufendeModulnummer
        m_StrangVerschaltungAuslegungsRichtung = p_AuslegungsRichtung
        m_IstVerschaltet = p_StrangNummerFortlaufend > -1
    End Sub

    Public Property getModulfeld As System.Drawing.Size

    Public Property Hersteller As Object

    Public Property Modulname As Object

    Public Property Leistung_Wp As Object

    Public Property Laenge_mm As Object

    Public Property Breite_mm As Object

    Public Property Dicke_mm As Object

    Public Property Modulbezeichnung As Object

    Public Property IsColumnmount As Boolean

    Public Property Zusatzdaemmung As Object

    Public Property ModulAussparungOben_cm As Object

    Public Property ModulAussparungLinksRechts_cm As Object

    Public Property PVModulID As Object

    Public Property Version As Object

    ''' <summary>The module's position: X and Y of its lower left corner in m.</summary>
    Public ReadOnly Property X As Single
        Get
            Return Me.getLinkeUntereEckeBezogenAufUntenLinks_m().X
        End Get
    End Property

    Public ReadOnly Property Y As Single
        Get
            Return Me.getLinkeUntereEckeBezogenAufUntenLinks_m().Y
        End Get
    End Property

    ' The module's values under the names the drawing uses (its position is its lower left corner in m).

    Public Property Position_m As PointF
        Get
            Return Me.getLinkeUntereEckeBezogenAufUntenLinks_m()
        End Get
        Set(ByVal value As PointF)
            Me.VerschiebeLinkeUntereEckeNach_m(value)
        End Set
    End Property

    Public Property IstModulVerschalten As Boolean
        Get
            Return Me.IstVerschaltet
        End Get
        Set(ByVal value As Boolean)
            Me.IstVerschaltet = value
        End Set
    End Property

    Public Property WechselrichterNr As Integer
        Get
            Return Me.WRNummer
        End Get
        Set(ByVal value As Integer)
            Me.WRNummer = value
        End Set
    End Property

    Public Property StrangNr As Integer
        Get
            Return Me.StrangNummerFortlaufend
        End Get
        Set(ByVal value As Integer)
            Me.StrangNummerFortlaufend = value
        End Set
    End Property

    Public Property AnschlussdoseID As Integer
        Get
            Return Me.IDAnschlussDose
        End Get
        Set(ByVal value As Integer)
            Me.IDAnschlussDose = value
        End Set
    End Property

    Public Property IstHochkant As Boolean
        Get
            Return Me.Hochkant
        End Get
        Set(ByVal value As Boolean)
            Me.Hochkant = value
        End Set
    End Property

End Class

End Namespace
