' Converts a Gartedor project into the roof drawing data held in m_dachzeichnung_Dachzeichnung and
' pushes the result to the active roof drawing view. zeichneDachpunkteVonDachDaten first makes
' sure drawing data exists. It then derives the roof size from the project's corner extents and
' copies the corner points, shifted so the smallest X and Y sit at zero. Each PV module becomes a
' four-corner rectangle in metres. A small helper turns a DateTime into whole seconds since 1970.
Imports System.Runtime.InteropServices
Imports Galnelio
Imports Galnelio.Interface
Imports Galnelio.Spezifikation
Imports Galnelio.Auslegung
Imports Galnelio.Helper
Imports System.Windows.Forms
Imports Galnelio.Dachzeichnung.Data
Imports Microsoft.Win32
Imports system.Threading
Imports Galnelio.Forms
Imports Galnelio.Serialisation
Imports Gartedor
Imports Galnelio.Dachzeichnung
Imports PVscout.Dachzeichnung
Imports PVscout.Preislisten.Calnovia
Imports PVscout.Preislisten.Calnovia.DTOs_Schromology.Enums
Imports System.Linq
Imports Galnelio.Web
Imports System.Drawing
Imports System.Collections.Generic
Imports Galnelio.Verschattung
Imports Galnelio.Dachzeichnung.Controls

Namespace Global
    Partial Public Module ModPVscout


#Region "Vars /  consts"



#End Region

