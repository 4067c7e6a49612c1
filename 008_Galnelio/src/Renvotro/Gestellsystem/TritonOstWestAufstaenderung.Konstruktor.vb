' Creates the east-west Triton stand in one of three ways: empty for ReadXml, as a copy, or from
' the screen's values. The screen constructor passes the eight shared arguments to the base. It
' then writes each of the other nineteen into its backing field from the Membervariablen file,
' without any check or conversion.
Namespace Renvotro.Gestellsystem
    Partial Public Class TritonOstWestAufstaenderung

        ''' <summary>
        ''' Leeres Gestell, das ReadXml füllt.
        ''' </summary>
        Public Sub New()
            ' Every backing field stays at its default, 0 or False, until ReadXml fills it.
            MyBase.New()
        End Sub

        ''' <summary>
        ''' Kopie (Copy): alle Felder des Originals.
        ''' </summary>
        Public Sub New(ByVal p_Original As TritonOstWestAufstaenderung)
            ' Nothing is set or recomputed after the base copy, so the copy carries the original's
            ' values as the base takes them over.
            MyBase.New(p_Original)
        End Sub

        ''' <summary>
        ''' Das Gestell, wie BaseGestellsystem.Renvotro.erzeugeIGestellsystem es mit den Werten der Oberfläche anlegt.
        ''' </summary>
        Public Sub New(ByVal p_Befestigungsmittel As Renvotro.Artikel.Haken, ByVal p_Modul As Galnelio.Artikel.PVModul, ByVal p_Winddruck_kN_pro_m2 As Decimal, ByVal p_SchneelastAmBoden_kN_pro_m2 As Decimal, ByVal p_Dachneigung_Grad As Decimal, _
                       ByVal p_Holzschraube As Renvotro.Artikel.Schraube, ByVal p_HolzschraubeAktiv As Boolean, _
                       ByVal p_Sonneneinfallswinkel_Grad As Integer, _
                       ByVal p_BreiteRevisionsgang_mm As Double, _
                       ByVal p_Klemme As Renvotro.Artikel.Klemme, _
                       ByVal p_HangabtriebskraftVernachlaessigbar As Boolean, _
                       ByVal p_Wiederkehrintervall As Double, _
                       ByVal p_Topograhiebeiwert As Double, _
                       ByVal p_Haftreibungsbeiwert As Double, _
                       ByVal p_Referenzstaudruck As Double, _
                       ByVal p_StandortWeniger10kmVonGrenzeWz1u2Entfernt As Boolean, _
                       ByVal p_BasiswindgeschwindigkeitenWz1u2Gemittelt As Boolean, _
                       ByVal p_Richtungsfaktor As Double, _
                       ByVal p_EntfernungStandortZuNordseeBzwRingkobingFjord_km As Double, _
                       ByVal p_GrundwertBasiswindgeschwinigkeitOhneHoeheneinfluss_ms As Double, _
                       ByVal p_LiegtSignifikanterGelaendeeinflussVor As Boolean, _
                       ByVal p_Gelaendefaktor As Double, _
                       ByVal p_GelaendeKorrekturfaktorStadtgebiet As Double, _
                       ByVal p_Rauigkeitsfaktor As Double, _
                       ByVal p_RauigkeitsKorrekturfaktorStadtgebiet As Double, _
                       ByVal p_Turbulenzintensitaet As Double, _
                       ByVal p_TurbulenzKorrekturfaktorStadtgebiet As Double)
            ' Klemme sits tenth in this parameter list but is the last argument of the base call.
            ' Keep the two orders apart when adding or moving a parameter.
            MyBase.New(p_Befestigungsmittel, p_Modul, p_Winddruck_kN_pro_m2, p_SchneelastAmBoden_kN_pro_m2, p_Dachneigung_Grad, p_Holzschraube, p_HolzschraubeAktiv, p_Klemme)
            ' The fields are assigned directly rather than through properties, so no property
            ' setter runs while the stand is built. A field left out of this list stays 0 or
            ' False.
            Me.m_SonnenEinfallswinkel_Grad = p_Sonneneinfallswinkel_Grad
            ' The aisle width stays in millimetres as entered. This is the one value of this stand
            ' that the south stand lacks; the south stand stores its tilt angle instead.
            Me.m_BreiteRevisionsgang_mm = p_BreiteRevisionsgang_mm
            Me.m_HangabtriebskraftVernachlaessigbar = p_HangabtriebskraftVernachlaessigbar
            Me.m_Wiederkehrintervall = p_Wiederkehrintervall
            Me.m_Topograhiebeiwert = p_Topograhiebeiwert
            Me.m_Haftreibungsbeiwert = p_Haftreibungsbeiwert
            Me.m_Referenzstaudruck = p_Referenzstaudruck
            Me.m_StandortWeniger10kmVonGrenzeWz1u2Entfernt = p_StandortWeniger10kmVonGrenzeWz1u2Entfernt
            Me.m_BasiswindgeschwindigkeitenWz1u2Gemittelt = p_BasiswindgeschwindigkeitenWz1u2Gemittelt
            ' From here to the end come the wind inputs. Many are adjacent Doubles, so a caller
            ' that swaps two of them still compiles and silently stores the wrong factor.
            Me.m_Richtungsfaktor = p_Richtungsfaktor
            Me.m_EntfernungStandortZuNordseeBzwRingkobingFjord_km = p_EntfernungStandortZuNordseeBzwRingkobingFjord_km
            Me.m_GrundwertBasiswindgeschwinigkeitOhneHoeheneinfluss_ms = p_GrundwertBasiswindgeschwinigkeitOhneHoeheneinfluss_ms
            Me.m_LiegtSignifikanterGelaendeeinflussVor = p_LiegtSignifikanterGelaendeeinflussVor
            Me.m_Gelaendefaktor = p_Gelaendefaktor
            Me.m_GelaendeKorrekturfaktorStadtgebiet = p_GelaendeKorrekturfaktorStadtgebiet
            Me.m_Rauigkeitsfaktor = p_Rauigkeitsfaktor
            Me.m_RauigkeitsKorrekturfaktorStadtgebiet = p_RauigkeitsKorrekturfaktorStadtgebiet
            Me.m_Turbulenzintensitaet = p_Turbulenzintensitaet
            Me.m_TurbulenzKorrekturfaktorStadtgebiet = p_TurbulenzKorrekturfaktorStadtgebiet
        End Sub

    End Class
End Namespace
