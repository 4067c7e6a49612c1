' Maps a site's continent and country keys, plus its wind-load subgroup, to a Windlastzone value.
' getWindlastZone_Zone checks a fixed sequence of country blocks, matching m_KontinentID and
' m_LandID against strings returned by gettext, and the first block that matches decides the
' result. Inside a block the subgroup is compared in order against further gettext strings. A
' subgroup that matches none of them yields that country's UNBEKANNT member. A site outside every
' listed country gets a new Windlastzone built from an empty string and -1.
Imports System.Xml.Serialization
Imports Galnelio.Standort.Typ
Imports Galnelio.Sprache

Namespace Galnelio.Standort

    Partial Public Class Standort
        Implements IXmlSerializable

#Region "Declarations"
#End Region

#Region "Methods"
        ''' <summary>
        ''' Returns the zone using plain string equality on three inputs: continent, country and
        ''' subgroup. Every country block ends in its own Return, so once a country header matches,
        ''' no later block is evaluated. Later blocks are reached only when the earlier header tests
        ''' fail. The same subgroup keys recur across countries. For example, gettext(4770) yields
        ''' zone 1 in every country except Austria, where it yields 1A.
        ''' </summary>
        Public Function getWindlastZone_Zone() As Windlastzone

            '--------------------------------------------------
            ' TURKEI
            '--------------------------------------------------
            If m_KontinentID = gettext(4856) AndAlso m_LandID = gettext(205150) Then
                ' This block is entered only when the continent equals gettext(4856), the one
                ' country test here that does not use gettext(15554). Turkey recognises just two
                ' subgroup keys.
                If getWindlastZone_Untergruppe = gettext(108496) Then
                    Return Windlastzone.WLZ_TR_UNBEKANNT
                ElseIf getWindlastZone_Untergruppe = gettext(4770) Then
                    Return Windlastzone.WLZ_TR_1
                End If
                ' Reached when the subgroup matches neither key. Any unrecognised subgroup
                ' therefore gives the same result as the explicit unknown key gettext(108496).
                Return Windlastzone.WLZ_TR_UNBEKANNT
            End If

            '--------------------------------------------------
            ' OSTERREICH
            '--------------------------------------------------
            If m_KontinentID = gettext(15554) AndAlso m_LandID = gettext(148720) Then
                ' Austria is the only block whose zones carry letter suffixes. Four of its zones
                ' each accept two alternative subgroup keys.
                If getWindlastZone_Untergruppe = gettext(108496) Then
                    Return Windlastzone.WLZ_AT_UNBEKANNT
                ElseIf getWindlastZone_Untergruppe = gettext(4770) OrElse getWindlastZone_Untergruppe = gettext(433050) Then
                    ' Either gettext(4770) or gettext(433050) selects 1A.
                    Return Windlastzone.WLZ_AT_1A
                ElseIf getWindlastZone_Untergruppe = gettext(4856) OrElse getWindlastZone_Untergruppe = gettext(433058) Then
                    ' Worked case: a subgroup equal to gettext(433058) fails the tests for 108496,
                    ' 4770, 433050 and 4856 in turn, then matches here and returns WLZ_AT_1B.
                    Return Windlastzone.WLZ_AT_1B
                ElseIf getWindlastZone_Untergruppe = gettext(49896) Then
                    ' Zone 2 has a single key, gettext(49896), unlike the paired keys of the zones
                    ' on either side.
                    Return Windlastzone.WLZ_AT_2
                ElseIf getWindlastZone_Untergruppe = gettext(383998) OrElse getWindlastZone_Untergruppe = gettext(433066) Then
                    Return Windlastzone.WLZ_AT_3A
                ElseIf getWindlastZone_Untergruppe = gettext(21620) OrElse getWindlastZone_Untergruppe = gettext(433074) Then
                    Return Windlastzone.WLZ_AT_3B
                End If
                ' Reached when the subgroup matches none of the eleven Austrian keys.
                Return Windlastzone.WLZ_AT_UNBEKANNT
            End If

            '--------------------------------------------------
            ' SCHWEIZ
            '--------------------------------------------------
            If m_KontinentID = gettext(15554) AndAlso m_LandID = gettext(148728) Then
                ' Switzerland distinguishes three numbered zones, keyed by gettext(4770),
                ' gettext(4856) and gettext(49896) in that order.
                If getWindlastZone_Untergruppe = gettext(108496) Then
                    Return Windlastzone.WLZ_CH_UNBEKANNT
                ElseIf getWindlastZone_Untergruppe = gettext(4770) Then
                    Return Windlastzone.WLZ_CH_1
                ElseIf getWindlastZone_Untergruppe = gettext(4856) Then
                    Return Windlastzone.WLZ_CH_2
                ElseIf getWindlastZone_Untergruppe = gettext(49896) Then
                    Return Windlastzone.WLZ_CH_3
                End If
                ' An unmatched subgroup falls back to the unknown Swiss zone rather than reaching
                ' the later country checks.
                Return Windlastzone.WLZ_CH_UNBEKANNT
            End If

            '--------------------------------------------------
            ' ITALIEN
            '--------------------------------------------------
            If m_KontinentID = gettext(15554) AndAlso m_LandID = gettext(63518) Then
                ' Italy has eight numbered zones. Zones 6 to 8 use the keys 429906, 429912 and
                ' 429918, which the England block also uses for its zones 6 to 8.
                If getWindlastZone_Untergruppe = gettext(108496) Then
                    Return Windlastzone.WLZ_IT_UNBEKANNT
                ElseIf getWindlastZone_Untergruppe = gettext(4770) Then
                    Return Windlastzone.WLZ_IT_1
                ElseIf getWindlastZone_Untergruppe = gettext(4856) Then
                    Return Windlastzone.WLZ_IT_2
                ElseIf getWindlastZone_Untergruppe = gettext(49896) Then
                    Return Windlastzone.WLZ_IT_3
                ElseIf getWindlastZone_Untergruppe = gettext(383998) Then
                    Return Windlastzone.WLZ_IT_4
                ElseIf getWindlastZone_Untergruppe = gettext(21620) Then
                    Return Windlastzone.WLZ_IT_5
                ElseIf getWindlastZone_Untergruppe = gettext(429906) Then
                    Return Windlastzone.WLZ_IT_6
                ElseIf getWindlastZone_Untergruppe = gettext(429912) Then
                    Return Windlastzone.WLZ_IT_7
                ElseIf getWindlastZone_Untergruppe = gettext(429918) Then
                    Return Windlastzone.WLZ_IT_8
                End If

                ' Reached when the subgroup matches none of the nine Italian keys.
                Return Windlastzone.WLZ_IT_UNBEKANNT
            End If

            '--------------------------------------------------
            ' POLEN
            '--------------------------------------------------
            If m_KontinentID = gettext(15554) AndAlso m_LandID = gettext(148712) Then
                ' Poland uses the same three leading keys as Switzerland and maps them to zones 1
                ' to 3.
                If getWindlastZone_Untergruppe = gettext(108496) Then
                    Return Windlastzone.WLZ_PL_UNBEKANNT
                ElseIf getWindlastZone_Untergruppe = gettext(4770) Then
                    Return Windlastzone.WLZ_PL_1
                ElseIf getWindlastZone_Untergruppe = gettext(4856) Then
                    Return Windlastzone.WLZ_PL_2
                ElseIf getWindlastZone_Untergruppe = gettext(49896) Then
                    Return Windlastzone.WLZ_PL_3
                End If

                ' Reached for any Polish subgroup other than the four keys tested above.
                Return Windlastzone.WLZ_PL_UNBEKANNT
            End If

            '--------------------------------------------------
            ' FRANKREICH
            '--------------------------------------------------
            If m_KontinentID = gettext(15554) AndAlso m_LandID = gettext(63510) Then
                ' France adds a fourth zone keyed by gettext(383998), the same key that selects 3A
                ' in Austria and zone 4 in Italy, England and Germany.
                If getWindlastZone_Untergruppe = gettext(108496) Then
                    Return Windlastzone.WLZ_FR_UNBEKANNT
                ElseIf getWindlastZone_Untergruppe = gettext(4770) Then
                    Return Windlastzone.WLZ_FR_1
                ElseIf getWindlastZone_Untergruppe = gettext(4856) Then
                    Return Windlastzone.WLZ_FR_2
                ElseIf getWindlastZone_Untergruppe = gettext(49896) Then
                    Return Windlastzone.WLZ_FR_3
                ElseIf getWindlastZone_Untergruppe = gettext(383998) Then
                    Return Windlastzone.WLZ_FR_4
                End If

                ' Reached for any French subgroup other than the five keys tested above.
                Return Windlastzone.WLZ_FR_UNBEKANNT
            End If

            '--------------------------------------------------
            ' ENGLAND
            '--------------------------------------------------
            If m_KontinentID = gettext(15554) AndAlso m_LandID = gettext(148760) Then
                ' England has the longest chain, with nine numbered zones.
                If getWindlastZone_Untergruppe = gettext(108496) Then
                    Return Windlastzone.WLZ_UK_UNBEKANNT
                ElseIf getWindlastZone_Untergruppe = gettext(4770) OrElse getWindlastZone_Untergruppe = gettext(15554) Then
                    ' gettext(15554), the string compared with m_KontinentID in every country
                    ' header except Turkey's, also serves here as an alternative subgroup key for
                    ' zone 1.
                    Return Windlastzone.WLZ_UK_1
                ElseIf getWindlastZone_Untergruppe = gettext(4856) Then
                    Return Windlastzone.WLZ_UK_2
                ElseIf getWindlastZone_Untergruppe = gettext(49896) Then
                    Return Windlastzone.WLZ_UK_3
                ElseIf getWindlastZone_Untergruppe = gettext(383998) Then
                    Return Windlastzone.WLZ_UK_4
                ElseIf getWindlastZone_Untergruppe = gettext(21620) Then
                    Return Windlastzone.WLZ_UK_5
                ElseIf getWindlastZone_Untergruppe = gettext(429906) Then
                    Return Windlastzone.WLZ_UK_6
                ElseIf getWindlastZone_Untergruppe = gettext(429912) Then
                    Return Windlastzone.WLZ_UK_7
                ElseIf getWindlastZone_Untergruppe = gettext(429918) Then
                    Return Windlastzone.WLZ_UK_8
                ElseIf getWindlastZone_Untergruppe = gettext(402324) Then
                    ' gettext(402324) is tested only in this block, so zone 9 exists for England
                    ' alone.
                    Return Windlastzone.WLZ_UK_9
                End If
                ' Reached when the subgroup matches none of the eleven English keys.
                Return Windlastzone.WLZ_UK_UNBEKANNT
            End If

            '--------------------------------------------------
            ' SPANIEN
            '--------------------------------------------------
            If m_KontinentID = gettext(15554) AndAlso m_LandID = gettext(63482) Then
                ' Spain maps the three leading keys to zones 1 to 3.
                If getWindlastZone_Untergruppe = gettext(108496) Then
                    Return Windlastzone.WLZ_ES_UNBEKANNT
                ElseIf getWindlastZone_Untergruppe = gettext(4770) Then
                    Return Windlastzone.WLZ_ES_1
                ElseIf getWindlastZone_Untergruppe = gettext(4856) Then
                    Return Windlastzone.WLZ_ES_2
                ElseIf getWindlastZone_Untergruppe = gettext(49896) Then
                    Return Windlastzone.WLZ_ES_3
                End If
                ' Reached for any Spanish subgroup other than the four keys tested above.
                Return Windlastzone.WLZ_ES_UNBEKANNT
            End If

            '--------------------------------------------------
            ' DEUTSCHLAND
            '--------------------------------------------------
            If m_KontinentID = gettext(15554) AndAlso m_LandID = gettext(55782) Then
                ' Germany is the last country checked. It maps four keys to zones 1 to 4.
                If getWindlastZone_Untergruppe = gettext(108496) Then
                    Return Windlastzone.WLZ_DE_UNBEKANNT
                ElseIf getWindlastZone_Untergruppe = gettext(4770) Then
                    Return Windlastzone.WLZ_DE_1
                ElseIf getWindlastZone_Untergruppe = gettext(4856) Then
                    Return Windlastzone.WLZ_DE_2
                ElseIf getWindlastZone_Untergruppe = gettext(49896) Then
                    Return Windlastzone.WLZ_DE_3
                ElseIf getWindlastZone_Untergruppe = gettext(383998) Then
                    Return Windlastzone.WLZ_DE_4
                End If
                ' Reached for any German subgroup other than the five keys tested above.
                Return Windlastzone.WLZ_DE_UNBEKANNT
            End If

            ' Reached only when no country header matched. Unlike the country branches, this
            ' returns a newly constructed value with an empty string and -1 rather than one of the
            ' predefined WLZ_ members.
            Return New Windlastzone(String.Empty, -1)

        End Function

#End Region
    End Class
End Namespace