#Region "Gartedor"

        Public Sub zeichneDachpunkteVonDachDaten(ByVal p_GartedorProjekt As Gartedor.Projekt)
            'Falls noch keine Dachzeichnung vorhanden ist, werden die Daten angelegt
            If m_dachzeichnung_Dachzeichnung Is Nothing Then
                ' Drawing data is created only when none exists yet. It is taken from the open
                ' UserDachZeichnung view when that view has a Zeichnung, otherwise a fresh
                ' DatenDachzeichnung is used. Each branch assigns
                ' g_projekt.Auslegung.DatenDachzeichnung and then calls aktualisiereAnzeige(0).
                If GetAktiveAnsicht(GetMainFrame(GetHauptdialog())) IsNot Nothing AndAlso TypeOf GetAktiveAnsicht(GetMainFrame(GetHauptdialog())) Is GUI.PVGenerator.UserDachZeichnung Then
                    If CType(GetAktiveAnsicht(GetMainFrame(GetHauptdialog())), GUI.PVGenerator.UserDachZeichnung).Zeichnung IsNot Nothing Then
                        g_projekt.Auslegung.DatenDachzeichnung = CType(GetAktiveAnsicht(GetMainFrame(GetHauptdialog())), GUI.PVGenerator.UserDachZeichnung).Zeichnung.getDatenDachzeichnung(CType(GetAktiveAnsicht(GetMainFrame(GetHauptdialog())), GUI.PVGenerator.UserDachZeichnung).Zeichnung.DatenZeichnung, False, True)
                        aktualisiereAnzeige(0)
                    Else
                        Dim l_DatenDachzeichnung As New PVscout.Dachzeichnung.DatenDachzeichnung
                        l_DatenDachzeichnung.Index = 0
                        g_projekt.Auslegung.DatenDachzeichnung = l_DatenDachzeichnung
                        aktualisiereAnzeige(0)
                    End If
                Else
                    Dim l_NeueDatenDachzeichnung As New PVscout.Dachzeichnung.DatenDachzeichnung
                    g_projekt.Auslegung.DatenDachzeichnung = l_NeueDatenDachzeichnung
                    aktualisiereAnzeige(0)
                End If
            End If

            'Größe des Daches festlegen
            m_dachzeichnung_Dachzeichnung.DachAbmessung_b_mm = CDec((p_GartedorProjekt.getGroessteXWertInListeDachEckpuntke() - p_GartedorProjekt.getKleinstenXWertInListeDachEckpuntke()) * 1000)
            ' Project extents are in metres and the drawing stores millimetres, hence the factor
            ' 1000. Example: Y values from 2.5 to 12.5 give DachLaenge_mm 10000.
            m_dachzeichnung_Dachzeichnung.DachLaenge_mm = CDec((p_GartedorProjekt.getGroessteYWertInListeDachEckpuntke() - p_GartedorProjekt.getKleinstenYWertInListeDachEckpuntke()) * 1000)

            'Die Dachpunkte werden jetzt gespeichert
            CType(m_dachzeichnung_Dachzeichnung, Galnelio.Dachzeichnung.Data.Dachzeichnung).ListeDachEckpunkte = New List(Of Galnelio.Dachzeichnung.Data.RoofPoint)
            ' Verschiebung starts as the size of the alignment rectangle. Without a Referenz it is
            ' replaced by the X/Y alignment millimetre values, each converted with CInt.
            m_dachzeichnung_Dachzeichnung.Verschiebung = GetAusrichtungZuNullpunktRechteck(p_GartedorProjekt.ausrichtungszuNullpunkt).Size
            If m_dachzeichnung_Dachzeichnung.Referenz Is Nothing Then
                m_dachzeichnung_Dachzeichnung.Verschiebung = New Size(CInt(GetAusrichtungZuNullpunktX_mm(p_GartedorProjekt.ausrichtungszuNullpunkt)), CInt(GetAusrichtungZuNullpunktY_mm(p_GartedorProjekt.ausrichtungszuNullpunkt)))
            End If

            ' One orientation flag is computed for the whole project and later applied to every
            ' module. It is true only when the Y alignment value is strictly greater than the X
            ' value, so equal values count as landscape.
            Dim l_Hochformat As Boolean = False
            If GetAusrichtungZuNullpunktY_mm(p_GartedorProjekt.ausrichtungszuNullpunkt) > GetAusrichtungZuNullpunktX_mm(p_GartedorProjekt.ausrichtungszuNullpunkt) Then
                l_Hochformat = True
            End If

            ' The corner list is rebuilt from scratch. Each point of an item becomes its own
            ' RoofPoint holding a single-point list. Points from the same item share that item's
            ' index as ID and name.
            If p_GartedorProjekt.ListeDachEckpunkte IsNot Nothing Then
                Dim l_IndexDachpunkt As Integer = 0
                For Each p_Item As Gartedor.Projekt.Item In p_GartedorProjekt.ListeDachEckpunkte.ToArray()
                    'ListeDachEckpunkte im Dachdaten einlesen
                    'Dabei werden die Punkte direkt auf Null gezogen.
                    For Each l_Punkt As PointF In p_Item.ListeEckpunkteVonLinksUnten_m.ToArray()
                        ' The minimum X and Y are fetched again for every point. Subtracting them
                        ' moves the lowest corner to the origin, e.g. (5.2, 3.0) with minimum
                        ' (1.2, 1.0) becomes (4.0, 2.0).
                        Dim l_KleinsterX As Single = p_GartedorProjekt.getKleinstenXWertInListeDachEckpuntke()
                        Dim l_KleinsterY As Single = p_GartedorProjekt.getKleinstenYWertInListeDachEckpuntke()
                        Dim l_ListeVonPosPunkte As New List(Of System.Drawing.PointF)
                        l_ListeVonPosPunkte.Add(New System.Drawing.PointF(l_Punkt.X - l_KleinsterX, l_Punkt.Y - l_KleinsterY))
                        CType(m_dachzeichnung_Dachzeichnung, Galnelio.Dachzeichnung.Data.Dachzeichnung).ListeDachEckpunkte.Add(CType(New Galnelio.Dachzeichnung.Data.Item(l_IndexDachpunkt, CStr(l_IndexDachpunkt), l_ListeVonPosPunkte), Galnelio.Dachzeichnung.Data.RoofPoint))
                    Next
                    ' The index advances per item, not per point.
                    l_IndexDachpunkt += 1
                Next
            End If

            'Die PV Module hinzufügen
            CType(m_dachzeichnung_Dachzeichnung, Galnelio.Dachzeichnung.Data.Dachzeichnung).ListePVModule = New List(Of Galnelio.Dachzeichnung.Data.PVModul)
            ' With no ModuleListe the module list stays empty, but it is still replaced by a new
            ' list.
            If p_GartedorProjekt.ModuleListe IsNot Nothing Then
                Dim l_IndexPVModul As Integer = 0
                For Each m_Modul As Galnelio.Dachzeichnung.Controls.PVModul In p_GartedorProjekt.ModuleListe.ToArray()
                    'Die Eckpunkte des Moduls werden in Metern berechnet
                    Dim l_ListeModulPunkte As New List(Of System.Drawing.PointF)
                    ' The module position is in millimetres. The roof minimum is scaled by 1000
                    ' before subtracting, and the difference is divided by 1000 to get metres.
                    ' Example: X 3500 mm with minimum 1.5 m gives 2.0 m.
                    l_ListeModulPunkte.Add(New System.Drawing.PointF((m_Modul.PositionInMM.X - p_GartedorProjekt.getKleinstenXWertInListeDachEckpuntke() * 1000) / 1000, (m_Modul.PositionInMM.Y - p_GartedorProjekt.getKleinstenYWertInListeDachEckpuntke() * 1000) / 1000))
                    ' The second corner adds the X alignment width. With 1000 mm, the 2.0 m from
                    ' above becomes 3.0 m.
                    l_ListeModulPunkte.Add(New System.Drawing.PointF((m_Modul.PositionInMM.X - p_GartedorProjekt.getKleinstenXWertInListeDachEckpuntke() * 1000 + GetAusrichtungZuNullpunktX_mm(p_GartedorProjekt.ausrichtungszuNullpunkt)) / 1000, (m_Modul.PositionInMM.Y - p_GartedorProjekt.getKleinstenYWertInListeDachEckpuntke() * 1000) / 1000))
                    ' The last two corners subtract the Y alignment value, so the rectangle
                    ' extends downward in Y from the module position. The corner order is start,
                    ' +X, +X−Y, −Y.
                    l_ListeModulPunkte.Add(New System.Drawing.PointF((m_Modul.PositionInMM.X - p_GartedorProjekt.getKleinstenXWertInListeDachEckpuntke() * 1000 + GetAusrichtungZuNullpunktX_mm(p_GartedorProjekt.ausrichtungszuNullpunkt)) / 1000, (m_Modul.PositionInMM.Y - p_GartedorProjekt.getKleinstenYWertInListeDachEckpuntke() * 1000 - GetAusrichtungZuNullpunktY_mm(p_GartedorProjekt.ausrichtungszuNullpunkt)) / 1000))
                    l_ListeModulPunkte.Add(New System.Drawing.PointF((m_Modul.PositionInMM.X - p_GartedorProjekt.getKleinstenXWertInListeDachEckpuntke() * 1000) / 1000, (m_Modul.PositionInMM.Y - p_GartedorProjekt.getKleinstenYWertInListeDachEckpuntke() * 1000 - GetAusrichtungZuNullpunktY_mm(p_GartedorProjekt.ausrichtungszuNullpunkt)) / 1000))

                    ' Module IDs and names run 0, 1, 2… in ModuleListe order.
                    Dim l_PVModul As New Galnelio.Dachzeichnung.Data.PVModul
                    l_PVModul.ID = l_IndexPVModul
                    l_PVModul.Name = CStr(l_IndexPVModul)
                    l_PVModul.ListeEckpunkteVonLinksUnten_m = l_ListeModulPunkte
                    l_PVModul.Hochkant = l_Hochformat
                    CType(m_dachzeichnung_Dachzeichnung, Galnelio.Dachzeichnung.Data.Dachzeichnung).ListePVModule.Add(l_PVModul)
                    l_IndexPVModul += 1
                Next
            End If

            ' All margins are zeroed because the points were already shifted to the origin. The
            ' hall dimensions pass through CInt, which rounds to the nearest integer with ties
            ' going to even.
            m_dachzeichnung_Dachzeichnung.RandLinks = 0
            m_dachzeichnung_Dachzeichnung.RandOben = 0
            m_dachzeichnung_Dachzeichnung.RandRechts = 0
            m_dachzeichnung_Dachzeichnung.RandUnten = 0
            m_dachzeichnung_Dachzeichnung.HallenBreite_mm = CInt(p_GartedorProjekt.HallenBreite_mm)
            m_dachzeichnung_Dachzeichnung.HallenLaenge_mm = CInt(p_GartedorProjekt.HallenLaenge_mm)
            m_dachzeichnung_Dachzeichnung.HalleAnzeigen = True

            ' The refreshed data is only pushed when the active view is a roof drawing view.
            ' Otherwise it stays in m_dachzeichnung_Dachzeichnung.
            If GetAktiveAnsicht(GetMainFrame(GetHauptdialog())) IsNot Nothing AndAlso TypeOf GetAktiveAnsicht(GetMainFrame(GetHauptdialog())) Is GUI.PVGenerator.UserDachZeichnung Then
                CType(GetAktiveAnsicht(GetMainFrame(GetHauptdialog())), GUI.PVGenerator.UserDachZeichnung).Zeichnung.AktualisiereDach(m_dachzeichnung_Dachzeichnung)
            End If
        End Sub

        ''' <summary>
        ''' Returns whole seconds between 1 January 1970 and the given DateTime, taken as given with
        ''' no time zone conversion. Floor rounds earlier dates down, e.g. 1.5 s before the epoch
        ''' gives -2. CInt throws OverflowException once the seconds leave the Integer range.
        ''' </summary>
        Private Function GetTimestamp(ByVal p_Datetime As DateTime) As Integer
            Dim l_Dauer As TimeSpan
            Dim l_Beginn As DateTime = #1/1/1970#
            l_Dauer = p_Datetime.Subtract(l_Beginn)
            Return CInt(Math.Floor(l_Dauer.TotalSeconds))
        End Function

#End Region

    End Module
End Namespace
