' Prints the site and load section of a summary printout as label and value rows, with labels
' taken from PrintEngine.getText by number. Every doPrintKeyValueUnit call takes the current
' printing area and returns the area that follows, so the rectangle is passed through each step
' and handed back to the caller. The rows come in a fixed order: the location hierarchy from the
' site list, then snow and wind loads, then the terrain category per roof, then mounting-system
' settings per topology, and last the project's total-load text. The section reads shared state
' (m_Standort, m_DDZ, the zone fields, g_projekt and g_StandortListe) and changes none of it.
Imports System.Globalization
Imports Galnelio.[Interface].Statik
Imports Galnelio.Lastberechnung
Imports Galnelio.Standort.Typ
Imports PVscout.Dachzeichnung
Imports PVscout.BaseGestellsystem

Namespace Galnelio.PVscout
Partial Public Class PrintRangeZusammenfassung
    Inherits PrintRange

#Region "Standortdaten drucken"
    ''' <summary>
    ''' Receives the area still free on the page and returns the area left below the last row it
    ''' printed, so the caller must use the returned rectangle for the next section.
    ''' </summary>
    Private Function druckeStandortdaten(ByVal p_printingArea As RectangleF) As RectangleF

        Dim x_pos_Right As Single
        Dim x_pos_Left As Single
        Dim standortliste As StandortListe
        Dim kategorieFehlt As Boolean
        Dim une As CultureInfo
        Dim This As IDach
        Dim loadToGroundAndWind As Tuple(Of Decimal, Decimal)
        Dim oStandort As IStandort
        Dim lastAllgemein As LastberechnungAllgemein
        Dim moDDZ As DatenDachzeichnung
        Dim bdbeh As DatenDachzeichnung
        Dim DDZ As DatenDachzeichnung
        Dim moVelterex As Global.PVscout.BaseGestellsystem.Velterex
        Dim mlozd As LastberechnungAllgemein
        Dim DDD As IDach
        Dim auszuwertendeStandortdaten As IStandort
        Dim moVelterexTopologie As Topologie

        ' The value column starts halfway across the area; a width of 800 puts the values at 400.
        x_pos_Right = p_printingArea.Width / 2
        ' The left position depends on the width of label text 009, as measured by
        ' FormCAD.getEigenanteilatx_abs.
        x_pos_Left = FormCAD.getEigenanteilatx_abs(True, p_printingArea, PrintEngine.getText(009))
        ' The section's opening line is printed before any row, so the rows below follow on from
        ' the area it returns.
        p_printingArea = doPrintLine(p_printingArea, 0.0F, x_pos_Left)

        ' Without a site, the same seven labels are printed with empty values, so the block has as
        ' many rows as it does in the site branch (six rows plus either the 020 or the 007 height
        ' row).
        If m_Standort Is Nothing Then
            p_printingArea = doPrintKeyValueUnit(p_printingArea, PrintEngine.getText(010) & "", String.Empty, x_pos_Right, "", 0.0F, False)
            p_printingArea = doPrintKeyValueUnit(p_printingArea, PrintEngine.getText(078) & "", String.Empty, x_pos_Right, "", 0.0F, False)
            p_printingArea = doPrintKeyValueUnit(p_printingArea, PrintEngine.getText(176) & "", String.Empty, x_pos_Right, "", 0.0F, False)
            p_printingArea = doPrintKeyValueUnit(p_printingArea, PrintEngine.getText(177) & "", String.Empty, x_pos_Right, "", 0.0F, False)
            p_printingArea = doPrintKeyValueUnit(p_printingArea, PrintEngine.getText(178) & "", String.Empty, x_pos_Right, "", 0.0F, False)
            p_printingArea = doPrintKeyValueUnit(p_printingArea, PrintEngine.getText(052) & "", String.Empty, x_pos_Right, "", 0.0F, False)
            p_printingArea = doPrintKeyValueUnit(p_printingArea, PrintEngine.getText(007) & "", String.Empty, x_pos_Right, "", 0.0F, False)
        Else
            standortliste = g_StandortListe

            ' Each level is looked up with a longer key path (Land, then Land and Bundesland, and
            ' so on), so a lower level is resolved within its parent levels.
            p_printingArea = doPrintKeyValueUnit(p_printingArea, PrintEngine.getText(010) & "", standortliste.getValueByName(CStr(m_Standort.Land)), x_pos_Right, "", 0.0F, False)
            p_printingArea = doPrintKeyValueUnit(p_printingArea, PrintEngine.getText(078) & "", standortliste.getValueByName(CStr(m_Standort.Land), CStr(m_Standort.Bundesland)), x_pos_Right, "", 0.0F, False)
            p_printingArea = doPrintKeyValueUnit(p_printingArea, PrintEngine.getText(176) & "", standortliste.getValueByName(CStr(m_Standort.Land), CStr(m_Standort.Bundesland), CStr(m_Standort.Region)), x_pos_Right, "", 0.0F, False)
            p_printingArea = doPrintKeyValueUnit(p_printingArea, PrintEngine.getText(177) & "", standortliste.getValueByName(CStr(m_Standort.Land), CStr(m_Standort.Bundesland), CStr(m_Standort.Region), CStr(m_Standort.Ort)), x_pos_Right, "", 0.0F, False)

            ' A missing municipality prints an empty value rather than calling ToString on
            ' Nothing.
            If m_Standort.Gemeinde Is Nothing Then
                p_printingArea = doPrintKeyValueUnit(p_printingArea, PrintEngine.getText(178) & "", String.Empty, x_pos_Right, "", 0.0F, False)
            Else
                p_printingArea = doPrintKeyValueUnit(p_printingArea, PrintEngine.getText(178) & "", m_Standort.Gemeinde.ToString(), x_pos_Right, "", 0.0F, False)
            End If

            ' The coastal distance is rounded to whole kilometres with Decimal rounding, which
            ' sends halves to the even number: 12.5 becomes 12 and 13.5 becomes 14.
            p_printingArea = doPrintKeyValueUnit(p_printingArea, PrintEngine.getText(052) & "", CStr(Math.Round(CDec(m_Standort.Kuestenentfernung_km))) & "", x_pos_Right, "", 0.0F, False)

            'Eine abweichende Höhe über NN wird nur ausgegeben, wenn sie gültig ist
            If Not String.IsNullOrEmpty(CStr(m_StandortHoeheNN_m)) And m_StandortHoeheNN_m > -3000 AndAlso m_StandortHoeheNN_m <> m_Standort.HoeheNN_m Then
                ' Example: an entered height of 450 against a site height of 420 prints 450 under
                ' label 020. An entered height of 420, or of -3000, falls to the else branch and
                ' prints 420 under label 007.
                p_printingArea = doPrintKeyValueUnit(p_printingArea, PrintEngine.getText(020) & "", CStr(m_StandortHoeheNN_m) & "", x_pos_Right, "", 0.0F, False)
            Else
                p_printingArea = doPrintKeyValueUnit(p_printingArea, PrintEngine.getText(007) & "", CStr(m_Standort.HoeheNN_m) & "", x_pos_Right, "", 0.0F, False)
            End If
        End If

        ' Preset loads apply only when the first roof's origin is a Velterex and the project flags
        ' its loads as given. Snow and wind are then printed unrounded from the project, with no
        ' zone rows and no per-roof rows.
        If TypeOf m_DDZ(0).getOrigin Is Global.PVscout.BaseGestellsystem.Velterex AndAlso g_projekt.LastenVorgegeben Then
            p_printingArea = doPrintKeyValueUnit(p_printingArea, PrintEngine.getText(021) & "", CStr(g_projekt.Schneelast_kN_m2), x_pos_Right, "", 0.0F, False)
            p_printingArea = doPrintKeyValueUnit(p_printingArea, PrintEngine.getText(022) & "", CStr(g_projekt.Windlast_kN_m2), x_pos_Right, "", 0.0F, False)
        Else
            ' Otherwise ground snow load and wind load are computed together from the project and
            ' the first roof: Item1 is used as the snow value and Item2 as the wind value below.
            loadToGroundAndWind = Konverter.getSchneeLastAmBodenUndWindlast_kN_pro_m2(g_projekt, m_DDZ(0))

            ' If the culture lookup or the site read throws, une stays Nothing. The per-roof load
            ' rows are then skipped, while the zone rows still print.
            Try
                une = getCultureInfo(g_projekt.Adresse.Bundesland, g_projekt.Adresse.Land)
                oStandort = g_projekt.Standort
            Catch ex As Exception
                une = Nothing
            End Try

            If m_Schneelastzone IsNot Nothing Then
                ' The zone text and the load are joined with no separator, and the load is rounded
                ' to two decimals, so 0.8549 becomes 0.85.
                p_printingArea = doPrintKeyValueUnit(p_printingArea, PrintEngine.getText(023) & "", m_Schneelastzone.ToString() & "" & CStr(Math.Round(loadToGroundAndWind.Item1, 2)) & "", x_pos_Right, "", 0.0F, False)
            Else
                ' Without a snow zone a different label (024) is printed with an empty value,
                ' whereas wind keeps label 006 in both branches.
                p_printingArea = doPrintKeyValueUnit(p_printingArea, PrintEngine.getText(024) & "", String.Empty, x_pos_Right, "", 0.0F, False)
            End If

            ' Lasten je Dach
            If une IsNot Nothing Then
                ' Each roof drawing whose roof is not Nothing gets its own row, labelled with text
                ' 333 plus the drawing's Bezeichnung and showing its total load rounded to two
                ' decimals.
                For Each moDDZ In m_DDZ
                    This = DirectCast(moDDZ.getDach, IDach)
                    If This IsNot Nothing Then
                        lastAllgemein = New LastberechnungAllgemein(une, oStandort, This, True, False)
                        If lastAllgemein IsNot Nothing Then
                            p_printingArea = doPrintKeyValueUnit(p_printingArea, PrintEngine.getText(333) & "" & moDDZ.Bezeichnung & "", CStr(Math.Round(lastAllgemein.Gesamtlast_kN_pro_m2, 2)) & "", x_pos_Right, "", 0.0F, False)
                        End If
                    End If
                Next
            End If

            If m_Windlastzone IsNot Nothing Then
                p_printingArea = doPrintKeyValueUnit(p_printingArea, PrintEngine.getText(006) & "", m_Windlastzone.ToString() & "" & CStr(Math.Round(loadToGroundAndWind.Item2, 2)) & "", x_pos_Right, "", 0.0F, False)
            Else
                p_printingArea = doPrintKeyValueUnit(p_printingArea, PrintEngine.getText(006) & "", String.Empty, x_pos_Right, "", 0.0F, False)
            End If
        End If

        '' Geländekategorie
        kategorieFehlt = False
        ' Each roof with a Velterex origin and a terrain category prints its own row. Any other
        ' roof sets the flag for one shared fallback row.
        For Each bdbeh In m_DDZ
            If TypeOf bdbeh.getOrigin Is Global.PVscout.BaseGestellsystem.Velterex AndAlso DirectCast(bdbeh.getOrigin, Global.PVscout.BaseGestellsystem.Velterex).GelaendekategorieVerfeinerung IsNot Nothing Then
                p_printingArea = doPrintKeyValueUnit(p_printingArea, PrintEngine.getText(325) & "", DirectCast(bdbeh.getOrigin, Global.PVscout.BaseGestellsystem.Velterex).GelaendekategorieVerfeinerung.ToString(), x_pos_Right, "", 0.0F, False)
            Else
                kategorieFehlt = True
            End If
        Next

        ' The fallback row is printed once however many roofs lack a category. For example, three
        ' roofs where two carry a category give three rows under label 325: two specific rows and
        ' one from m_GelaendeKategorie, or an empty value if that field is unset.
        If kategorieFehlt Then
            If m_GelaendeKategorie IsNot Nothing Then
                p_printingArea = doPrintKeyValueUnit(p_printingArea, PrintEngine.getText(325) & "", m_GelaendeKategorie.ToString(), x_pos_Right, "", 0.0F, False)
            Else
                p_printingArea = doPrintKeyValueUnit(p_printingArea, PrintEngine.getText(325) & "", String.Empty, x_pos_Right, "", 0.0F, False)
            End If
        End If

        '' Gestellsystem je Topologie
        For Each DDZ In m_DDZ
            ' Only roofs with a Velterex origin print mounting-system rows. For a topology not
            ' handled below, only the topology row appears.
            If TypeOf DDZ.getOrigin Is Global.PVscout.BaseGestellsystem.Velterex Then
                moVelterex = DirectCast(DDZ.getOrigin, Global.PVscout.BaseGestellsystem.Velterex)
                If moVelterex.StandortTopologie IsNot Nothing Then
                    ' The topology row is printed before its settings, so each roof's settings sit
                    ' directly under its own topology.
                    p_printingArea = doPrintKeyValueUnit(p_printingArea, PrintEngine.getText(725), moVelterex.StandortTopologie.ToString(), x_pos_Right, "", 0.0F, False)
                    moVelterexTopologie = DirectCast(moVelterex.StandortTopologie, Topologie)

                    ' Topology 1 prints three settings. Topologies 2, 21 and 22 add both web
                    ' thicknesses for five rows. Topology 3 uses its own labels (407 to 413), adds
                    ' the slot widths and the area factor (767), and prints eight rows.
                    If moVelterexTopologie = Topologie.VELTEREX_TOPOLOGIE_1 Then
                        p_printingArea = doPrintKeyValueUnit(p_printingArea, PrintEngine.getText(401), CStr(moVelterex.Balkenraster_mm), x_pos_Right, "", 0.0F, False)
                        p_printingArea = doPrintKeyValueUnit(p_printingArea, PrintEngine.getText(402), CStr(moVelterex.Versatz_quer_U_Pitch_mm), x_pos_Right, "", 0.0F, False)
                        p_printingArea = doPrintKeyValueUnit(p_printingArea, PrintEngine.getText(404), CStr(moVelterex.Versatz_x_Look2Verlauf_mm), x_pos_Right, "", 0.0F, False)
                    ElseIf moVelterexTopologie = Topologie.VELTEREX_TOPOLOGIE_2 OrElse moVelterexTopologie = Topologie.VELTEREX_TOPOLOGIE_21 OrElse moVelterexTopologie = Topologie.VELTEREX_TOPOLOGIE_22 Then
                        p_printingArea = doPrintKeyValueUnit(p_printingArea, PrintEngine.getText(401), CStr(moVelterex.Balkenraster_mm), x_pos_Right, "", 0.0F, False)
                        p_printingArea = doPrintKeyValueUnit(p_printingArea, PrintEngine.getText(402), CStr(moVelterex.Versatz_quer_U_Pitch_mm), x_pos_Right, "", 0.0F, False)
                        p_printingArea = doPrintKeyValueUnit(p_printingArea, PrintEngine.getText(405), CStr(moVelterex.CProfilStegdicke_mm), x_pos_Right, "", 0.0F, False)
                        p_printingArea = doPrintKeyValueUnit(p_printingArea, PrintEngine.getText(406), CStr(moVelterex.HProfilStegdicke_mm), x_pos_Right, "", 0.0F, False)
                        p_printingArea = doPrintKeyValueUnit(p_printingArea, PrintEngine.getText(404), CStr(moVelterex.Versatz_x_Look2Verlauf_mm), x_pos_Right, "", 0.0F, False)
                    ElseIf moVelterexTopologie = Topologie.VELTEREX_TOPOLOGIE_3 Then
                        p_printingArea = doPrintKeyValueUnit(p_printingArea, PrintEngine.getText(407), CStr(moVelterex.Balkenraster_mm), x_pos_Right, "", 0.0F, False)
                        p_printingArea = doPrintKeyValueUnit(p_printingArea, PrintEngine.getText(408), CStr(moVelterex.Versatz_quer_U_Pitch_mm), x_pos_Right, "", 0.0F, False)
                        p_printingArea = doPrintKeyValueUnit(p_printingArea, PrintEngine.getText(409), CStr(moVelterex.CProfilStegdicke_mm), x_pos_Right, "", 0.0F, False)
                        p_printingArea = doPrintKeyValueUnit(p_printingArea, PrintEngine.getText(410), CStr(moVelterex.HProfilStegdicke_mm), x_pos_Right, "", 0.0F, False)
                        p_printingArea = doPrintKeyValueUnit(p_printingArea, PrintEngine.getText(411), CStr(moVelterex.Versatz_x_Look2Verlauf_mm), x_pos_Right, "", 0.0F, False)
                        p_printingArea = doPrintKeyValueUnit(p_printingArea, PrintEngine.getText(412), CStr(moVelterex.CProfilSchlitzbreite_mm), x_pos_Right, "", 0.0F, False)
                        p_printingArea = doPrintKeyValueUnit(p_printingArea, PrintEngine.getText(413), CStr(moVelterex.HProfilSchlitzbreite_mm), x_pos_Right, "", 0.0F, False)
                        p_printingArea = doPrintKeyValueUnit(p_printingArea, PrintEngine.getText(767), CStr(moVelterex.Flaechenzuschlagsfaktor), x_pos_Right, "", 0.0F, False)
                    End If
                End If
            End If
        Next

        '' Gesamtlast des Projekts
        If m_DDZ IsNot Nothing Then
            ' The total-load text is built from the first roof only. With preset loads it comes
            ' from building height and the preset snow load; otherwise it comes from the site and
            ' that roof.
            If m_DDZ.Count > 0 Then
                ' Any exception here leaves the total-load row out and keeps the area as it was,
                ' so the section still returns normally.
                Try
                    Dim kulturGesamt As CultureInfo = getCultureInfo(g_projekt.Adresse.Bundesland, g_projekt.Adresse.Land)
                    DDD = DirectCast(m_DDZ(0).getDach, IDach)
                    auszuwertendeStandortdaten = g_projekt.Standort
                    If g_projekt.LastenVorgegeben Then
                        mlozd = New LastberechnungAllgemein(kulturGesamt, g_projekt.Gebaeudehoehe_m, g_projekt.Schneelast_kN_m2)
                    Else
                        mlozd = New LastberechnungAllgemein(kulturGesamt, auszuwertendeStandortdaten, DDD, True, False)
                    End If
                    If mlozd IsNot Nothing Then
                        p_printingArea = doPrintKeyValueUnit(p_printingArea, PrintEngine.getText(907) & "", mlozd.Ergebnistext, x_pos_Right, "", 0.0F, False)
                    End If
                Catch ex As Exception

                End Try
            End If
        End If

        ' The returned area starts below the last row printed, whichever branches ran.
        Return p_printingArea
    End Function
#End Region

End Class
End Namespace
