' Places clamps on the roof model, works out how many glass clamps a module needs and generates
' the flashing sheets around the module field. erzeugeBuegelAnPos builds a clamp sized to the
' effective module and files it into one of three lists by variant, unless Me.Buegel already holds
' one within 5 cm. getDachbereich classifies a module by its distance to the roof edges.
' berechneAnzahlGlasBuegel turns that zone into a clamp count from wind suction plus module weight
' against the per-clamp limit, unless manual counts are switched on. erzeugeVerblechung walks all
' modules and adds sheets, built by getVerblechung, wherever a neighbour is missing.
Imports System.Math
Imports Galnelio
Imports Galnelio.Dachzeichnung
Imports Galnelio.Dachzeichnung.Controls
Imports Galnelio.Statik
Imports PVscout.Gestellsystem

Namespace Welvotia.Modulfeld


    Partial Public Class StatischesModulfeldGarleren
        Inherits PVscout.Gestellsystem.StatischesModulfeld

#Region "Bügelbelegung"

        ''' <summary> 
        ''' selektiert (und erzeugt) die Bügel anhand der Bügelbezeichnung in Bezug zu ihren Plänen (Profilplan, Plan mit Glas, Plan mit Bügeln oben)
        ''' </summary>
        Private Sub erzeugeBuegelAnPos(ByVal startPos_cm As PointF,
            ByVal buegelTyp As BuegelVariante) ' Bügeltypcode, der es den Bügelboxen erlaubt zu sehen, ob sie dieses Bügel-SubElement zuordnen.

            Dim neueBuegelposition As PointF = startPos_cm

            ' The clamp size is the effective module size in metres for the current orientation,
            ' multiplied by 100 to give centimetres like the start position.
            Dim neuerBuegel As Buegel = New Buegel(neueBuegelposition, _
                                                   Me.RoofElemente.GetFactor(), _
                                                   Me.RoofElemente, _
                                                   New SizeF(Me.Gestellsystem.ModulAbmessungEffektiv_m(Me.ModulausrichtungHochkant).Width * 100, Me.Gestellsystem.ModulAbmessungEffektiv_m(Me.ModulausrichtungHochkant).Height * 100), _
                                                   buegelTyp)

            ' den neuen Bügel ins Array aufnehmen

            If Me.BuegelSchonVorhanden(neuerBuegel) = False Then

                ' A duplicate is added to no list, and neither is a variant other than PROFIL,
                ' GLAS or OBEN.
                Select Case buegelTyp ' Bügeltypcode 
                    Case BuegelVariante.PROFIL
                        Me.BuegelProfil.Add(neuerBuegel)

                    Case BuegelVariante.GLAS
                        Me.BuegelGlas.Add(neuerBuegel)

                    Case BuegelVariante.OBEN
                        Me.BuegelOben.Add(neuerBuegel)

                End Select

            End If

        End Sub

        ''' <summary>
        ''' checkt ob bereits ein Bügel im Bereich von 5 cm vorhanden ist
        ''' </summary>
        ''' <param name="p_Buegel">zu checkender Bügel</param>
        ''' <returns>true wenn ein Bügel in beiden Richtungen näher als 5 cm liegt, ansonsten false</returns>
        Private Function BuegelSchonVorhanden(ByVal p_Buegel As Buegel) As Boolean
            ' Both axes must differ by less than 5 cm, so dx 4.9 and dy 0 counts as a duplicate,
            ' while dx exactly 5 does not.
            Dim buegel_getestet As Buegel

            For Each buegel_getestet In Me.Buegel

                If Abs(buegel_getestet.positionInCM.X - p_Buegel.positionInCM.X) < 5 AndAlso Abs(buegel_getestet.positionInCM.Y - p_Buegel.positionInCM.Y) < 5 Then
                    Return True
                End If

            Next

            ' An empty Me.Buegel, or one with no clamp close on both axes, gives False.
            Return False
        End Function


        ''' <summary>
        ''' Liefert den Dachbereich, in dem das Modul liegt.
        ''' </summary>
        ''' <param name="p_pvm">Das Modul.</param>
        ''' <returns>Die Bereichskonstante.</returns>
        Private Function getDachbereich(ByVal p_pvm As Galnelio.Dachzeichnung.Controls.PVModul) As Dachbereich

            ' Centimetre edges are multiplied by 10 and the edge distances by 1000, so both sides
            ' of each test are in millimetres. For example, Modulabstand_Piste 0.5 gives 500 mm,
            ' and a module top at 40 cm (400 mm) is then flagged as lying at the upper edge.
            Dim links, oben, rechts, unten As Boolean
            unten = False
            oben = False
            links = False
            rechts = False

            ' Modul liegt am oberen Rand
            If p_pvm.Top_cm * 10 < Me.Modulabstand_Piste * 1000 Then
                oben = True
            End If

            ' Modul liegt am unteren Rand
            If p_pvm.Bottom_cm * 10 > Me.RoofElemente.DachHoehe_mm - Me.Modulabstand_Piste * 1000 Then
                unten = True
            End If

            ' Modul liegt am linken Rand
            If p_pvm.Left_cm * 10 < Me.Modulabstand_Seite * 1000 Then
                links = True
            End If

            ' Modul liegt am rechten Rand
            If p_pvm.Right_cm * 10 > Me.Dach.RasterSize.Width - Me.Modulabstand_Seite * 1000 Then
                rechts = True
            End If

            ' On a PULTDACH the upper and lower edges count alike. Touching only a top/bottom edge
            ' or only a side edge gives RAND_BEREICH, touching both kinds gives EINZUGS_BEREICH,
            ' and touching none gives NORMAL_BEREICH.
            If Me.DatenZeichnung.Dachart = Galnelio.Typ.Dachart.PULTDACH Then

                If (oben OrElse unten) AndAlso Not links AndAlso Not rechts Then
                    Return Dachbereich.RAND_BEREICH
                End If

                If Not oben AndAlso Not unten AndAlso (links OrElse rechts) Then
                    Return Dachbereich.RAND_BEREICH
                End If

                If (oben OrElse unten) AndAlso (links OrElse rechts) Then
                    Return Dachbereich.EINZUGS_BEREICH
                End If

                Return Dachbereich.NORMAL_BEREICH
            End If

            ' On every other roof type the upper edge is ignored. A module at the top-left corner
            ' (oben and links, not unten) is therefore RAND_BEREICH, not EINZUGS_BEREICH.
            If unten AndAlso Not links AndAlso Not rechts Then
                Return Dachbereich.RAND_BEREICH
            End If

            If Not unten AndAlso (links OrElse rechts) Then
                Return Dachbereich.RAND_BEREICH
            End If

            If unten AndAlso (links OrElse rechts) Then
                Return Dachbereich.EINZUGS_BEREICH
            End If

            Return Dachbereich.NORMAL_BEREICH

        End Function

        ''' <summary>
        ''' Berechnung ergibt max. Anzahl Glasbügel in Abhängigkeit der Windböenlasten (Randbereiche)
        ''' </summary>
        Private Function berechneAnzahlGlasBuegel(ByVal p_bereich As Dachbereich) As Integer
            Dim AnzahlBuegel As Integer
            Dim Sogbeiwert, Modulflaeche_m2, Flaechenlast_Nm2, Modullast_N, Modulgewicht_kg, Gewichtslast_Nm2 As Double
            Dim ModuleMasse As List(Of Drawing.Size)
            Dim current_size As Drawing.Size
            Dim modul_SR As ModDatenbankGarleRen.GarleRenModul
            Dim Windlast_Nm2 As Double

            ' The coefficient stays 0, so only weight counts, if p_bereich matches no case below.
            Sogbeiwert = 0

            ' Beiwert abhängig von Dachart und Dachbereich
            If Me.DatenZeichnung.Dachart = Galnelio.Typ.Dachart.PULTDACH Then

                ' Edge and corner zones share the edge coefficient here and in the Else branch, so
                ' they yield the same automatic count.
                Select Case p_bereich
                    Case Dachbereich.NORMAL_BEREICH
                        Sogbeiwert = getSogbeiwertPultdachNormal(Me.DatenZeichnung.Dachneigung)

                    Case Dachbereich.EINZUGS_BEREICH
                        Sogbeiwert = getSogbeiwertPultdachRand(Me.DatenZeichnung.Dachneigung)

                    Case Dachbereich.RAND_BEREICH
                        Sogbeiwert = getSogbeiwertPultdachRand(Me.DatenZeichnung.Dachneigung)

                End Select

            Else

                Select Case p_bereich
                    Case Dachbereich.NORMAL_BEREICH
                        Sogbeiwert = getSogbeiwertNormal(Me.DatenZeichnung.Dachneigung)

                    Case Dachbereich.RAND_BEREICH
                        Sogbeiwert = getSogbeiwertRand(Me.DatenZeichnung.Dachneigung)

                    Case Dachbereich.EINZUGS_BEREICH
                        Sogbeiwert = getSogbeiwertRand(Me.DatenZeichnung.Dachneigung)

                End Select

            End If

            ' Module Masse berücksichtigen
            modul_SR = ModDatenbankGarleRen.getGarleRenModul(Me.Gestellsystem.Modul.Artikelnummer)

            ' Only the first entry is used, so the list must hold at least one size; its values
            ' are millimetres, hence the factor 0.000001 to reach square metres.
            ModuleMasse = ModDatenbankGarleRen.berechneGarlerenModulmasse(Me.Gestellsystem.Modul)
            current_size = ModuleMasse(0)

            ' Millimetertabelle!!!
            Modulflaeche_m2 = current_size.Width * current_size.Height * 0.000001

            Modulgewicht_kg = Me.Gestellsystem.Modul.Gewicht

            If modul_SR IsNot Nothing Then
                ' A module found in the GarleRen catalogue takes its catalogue weight plus a fixed
                ' 3.5 instead of PVModul.Gewicht.
                Modulgewicht_kg = modul_SR.Gewicht_kg + 3.5
            End If

            ' -------------------------- Windlasten -------------------------- 
            Windlast_Nm2 = Me.Gestellsystem.Winddruck_kN_pro_m2 * Sogbeiwert * 1000

            ' Gewicht des Moduls pro Fläche
            Gewichtslast_Nm2 = Modulgewicht_kg * 9.81 / Modulflaeche_m2

            ' Wind in N/m² is the pressure in kN/m² times the suction coefficient times 1000. It
            ' is added to the weight per area, which is mass times 9.81 divided by module area.
            Flaechenlast_Nm2 = Windlast_Nm2 + Gewichtslast_Nm2

            ' Multiplying back by the area makes the weight part plain mass times 9.81. For
            ' example, 1.6 m², 0.5 kN/m² and coefficient 1.2 give 600 N/m²; 20 kg gives 122.6
            ' N/m²; together 722.6 N/m² times 1.6 is 1156.2 N.
            Modullast_N = Flaechenlast_Nm2 * Modulflaeche_m2

            ' Continuing the example, with Buegellimit_N 300 the quotient 3.854 is rounded up to
            ' 4.
            AnzahlBuegel = CInt(Int(Math.Ceiling(Modullast_N / Me.Gestellsystem.Buegellimit_N)))

            ' One is subtracted from the rounded count, so the example returns 3, and any load at
            ' or below the limit returns 0.
            Return AnzahlBuegel - 1
        End Function

        ''' <summary>
        ''' With ManuelleanzahlModulbuegel set, the stored AnzahlNormal is returned without any load
        ''' calculation; otherwise the count comes from the normal-zone coefficient.
        ''' </summary>
        Private Function getAnzahlBuegelNormalBereichFuerBelegung() As Integer


            If Me.Gestellsystem.ManuelleanzahlModulbuegel Then
                Return Me.Gestellsystem.AnzahlNormal
            Else
                Return Me.berechneAnzahlGlasBuegel(Dachbereich.NORMAL_BEREICH)
            End If
        End Function

        Private Function getAnzahlBuegelRandBereichFuerBelegung() As Integer


            If Me.Gestellsystem.ManuelleanzahlModulbuegel Then
                Return Me.Gestellsystem.AnzahlRand
            Else
                Return Me.berechneAnzahlGlasBuegel(Dachbereich.RAND_BEREICH)
            End If
        End Function

        ''' <summary>
        ''' The corner count maps to EINZUGS_BEREICH, which the calculation treats like the edge
        ''' zone, so automatically it equals the edge count.
        ''' </summary>
        Private Function getAnzahlBuegelEckBereichFuerBelegung() As Integer


            If Me.Gestellsystem.ManuelleanzahlModulbuegel Then
                Return Me.Gestellsystem.AnzahlEck
            Else
                Return Me.berechneAnzahlGlasBuegel(Dachbereich.EINZUGS_BEREICH)
            End If
        End Function

