' Computes a wind load value for a site and roof. berechne maps the site's terrain category to a
' table index and takes the larger of the roof height and that category's minimum height. It
' raises the ratio of that height to the category's gradient height to the category's exponent,
' then turns the result into a height coefficient. Finally it scales the coefficient by the
' reference value for the site's wind load zone.
#Region "Imports"

Imports Galnelio.Interface.Statik
Imports Galnelio.Interface.Lastberechnung
Imports Galnelio.Statik

#End Region

Namespace CH

Friend Class Windlast

    Inherits Galnelio.Lastberechnung.Windlast

    '   nachzuschaun: http://www.sia.ch/controls/Products.aspx?ctl=ProductDetail&mid=12776&DetID=174
    ' SIA Zeitschrift/Merkblatt: 2412
#Region "Konstruktor"

    Public Sub New()
        MyBase.New()
    End Sub


    Public Sub New(ByVal p_Standort As IStandort, ByVal p_Dach As IDach, ByVal p_IstVereinfachteBerechnungDeutschland As Boolean)
        MyBase.New(p_Standort, p_Dach, p_IstVereinfachteBerechnungDeutschland)
    End Sub

#End Region 'Konstruktor

#Region "Implementierung"

    Private Shared c_WindlastZoneZuWert_kNProQm() As Decimal = {0.9D, 1.1D, 1.4D}
    Private Shared Z_min() As Decimal = {5D, 5D, 5D, 10D}
    Private Shared aplha_T() As Decimal = {0.16D, 0.19D, 0.23D, 0.3D}
    Private Shared Z_g() As Decimal = {300D, 380D, 450D, 523D}
    Private Shared refq() As Decimal = {0.9D, 1.1D, 1.3D, 2.4D, 3.3D}


    Public Overrides Function berechne() As Decimal

        ' A terrain category of -1 skips the calculation and returns -1 as the result.
        If (m_Standort.GelaendeKategorie = -1) Then
            Return -1
        End If

        Return berechneQx(m_Standort.WindlastZone, m_Standort.GelaendeKategorie, m_Dach.GOK_m)

    End Function

    ''' <summary>
    ''' Expects a non-negative index; anything at or past the last slot returns the last table
    ''' entry. The three getters below follow the same rule.
    ''' </summary>
    Private Shared Function getZ_Min(ByVal p_gelaendekategorieTyp As Integer) As Decimal
        If (p_gelaendekategorieTyp >= Z_min.Length - 1) Then
            Return Z_min(Z_min.Length - 1)
        End If
        Return Z_min(p_gelaendekategorieTyp)
    End Function

    Private Shared Function getaplha_T(ByVal p_gelaendekategorieTyp As Integer) As Decimal
        If (p_gelaendekategorieTyp >= aplha_T.Length - 1) Then
            Return aplha_T(aplha_T.Length - 1)
        End If
        Return aplha_T(p_gelaendekategorieTyp)
    End Function

    Private Shared Function getZ_g(ByVal p_gelaendekategorieTyp As Integer) As Decimal
        If (p_gelaendekategorieTyp >= Z_g.Length - 1) Then
            Return Z_g(Z_g.Length - 1)
        End If
        Return Z_g(p_gelaendekategorieTyp)
    End Function

    ''' <summary>
    ''' Wind load zones 4 and above all use the last reference value, 3.3; negative zones are not
    ''' clamped.
    ''' </summary>
    Private Shared Function getrefq(ByVal p_WindlastzoneTyp As Integer) As Decimal
        If (p_WindlastzoneTyp >= refq.Length - 1) Then
            Return refq(refq.Length - 1)
        End If
        Return refq(p_WindlastzoneTyp)
    End Function

    ''' <summary>
    ''' The exponent is applied in Double because Decimal ^ Decimal yields Double. Example: category
    ''' 0 at height 5 gives (5/300)^0.16 ≈ 0.519, then 1.6 × (0.519 + 0.375)² ≈ 1.28.
    ''' </summary>
    Private Shared Function getCh(ByVal p_hoeheDurchProfilbeiwert As Decimal, ByVal p_gelaendekategorieTyp As Integer) As Decimal
        Dim ergebnisPotenz As Double = (p_hoeheDurchProfilbeiwert / getZ_g(CInt(getIndexAusGelaendekategorie(p_gelaendekategorieTyp)))) ^ getaplha_T(CInt(getIndexAusGelaendekategorie(p_gelaendekategorieTyp)))
        Return CDec(1.6 * Math.Pow(ergebnisPotenz + 0.375, 2))
    End Function

    ''' <summary>
    ''' The height is raised to at least the category's minimum height before the coefficient is
    ''' taken. Example: zone 0, category 0, roof height 3 uses height 5, giving about 0.9 × 1.28 ≈
    ''' 1.15.
    ''' </summary>
    Private Shared Function berechneQx(ByVal p_WindlastzoneTyp As Integer, ByVal p_gelaendekategorieTyp As Integer, ByVal p_GOK_M As Decimal) As Decimal
        Return getrefq(p_WindlastzoneTyp) * getCh(Math.Max(p_GOK_M, getZ_Min(CInt(getIndexAusGelaendekategorie(p_gelaendekategorieTyp)))), p_gelaendekategorieTyp)
    End Function

    ''' <summary>
    ''' Categories 1 and 2 share index 1, so the four table columns cover categories 0 to 4. Unknown
    ''' categories fall back to index 0.
    ''' </summary>
    Private Shared Function getIndexAusGelaendekategorie(ByVal p_gelaendekategorieTyp As Integer) As Double
        Select Case p_gelaendekategorieTyp
            Case 0
                Return 0
            Case 1, 2
                Return 1
            Case 3
                Return 2
            Case 4
                Return 3
            Case Else
                Return 0
        End Select
    End Function

#End Region 'Implementierung

End Class

End Namespace
