' Computes summary figures for a roof drawing: module-field widths and total rail length, the
' smallest module spacing, roof, border, obstruction and usable areas, and counts of modules,
' hooks, rails, fields and roof objects. The usable area combines three parts: the roof area (a
' trapezoid sum over the outline points), the border strips (roof extents times the four margin
' fields) and the obstruction areas (the same trapezoid sum for each object). The counts walk the
' class's lists of modules, hooks, rails, fields and objects. getNextID gives the next free ID for
' any item list.
Imports System.Xml.Serialization
Imports Galnelio.Dachzeichnung.Geometrie
Imports Galnelio.Interface.Zeichnung

Namespace Data

    Partial Public Class Dachzeichnung
        Implements IXmlSerializable


        '********************************************************************************
        ' private Variablen
        '********************************************************************************
        ' ''' <summary>
        ' ''' Liste aller im Gebäude vorhandenen Pvmodule, mit oder ohne benötigte Schiene oder Haken
        ' ''' </summary>

        '********************************************************************************
        ' Laden Interface
        ' Functions
        '********************************************************************************
#Region "Laden Interface - Functions"

        ''' <summary>
        ''' Breite des längsten Moduls in mm einer Reihe
        ''' </summary>
        ''' <param name="p_FeldID"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Function GetModulfeldBreite_mm(ByVal p_FeldID As Integer) As Single
            If m_listeModulfelder IsNot Nothing Then
                Dim feld As Modulfield
                ' The field ID is used directly as a list index, not searched for by ID. With
                ' three fields, ID 3 or -1 returns 0, the same as when no field list exists.
                If p_FeldID >= 0 AndAlso p_FeldID < m_listeModulfelder.Count Then
                    feld = m_listeModulfelder(p_FeldID)
                Else
                    Return 0
                End If


                ' The field width is in metres and is scaled to millimetres, so a 1.65 m field
                ' gives 1650.
                Return feld.GetBreite_m * 1000
            End If
            Return 0
        End Function

        ' ''' <summary>
        ' ''' Berechnet die Gesamtlänge der Modulfelder (Entspricht der max. Schienenlänge)
        ' ''' </summary>
        ' ''' <returns>Gesamtlänge (in m)</returns>
        ' ''' <remarks></remarks>
        Public Function GetModulfelderGesamtLaenge_m() As Decimal
            Dim gl As Decimal = 0

            For i As Integer = 0 To ListeModulfelder.Count - 1 Step 1
                Dim feld As Modulfield = ListeModulfelder(i)
                ' Each field adds its module count including corners times the module width plus
                ' spacing in mm, divided by 1000 for metres. For example, 10 modules of 1000 mm
                ' with 20 mm spacing give 10 * 1020 / 1000 = 10.2 m.
                gl += feld.GetAnzahlModuleMitEcken * (feld.GetModulGroesse_mm.Width + feld.GetModulAbstand_mm.Width) / 1000
            Next
            Return gl
        End Function


        ''' <summary>
        ''' Berechnet den minimalsten Abstand zweier Module in mm
        ''' In der Regel 2*Rahmenstärke
        ''' </summary>
        ''' <returns>Minimalsten Abstand zweier Module in mm</returns>
        ''' <remarks></remarks>
        Public Function getMinimalstenModulabstand_mm() As Decimal
            Dim modulabstand As Decimal
            ' The large start value ensures the first module's height replaces it. If there are no
            ' modules, this value is returned unchanged.
            modulabstand = 9 * 10 ^ 8
            If m_listePVModule IsNot Nothing Then
                Dim pvm As PVModul
                Dim f, b As Size

                For Each pvm In m_listePVModule
                    f = pvm.getModulfeld
                    ' Keeps the smallest Height of getModulfeld seen across all modules.
                    If f.Height < modulabstand Then
                        b = pvm.getModulfeld
                        modulabstand = b.Height
                    End If
                Next
            End If
            Return modulabstand
        End Function

        ''' <summary>
        ''' Ermittelt die flachen Randabstände aus der Dachfläche
        ''' </summary>
        ''' <returns>Summe der Randflächen (oben, unten, links, rechts) in qm</returns>
        ''' <remarks>    </remarks>
        Public Function getFlacheRandAbstaende_qm() As Decimal
            Dim fBreite_m As Decimal
            Dim fHoehe_m As Decimal
            Dim fRandOben_qm As Decimal
            Dim fRandUnten_qm As Decimal
            Dim fRandLinks_qm As Decimal
            Dim fRandRechts_qm As Decimal

            Dim fRechts_m As Decimal
            Dim fOben_m As Decimal
            Dim fLinks_m As Decimal
            Dim fUnten_m As Decimal

            fRechts_m = getDachRechts_m()
            fOben_m = getDachOben_m()
            fLinks_m = getDachLinks_m()
            fUnten_m = getDachUnten_m()
            ' Width and height come from the roof's outer extents, so the border is measured on
            ' the bounding rectangle, not on the polygon outline.
            fBreite_m = fRechts_m - fLinks_m
            fHoehe_m = fOben_m - fUnten_m

            ' The top and bottom strips span the full width and the side strips span the full
            ' height, so the corner squares are counted in both. For example, a 10 m by 6 m roof
            ' with 0.5 m margins gives 5 + 5 + 3 + 3 = 16 qm.
            fRandOben_qm = fBreite_m * m_RandOben_m
            fRandUnten_qm = fBreite_m * m_RandUnten_m
            fRandLinks_qm = fHoehe_m * m_RandLinks_m
            fRandRechts_qm = fHoehe_m * m_RandRechts_m
            Return fRandOben_qm + fRandUnten_qm + fRandLinks_qm + fRandRechts_qm
        End Function
        ''' <summary>
        ''' Ermittelt die überbaute (abzüglich Rand) Fläche
        ''' </summary>
        ''' <returns>Fläche in qm</returns>
        ''' <remarks></remarks>
        Public Function getFlacheBesetzbar_qm() As Decimal
            ' Nothing keeps this from going below zero if the border and objects together exceed
            ' the roof area.
            Return getFlacheDach_qm() - getFlacheRandAbstaende_qm() - getFlacheAllerStoerObjekt_qm()
        End Function

        ''' <summary>
        ''' Ermittelt die überbaute (überbaute=überplante Fläche) des Daches
        ''' </summary>
        ''' <returns>Fläche in qm</returns>
        ''' <remarks></remarks>
        Public Function getFlacheDach_qm() As Decimal
            Dim punkte As PointF() = DachPunkteVonOben()
            Return getFlache_mQuadrat(punkte)
        End Function

        ''' <summary>
        ''' Berechnet die Fläche eines Polygons nach der Trapezformel
        ''' </summary>
        ''' <param name="p_arrDachpunkte">Liste an Punkten des Dachs/Objekts</param>
        ''' <returns>Fläche in m^2 (aus Meter berechnet)</returns>
        ''' <remarks></remarks>
        Private Function getFlache_mQuadrat(ByVal p_arrDachpunkte As PointF()) As Decimal
            Dim flaeche As Decimal
            ' A null or empty point array counts as zero area.
            If p_arrDachpunkte Is Nothing Then
                Return Decimal.Zero
            End If
            If p_arrDachpunkte.Length = 0 Then
                Return Decimal.Zero
            End If
            flaeche = 0
            ' Sums (x_i - x_(i-1)) * (y_i + y_(i-1)) / 2 over consecutive pairs only, with no edge
            ' from the last point back to the first, so a closed shape needs its first point
            ' repeated at the end. No absolute value is taken. The square
            ' (0,0),(1,0),(1,1),(0,1),(0,0) yields -1, and the reverse order yields +1.
            For i As Integer = p_arrDachpunkte.Length - 1 To 1 Step -1
                flaeche += (p_arrDachpunkte(i).X - p_arrDachpunkte(i - 1).X) * (p_arrDachpunkte(i).Y + p_arrDachpunkte(i - 1).Y) * 0.5
            Next
            Return flaeche
        End Function


        ''' <summary>
        ''' Adds the area of every roof object from its corner list. A null object list gives 0.
        ''' Each object's sign depends on the order of its corners, as in getFlache_mQuadrat.
        ''' </summary>
        Public Function getFlacheAllerStoerObjekt_qm() As Decimal
            Dim listeObjekte As List(Of Dachobjekt)
            Dim arrPunkte As PointF()
            Dim flaechensumme As Decimal
            listeObjekte = Me.ListeDachobjekte
            flaechensumme = 0
            If listeObjekte Is Nothing Then
                Return flaechensumme
            End If
            For Each objekt As Dachobjekt In listeObjekte
                arrPunkte = objekt.ListeEckpunkteVonLinksUnten_m.ToArray()
                flaechensumme += getFlache_mQuadrat(arrPunkte)
            Next
            Return flaechensumme
        End Function

        Public Function getAnzahlModule() As Integer
            ' Counts every module in the list, whether or not it is connected.
            Return ListePVModule.Count
        End Function


        Public Function getAnzahlModuleVerschaltet() As Integer
            Dim anzahlVerschalteteModule As Integer = 0
            ' Together with getAnzahlModuleUnVerschaltet, this splits the module list into two
            ' counts that add up to getAnzahlModule.
            For Each modul As PVModul In ListePVModule
                If modul.IstVerschaltet = True Then
                    anzahlVerschalteteModule += 1
                End If
            Next
            Return anzahlVerschalteteModule
        End Function

        Public Function getAnzahlModuleUnVerschaltet() As Integer
            Dim anzahlUnVerschalteteModule As Integer = 0
            For Each modul As PVModul In ListePVModule
                If modul.IstVerschaltet = False Then
                    anzahlUnVerschalteteModule += 1
                End If
            Next
            Return anzahlUnVerschalteteModule
        End Function

        Public Function GetAnzahlHaken(Optional p_ModulFeldID As Integer = -1) As Integer
            ' The count starts at the Integer default of 0.
            Dim anzahl As Integer
            ' Counts hooks with IsUsed set across the whole hook list, so the result equals
            ' getAnzahlGesetzterHaken.
            For Each haken As RafterPoint In ListeDachhaken
                If haken.IsUsed Then
                    anzahl += 1
                End If
            Next
            Return anzahl
        End Function

        Public Function getAnzahlGesetzterHaken() As Integer
            Dim anzahlGesetzterHaken As Integer = 0
            For Each haken As RafterPoint In ListeDachhaken
                If haken.IsUsed Then
                    anzahlGesetzterHaken += 1
                End If
            Next
            Return anzahlGesetzterHaken
        End Function

        Public Function GetAnzahlFlachdachHalteWinkel() As Integer
            Dim anzahl As Integer = 0
            ' Counts one angle per rail of any kind, so the result equals the length of the rail
            ' list.
            For Each schiene As Rail In ListeSchienen
                anzahl += 1
            Next
            Return anzahl
        End Function

        Public Function getAnzahlQuerschienen() As Integer
            Dim anzahlQuerschienen As Integer = 0
            For Each schiene As Rail In ListeSchienen
                ' Only cross rails are counted here. Middle cross rails and base rails are counted
                ' by their own functions below.
                Select Case schiene.Art
                    Case enumArtDerSchiene.Querschiene
                        anzahlQuerschienen += 1
                End Select
            Next
            Return anzahlQuerschienen
        End Function
        Public Function getAnzahlMittelQuerschienen() As Integer
            Dim anzahlMittelQuerschienen As Integer = 0
            For Each schiene As Rail In ListeSchienen
                ' Only middle cross rails are counted. Every other rail kind is skipped.
                Select Case schiene.Art
                    Case enumArtDerSchiene.Mittelquerschiene
                        anzahlMittelQuerschienen += 1
                End Select
            Next
            Return anzahlMittelQuerschienen
        End Function
        Public Function getAnzahlSchienen() As Integer
            Dim anzahlSchienen As Integer = 0
            For Each schiene As Rail In ListeSchienen
                ' Only base rails are counted, so this is not the total number of rails.
                Select Case schiene.Art
                    Case enumArtDerSchiene.Grundschiene
                        anzahlSchienen += 1
                End Select
            Next
            Return anzahlSchienen
        End Function

        Public Function getAnzahlPVModulfelder() As Integer
            Dim anzahlPVModulfelder As Integer = 0
            ' A missing field list counts as zero fields.
            If ListeModulfelder IsNot Nothing Then
                Return ListeModulfelder.Count
            End If
            Return anzahlPVModulfelder
        End Function

        Public Function getAnzahlStoerobjekte() As Integer
            Dim anzahlStoerobjekte As Integer = 0
            ' A missing object list counts as zero objects.
            If ListeDachobjekte IsNot Nothing Then
                Return ListeDachobjekte.Count
            End If
            Return anzahlStoerobjekte
        End Function

#End Region

        Public Function getNextID(ByVal p_itemListe As List(Of Item)) As Integer
            ' A null or empty list starts numbering at 0.
            If p_itemListe Is Nothing OrElse p_itemListe.Count = 0 Then
                Return 0
            End If
            Dim max As Integer = Integer.MinValue
            ' Finds the largest ID in any order and returns one more, so gaps are never reused.
            ' For example, IDs 2, 7 and 4 give 8.
            For i As Integer = 0 To p_itemListe.Count - 1
                If max < p_itemListe(i).ID Then
                    max = p_itemListe(i).ID
                End If
            Next
            Return max + 1
        End Function

    End Class

End Namespace