#End Region ' Auto Bügelbelegung

#Region "Verblechung"

        ''' <summary>
        ''' erzeugt die Verblechung für alle Module abhängig von ihren Nachbarmodulen
        ''' </summary>
        Private Sub erzeugeVerblechung()

            ' The list holds only the current module's own ID, and every sheet created for that
            ' module receives this same list instance.
            Dim nachbarIDs As List(Of Integer)
            ' alle Module abhaengig von Ihrer Position bewerten
            For Each pvm As Galnelio.Dachzeichnung.Controls.PVModul In PvModule

                ' A new list per module keeps sheets of different modules from sharing one ID
                ' list.
                nachbarIDs = New List(Of Integer)
                nachbarIDs.Add(pvm.ID)

                ' kein linkes und kein oberes Modul: Ecke oben links
                If pvm.LinkeNachbarn.Count = 0 AndAlso pvm.ObereNachbarn.Count = 0 Then

                    ' Sheets above the module are shifted up by their own height and sheets on the
                    ' left are shifted left by their width, so they sit flush against the module's
                    ' top and left edges.
                    Verblechung.Add(getVerblechung(New PointF(pvm.Left_cm, pvm.Top_cm - Me.AnschlussblechObenLinks.Height), Me.AnschlussblechObenLinks, ArtDerVerblechung.AnschlussblechObenLinks, nachbarIDs))

                    Verblechung.Add(getVerblechung(New PointF(pvm.Left_cm - Me.AblaufanschlageckeLinks.Width, pvm.Top_cm), Me.AblaufanschlageckeLinks, ArtDerVerblechung.AblaufanschlageckeLinks, nachbarIDs))

                    Verblechung.Add(getVerblechung(New PointF(pvm.Left_cm - Me.EckblechObenLinks.Width, pvm.Top_cm - Me.EckblechObenLinks.Height), Me.EckblechObenLinks, ArtDerVerblechung.EckblechObenLinks, nachbarIDs))

                End If

                ' kein rechtes und kein oberes Modul: Ecke oben rechts
                If pvm.RechteNachbarn.Count = 0 AndAlso pvm.ObereNachbarn.Count = 0 Then

                    ' The top-right connection sheet is shifted left by its width so that its
                    ' right end lines up with the module's right edge.
                    Verblechung.Add(getVerblechung(New PointF(pvm.Right_cm - Me.AnschlussblechObenRechts.Width, pvm.Top_cm - Me.AnschlussblechObenRechts.Height), Me.AnschlussblechObenRechts, ArtDerVerblechung.AnschlussblechObenRechts, nachbarIDs))

                    Verblechung.Add(getVerblechung(New PointF(pvm.Right_cm, pvm.Top_cm), Me.AblaufanschlageckeRechts, ArtDerVerblechung.AblaufanschlageckeRechts, nachbarIDs))

                    ' This drain sheet starts at the right edge and is raised by its height, so it
                    ' sits beside the top-right connection sheet.
                    Verblechung.Add(getVerblechung(New PointF(pvm.Right_cm, pvm.Top_cm - Me.AblaufblechUntendrunter.Height), Me.AblaufblechUntendrunter, ArtDerVerblechung.AblaufblechUntendrunter, nachbarIDs))

                End If

                ' linkes und rechtes Modul vorhanden, aber kein oberes
                If pvm.LinkeNachbarn.Count > 0 AndAlso pvm.RechteNachbarn.Count > 0 AndAlso pvm.ObereNachbarn.Count = 0 Then

                    ' A top-row module with both side neighbours gets only this plain top sheet. A
                    ' module lacking a side neighbour gets the corner set from the blocks above,
                    ' and a module lacking both side neighbours gets both corner sets.
                    Verblechung.Add(getVerblechung(New PointF(pvm.Left_cm, pvm.Top_cm - Me.AnschlussblechOben.Height), Me.AnschlussblechOben, ArtDerVerblechung.AnschlussblechOben, nachbarIDs))

                End If

                ' oberes Modul vorhanden, linkes Modul fehlt
                If pvm.ObereNachbarn.Count > 0 AndAlso pvm.LinkeNachbarn.Count = 0 Then

                    ' These two blocks need an upper neighbour, which the corner blocks exclude,
                    ' so a module never gets a side drain corner twice.
                    Verblechung.Add(getVerblechung(New PointF(pvm.Left_cm - Me.AblaufanschlageckeLinks.Width, pvm.Top_cm), Me.AblaufanschlageckeLinks, ArtDerVerblechung.AblaufanschlageckeLinks, nachbarIDs))

                End If

                ' oberes Modul vorhanden, rechtes Modul fehlt
                If pvm.ObereNachbarn.Count > 0 AndAlso pvm.RechteNachbarn.Count = 0 Then

                    Verblechung.Add(getVerblechung(New PointF(pvm.Right_cm, pvm.Top_cm), Me.AblaufanschlageckeRechts, ArtDerVerblechung.AblaufanschlageckeRechts, nachbarIDs))

                End If

            Next
        End Sub

        ''' <summary>
        ''' Each sheet is scaled with the roof's current factor. Verblechung is only appended to
        ''' here and in erzeugeVerblechung, never cleared.
        ''' </summary>
        Private Function getVerblechung(ByVal p_StartPos_cm As PointF, ByVal p_Groesse_cm As SizeF, ByVal p_art As ArtDerVerblechung, ByVal p_ModulIDs As List(Of Integer)) As Verblechung

            Return New Verblechung(p_StartPos_cm, _
                                   Me.RoofElemente.GetFactor(), _
                                   Me.RoofElemente, _
                                   p_Groesse_cm, _
                                   p_art, _
                                   p_ModulIDs)
        End Function

#End Region ' Auto Verblechung

    End Class

End Namespace
