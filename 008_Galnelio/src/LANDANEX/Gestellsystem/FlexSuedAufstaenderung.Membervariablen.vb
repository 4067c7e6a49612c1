' Holds the south Flex rack's inputs as protected fields, so derived classes can reach them too.
' The constructor that takes the interface values sets only three of them (rail type, rack angle
' and sun incidence angle); the friction, downhill-force, wind-zone and terrain inputs get their
' values elsewhere.
Namespace LANDANEX.Gestellsystem
    ''' <summary>
    ''' Die Felder hinter den Eigenschaften, die WriteXml schreibt und ReadXmlSelect liest (wie in FlexOstWestAufstaenderung).
    ''' </summary>
    Partial Public Class FlexSuedAufstaenderung

#Region "Membervariablen"

        ''' <summary>
        ''' Whole degrees, taken from p_Sonneneinfallswinkel_Grad.
        ''' </summary>
        Protected m_SonnenEinfallswinkel_Grad As Integer
        Protected m_HangabtriebskraftVernachlaessigbar As Boolean
        Protected m_Wiederkehrintervall As Double
        Protected m_Topograhiebeiwert As Double
        Protected m_Haftreibungsbeiwert As Double
        Protected m_Referenzstaudruck As Double
        ''' <summary>
        ''' Whole degrees from p_AufstaenderungsWinkel_Grad; as an Integer it cannot hold a
        ''' fractional angle.
        ''' </summary>
        Protected m_AufstaenderungsWinkel As Integer
        ''' <summary>
        ''' The module carrier rail chosen in the interface constructor.
        ''' </summary>
        Protected m_Schienentyp As LANDANEX.Typ.Schienentyp

#Region "Wind"
        '===================WIND=======================
        Protected m_StandortWeniger10kmVonGrenzeWz1u2Entfernt As Boolean
        Protected m_BasiswindgeschwindigkeitenWz1u2Gemittelt As Boolean
        Protected m_Richtungsfaktor As Double
        Protected m_EntfernungStandortZuNordseeBzwRingkobingFjord_km As Double
        Protected m_GrundwertBasiswindgeschwinigkeitOhneHoeheneinfluss_ms As Double
        Protected m_LiegtSignifikanterGelaendeeinflussVor As Boolean
        Protected m_Gelaendefaktor As Double
        Protected m_GelaendeKorrekturfaktorStadtgebiet As Double
        Protected m_Rauigkeitsfaktor As Double
        Protected m_RauigkeitsKorrekturfaktorStadtgebiet As Double
        Protected m_Turbulenzintensitaet As Double
        Protected m_TurbulenzKorrekturfaktorStadtgebiet As Double
#End Region

#End Region 'Membervariablen

    End Class
End Namespace
