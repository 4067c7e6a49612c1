' Converts this location's country-neutral snow load zone code into a country-specific
' Typ.Schneelastzone value. The method first picks a country table from the pair of m_KontinentID
' and m_LandID. It then translates the code returned by getSchneelastZone within that table. A
' known country with an unmapped code yields that country's UNBEKANNT member. A continent and
' country pair not listed yields a freshly constructed placeholder.
#Region "Imports"

Imports Galnelio.Constants

#End Region

Namespace Galnelio.Standort
    Partial Public Class Standort

#Region "Schneelastzone"

        ''' <summary>
        ''' The result depends on three inputs: the fields m_KontinentID and m_LandID, and the
        ''' current value of getSchneelastZone. Changing any of them before the call changes the
        ''' returned zone. The method itself stores nothing.
        ''' </summary>
        Public Function getSchneelastZone_Zone() As Typ.Schneelastzone

            ' Select Case True runs the first Case whose condition is True. Every condition tests
            ' a different continent and country pair, so no two can match at once. The order of
            ' the country blocks therefore does not affect the result.
            Select Case True
                ' Turkey is matched only together with KontinentCode.ASIEN. A location with
                ' TR_TÜRKEI under EUROPA does not reach this block and falls through to the outer
                ' Case Else.
                Case m_KontinentID = KontinentCode.ASIEN AndAlso m_LandID = NationCode.TR_TÜRKEI
                    ' getSchneelastZone is evaluated once per country block, and its result is
                    ' compared against each inner Case in turn. For Turkey, the generic zones 1 to
                    ' 4 map directly to the Turkish zones with the same numbers.
                    Select Case Me.getSchneelastZone()
                        Case SchneelastzoneCode.UNBEKANNT
                            Return Typ.Schneelastzone.SLZ_TR_UNBEKANNT
                        Case SchneelastzoneCode.ZONE_1
                            Return Typ.Schneelastzone.SLZ_TR_1
                        Case SchneelastzoneCode.ZONE_2
                            Return Typ.Schneelastzone.SLZ_TR_2
                        Case SchneelastzoneCode.ZONE_3
                            Return Typ.Schneelastzone.SLZ_TR_3
                        Case SchneelastzoneCode.ZONE_4
                            Return Typ.Schneelastzone.SLZ_TR_4
                        ' Any code outside the four listed zones, for example ZONE_5, becomes the
                        ' Turkish unknown member. This keeps the result tied to the country rather
                        ' than returning a foreign zone.
                        Case Else
                            Return Typ.Schneelastzone.SLZ_TR_UNBEKANNT
                    End Select

                ' For Austria, the generic numbering does not match the national labels one to
                ' one.
                Case m_KontinentID = KontinentCode.EUROPA AndAlso m_LandID = NationCode.AT_ÖSTERREICH
                    Select Case Me.getSchneelastZone()
                        Case SchneelastzoneCode.UNBEKANNT
                            Return Typ.Schneelastzone.SLZ_AT_UNBEKANNT
                        Case SchneelastzoneCode.ZONE_1
                            ' The generic ZONE_1 becomes SLZ_AT_2A, and ZONE_2 becomes SLZ_AT_2B.
                            ' For example, a location in Austria whose getSchneelastZone returns
                            ' ZONE_2 yields SLZ_AT_2B, not a zone labelled 2.
                            Return Typ.Schneelastzone.SLZ_AT_2A
                        Case SchneelastzoneCode.ZONE_2
                            Return Typ.Schneelastzone.SLZ_AT_2B
                        Case SchneelastzoneCode.ZONE_3
                            Return Typ.Schneelastzone.SLZ_AT_3
                        Case SchneelastzoneCode.ZONE_4
                            Return Typ.Schneelastzone.SLZ_AT_4
                        Case Else
                            Return Typ.Schneelastzone.SLZ_AT_UNBEKANNT
                    End Select

                ' Spain has the widest numeric range in this method. Generic zones 1 to 7 map to
                ' the Spanish zones with the same numbers.
                Case m_KontinentID = KontinentCode.EUROPA AndAlso m_LandID = NationCode.ES_SPANIEN
                    Select Case Me.getSchneelastZone()
                        Case SchneelastzoneCode.UNBEKANNT
                            Return Typ.Schneelastzone.SLZ_ES_UNBEKANNT
                        Case SchneelastzoneCode.ZONE_1
                            Return Typ.Schneelastzone.SLZ_ES_1
                        Case SchneelastzoneCode.ZONE_2
                            Return Typ.Schneelastzone.SLZ_ES_2
                        Case SchneelastzoneCode.ZONE_3
                            Return Typ.Schneelastzone.SLZ_ES_3
                        Case SchneelastzoneCode.ZONE_4
                            Return Typ.Schneelastzone.SLZ_ES_4
                        Case SchneelastzoneCode.ZONE_5
                            Return Typ.Schneelastzone.SLZ_ES_5
                        Case SchneelastzoneCode.ZONE_6
                            Return Typ.Schneelastzone.SLZ_ES_6
                        Case SchneelastzoneCode.ZONE_7
                            Return Typ.Schneelastzone.SLZ_ES_7
                        Case Else
                            Return Typ.Schneelastzone.SLZ_ES_UNBEKANNT
                    End Select

                ' The United Kingdom accepts generic zones 1 to 6. ZONE_7 and higher yield
                ' SLZ_UK_UNBEKANNT.
                Case m_KontinentID = KontinentCode.EUROPA AndAlso m_LandID = NationCode.UK_UNITED_KINGDOM
                    Select Case Me.getSchneelastZone()
                        Case SchneelastzoneCode.UNBEKANNT
                            Return Typ.Schneelastzone.SLZ_UK_UNBEKANNT
                        Case SchneelastzoneCode.ZONE_1
                            Return Typ.Schneelastzone.SLZ_UK_1
                        Case SchneelastzoneCode.ZONE_2
                            Return Typ.Schneelastzone.SLZ_UK_2
                        Case SchneelastzoneCode.ZONE_3
                            Return Typ.Schneelastzone.SLZ_UK_3
                        Case SchneelastzoneCode.ZONE_4
                            Return Typ.Schneelastzone.SLZ_UK_4
                        Case SchneelastzoneCode.ZONE_5
                            Return Typ.Schneelastzone.SLZ_UK_5
                        Case SchneelastzoneCode.ZONE_6
                            Return Typ.Schneelastzone.SLZ_UK_6
                        Case Else
                            Return Typ.Schneelastzone.SLZ_UK_UNBEKANNT
                    End Select

                ' Switzerland accepts generic zones 1 to 5. Higher codes yield SLZ_CH_UNBEKANNT.
                Case m_KontinentID = KontinentCode.EUROPA AndAlso m_LandID = NationCode.CH_SCHWEIZ
                    Select Case Me.getSchneelastZone()
                        Case SchneelastzoneCode.UNBEKANNT
                            Return Typ.Schneelastzone.SLZ_CH_UNBEKANNT
                        Case SchneelastzoneCode.ZONE_1
                            Return Typ.Schneelastzone.SLZ_CH_1
                        Case SchneelastzoneCode.ZONE_2
                            Return Typ.Schneelastzone.SLZ_CH_2
                        Case SchneelastzoneCode.ZONE_3
                            Return Typ.Schneelastzone.SLZ_CH_3
                        Case SchneelastzoneCode.ZONE_4
                            Return Typ.Schneelastzone.SLZ_CH_4
                        Case SchneelastzoneCode.ZONE_5
                            Return Typ.Schneelastzone.SLZ_CH_5
                        Case Else
                            Return Typ.Schneelastzone.SLZ_CH_UNBEKANNT
                    End Select

                ' Italy accepts only generic zones 1 to 3.
                Case m_KontinentID = KontinentCode.EUROPA AndAlso m_LandID = NationCode.IT_ITALIEN
                    Select Case Me.getSchneelastZone()
                        Case SchneelastzoneCode.UNBEKANNT
                            Return Typ.Schneelastzone.SLZ_IT_UNBEKANNT
                        Case SchneelastzoneCode.ZONE_1
                            Return Typ.Schneelastzone.SLZ_IT_1
                        Case SchneelastzoneCode.ZONE_2
                            Return Typ.Schneelastzone.SLZ_IT_2
                        Case SchneelastzoneCode.ZONE_3
                            Return Typ.Schneelastzone.SLZ_IT_3
                        ' A location in Italy with ZONE_4 therefore lands here and returns
                        ' SLZ_IT_UNBEKANNT.
                        Case Else
                            Return Typ.Schneelastzone.SLZ_IT_UNBEKANNT
                    End Select

                ' Poland accepts generic zones 1 to 5 with matching numbers. Any other code yields
                ' SLZ_PL_UNBEKANNT.
                Case m_KontinentID = KontinentCode.EUROPA AndAlso m_LandID = NationCode.PL_POLAND
                    Select Case Me.getSchneelastZone()
                        Case SchneelastzoneCode.UNBEKANNT
                            Return Typ.Schneelastzone.SLZ_PL_UNBEKANNT
                        Case SchneelastzoneCode.ZONE_1
                            Return Typ.Schneelastzone.SLZ_PL_1
                        Case SchneelastzoneCode.ZONE_2
                            Return Typ.Schneelastzone.SLZ_PL_2
                        Case SchneelastzoneCode.ZONE_3
                            Return Typ.Schneelastzone.SLZ_PL_3
                        Case SchneelastzoneCode.ZONE_4
                            Return Typ.Schneelastzone.SLZ_PL_4
                        Case SchneelastzoneCode.ZONE_5
                            Return Typ.Schneelastzone.SLZ_PL_5
                        Case Else
                            Return Typ.Schneelastzone.SLZ_PL_UNBEKANNT
                    End Select

                ' France uses letter-based national zones, so the generic numbers are translated
                ' in sequence: 1 to A1, 2 to A2, 3 to B1, 6 to C1, 7 to C2, 8 to D, and 9 to E.
                Case m_KontinentID = KontinentCode.EUROPA AndAlso m_LandID = NationCode.FR_FRANKREICH
                    Select Case Me.getSchneelastZone()
                        Case SchneelastzoneCode.UNBEKANNT
                            Return Typ.Schneelastzone.SLZ_FR_UNBEKANNT
                        ' Two different inputs reach SLZ_FR_A1 here: the numeric ZONE_1 and the
                        ' letter code ZONE_A1. A French result alone therefore cannot tell which
                        ' generic code was stored.
                        Case SchneelastzoneCode.ZONE_1, SchneelastzoneCode.ZONE_A1
                            Return Typ.Schneelastzone.SLZ_FR_A1
                        Case SchneelastzoneCode.ZONE_2
                            Return Typ.Schneelastzone.SLZ_FR_A2
                        Case SchneelastzoneCode.ZONE_3
                            Return Typ.Schneelastzone.SLZ_FR_B1
                        Case SchneelastzoneCode.ZONE_4
                            Return Typ.Schneelastzone.SLZ_FR_B2
                        ' ZONE_5 also maps to SLZ_FR_B2, the same result as ZONE_4. For example, a
                        ' French location returning ZONE_5 gets SLZ_FR_B2, and no generic code
                        ' produces a separate French zone after B2 until ZONE_6 gives C1.
                        Case SchneelastzoneCode.ZONE_5
                            Return Typ.Schneelastzone.SLZ_FR_B2
                        Case SchneelastzoneCode.ZONE_6
                            Return Typ.Schneelastzone.SLZ_FR_C1
                        Case SchneelastzoneCode.ZONE_7
                            Return Typ.Schneelastzone.SLZ_FR_C2
                        Case SchneelastzoneCode.ZONE_8
                            Return Typ.Schneelastzone.SLZ_FR_D
                        Case SchneelastzoneCode.ZONE_9
                            Return Typ.Schneelastzone.SLZ_FR_E
                        Case Else
                            Return Typ.Schneelastzone.SLZ_FR_UNBEKANNT
                    End Select

                ' Germany mixes whole-numbered zones with intermediate "a" zones. Only 1, 1A, 2,
                ' 2A and 3 are recognised.
                Case m_KontinentID = KontinentCode.EUROPA AndAlso m_LandID = NationCode.DE_DEUTSCHLAND
                    Select Case Me.getSchneelastZone()
                        Case SchneelastzoneCode.UNBEKANNT
                            Return Typ.Schneelastzone.SLZ_DE_UNBEKANNT
                        Case SchneelastzoneCode.ZONE_1
                            Return Typ.Schneelastzone.SLZ_DE_1
                        ' The generic ZONE_1A and ZONE_2A codes map to the lower-case SLZ_DE_1a
                        ' and SLZ_DE_2a members.
                        Case SchneelastzoneCode.ZONE_1A
                            Return Typ.Schneelastzone.SLZ_DE_1a
                        Case SchneelastzoneCode.ZONE_2
                            Return Typ.Schneelastzone.SLZ_DE_2
                        Case SchneelastzoneCode.ZONE_2A
                            Return Typ.Schneelastzone.SLZ_DE_2a
                        Case SchneelastzoneCode.ZONE_3
                            Return Typ.Schneelastzone.SLZ_DE_3
                        ' Codes such as ZONE_4 or ZONE_A1, which other countries accept, give
                        ' SLZ_DE_UNBEKANNT for Germany.
                        Case Else
                            Return Typ.Schneelastzone.SLZ_DE_UNBEKANNT
                    End Select

                ' This branch is reached for any continent and country pair not matched above.
                ' That includes Turkey under EUROPA and countries without a table.
                Case Else
                    ' Unlike the per-country UNBEKANNT members, this value is constructed on every
                    ' call from String.Empty and -1.
                    Return New Typ.Schneelastzone(String.Empty, -1)

            End Select
        End Function

#End Region

    End Class
End Namespace
