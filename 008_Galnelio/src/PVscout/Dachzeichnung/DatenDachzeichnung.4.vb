' Turns the roof drawing's items into closed GraphicsPath polygons, using each item's corner list
' measured from the lower left in metres, and estimates how many modules fit on the roof section.
' Rail paths are built here only for Calnovia mounting systems; every other case goes to the base
' class. Ballast paths are grouped in dictionaries, one by a weight text and one by a marking
' colour. The module estimate combines the section's size, the module's size, the shading spacing,
' the margins and, when enabled, expansion joints. Small helpers classify roof types and build the
' module for the static model.
Imports System.Drawing.Drawing2D
Imports Galnelio.Dachzeichnung.Data
Imports Galnelio.Dachzeichnung
Imports Galnelio.Typ

Namespace PVscout.Dachzeichnung
    Partial Public Class DatenDachzeichnung
        Inherits Galnelio.Dachzeichnung.Data.Dachzeichnung

        ''' <summary>
        ''' For Calnovia mounting systems, main and cross rails come back as the sawn-to-length
        ''' rails built from the fastening points. Every other region type, and every other system,
        ''' is handled by the base class. p_ModuleMitFehlern only matters on that base path.
        ''' </summary>
        Protected Overrides Function getEckpunkteVonLinksUnten_m(ByVal p_ArtDerPunkte As ArtDerRegions, ByVal p_wunschIndex As Integer, Optional ByVal p_ModuleMitFehlern As Boolean = False) As Drawing2D.GraphicsPath()
            Dim liste As List(Of Item) = Nothing
            Dim listeNeu As List(Of GraphicsPath) = Nothing
            Dim index = 0
            Dim pfad As GraphicsPath
            Dim anzahl As Integer

            ' Both conditions must hold to take the rail path here; any other region type, or any
            ' other mounting system, falls through to the base call at the end with the same
            ' arguments.
            If TypeOf Me.BaseGestellsystem Is PVscout.BaseGestellsystem.Calnovia AndAlso (p_ArtDerPunkte = ArtDerRegions.Traeger OrElse p_ArtDerPunkte = ArtDerRegions.Quertraeger) Then
                Select Case p_ArtDerPunkte
                    Case ArtDerRegions.Traeger
                        ' The system's sawn-rails method gets the base carrier rails and the
                        ' fastening points, and its rails are converted to Items, so the loop
                        ' below only needs each Item's corner list.
                        liste = Item.convertToListOfItem(Of Rail)(CType(Me.BaseGestellsystem, PVscout.BaseGestellsystem.Calnovia).getListeSchienenZugesaegt(Me.getGrundTraegerSchienen(), Me.ListeBefestigungspunkte))
                    Case ArtDerRegions.Quertraeger
                        liste = Item.convertToListOfItem(Of Rail)(CType(Me.BaseGestellsystem, PVscout.BaseGestellsystem.Calnovia).getListeQuerschienenZugesaegt(Me.getModulTraegerSchienen(), Me.ListeBefestigungspunkte))
                    Case Else
                        Throw New NotImplementedException
                End Select

                ' A Nothing list gives Nothing, not an empty array, so callers must check for
                ' both.
                If liste Is Nothing Then Return Nothing

                listeNeu = New List(Of GraphicsPath)

                ' anzahl is the last valid index; an empty list gives -1, the loop never runs, and
                ' an empty array is returned.
                anzahl = liste.Count() - 1
                While index <= anzahl
                    ' A wish index of -1 keeps every rail; any other value keeps only that one.
                    ' Example: wish index 2 with 5 rails returns a one-element array with rail 2,
                    ' and a wish index of 7 returns an empty array.
                    If p_wunschIndex <> -1 AndAlso index <> p_wunschIndex Then
                        index += 1
                        Continue While
                    End If

                    pfad = New GraphicsPath()
                    ' AddPolygon closes the figure, so the last corner does not need to repeat the
                    ' first.
                    pfad.AddPolygon(liste(index).ListeEckpunkteVonLinksUnten_m.ToArray())
                    listeNeu.Add(pfad)

                    index += 1
                End While
                Return listeNeu.ToArray()
            End If

            Return MyBase.getEckpunkteVonLinksUnten_m(p_ArtDerPunkte, p_wunschIndex, p_ModuleMitFehlern)
        End Function

        ''' <summary>
        ''' One polygon per horizontal arrow position, in list order; a Nothing list gives Nothing.
        ''' </summary>
        Public Overloads Function getPosHoriPfeileEckpunkteVonLinksUnten_m() As GraphicsPath()
            Dim liste = Me.PosHorizontalePfeile

            If liste Is Nothing Then Return Nothing

            Dim index = 0
            Dim listeNeu As List(Of GraphicsPath) = New List(Of GraphicsPath)
            Dim rail As GraphicsPath

            While index <= liste.Count() - 1
                rail = New GraphicsPath()
                rail.AddPolygon(liste(index).ListeEckpunkteVonLinksUnten_m.ToArray())
                listeNeu.Add(rail)
                index += 1
            End While

            Return listeNeu.ToArray()
        End Function

        ''' <summary>
        ''' Same as the horizontal version, but for the vertical arrow positions.
        ''' </summary>
        Public Overloads Function getPosVertikalePfeileEckpunkteVonLinksUnten_m() As GraphicsPath()
            Dim liste = Me.PosVertikalePfeile

            If liste Is Nothing Then Return Nothing

            Dim index = 0
            Dim listeNeu As List(Of GraphicsPath) = New List(Of GraphicsPath)
            Dim rail As GraphicsPath

            While index <= liste.Count() - 1
                rail = New GraphicsPath()
                rail.AddPolygon(liste(index).ListeEckpunkteVonLinksUnten_m.ToArray())
                listeNeu.Add(rail)
                index += 1
            End While

            Return listeNeu.ToArray()
        End Function

        ''' <summary>
        ''' Groups the module outlines by ballast weight so each group can be drawn and labelled
        ''' together. If any module has no ballast data, the whole result is Nothing, even when the
        ''' others have it; no modules gives an empty dictionary.
        ''' </summary>
        Public Function getBallastGewichtEckpunkteVonLinksUnten_m() As Dictionary(Of String, List(Of GraphicsPath))
            Dim gewichtBallastzuordnung As New Dictionary(Of String, List(Of PVModul))
            For Each p In Me.ListePVModule
                If p.Ballastierung Is Nothing Then
                    Return Nothing
                End If

                ' The weight becomes the dictionary key as text, so equal weights share one group.
                Dim key As String = p.Ballastierung.Ballast_kg

                ' A non-empty addition adds a trailing space, which puts modules with the same
                ' weight but with an addition in their own group: a weight of 20 gives key "20"
                ' without an addition and "20 " with one. A Nothing addition counts as empty in VB
                ' string comparison, so it adds no space.
                If p.Ballastierung.Zusatz <> "" Then
                    key &= " "
                End If

                If Not gewichtBallastzuordnung.ContainsKey(key) Then
                    gewichtBallastzuordnung.Add(key, New List(Of PVModul))
                End If
                gewichtBallastzuordnung(key).Add(p)
            Next

            If gewichtBallastzuordnung Is Nothing Then Return Nothing

            Dim rueckgabeWert As New Dictionary(Of String, List(Of GraphicsPath))
            For Each keyValue As KeyValuePair(Of String, List(Of PVModul)) In gewichtBallastzuordnung
                If Not rueckgabeWert.ContainsKey(keyValue.Key) Then
                    rueckgabeWert.Add(keyValue.Key, New List(Of GraphicsPath))
                End If

                For Each teilelement As PVModul In keyValue.Value
                    Dim rail As GraphicsPath
                    rail = New GraphicsPath()
                    ' The module is cast to Item to reach its corner list in metres from the lower
                    ' left.
                    rail.AddPolygon(CType(teilelement, Item).ListeEckpunkteVonLinksUnten_m.ToArray())
                    rueckgabeWert(keyValue.Key).Add(rail)
                Next
            Next

            Return rueckgabeWert
        End Function

        ''' <summary>
        ''' Works like the weight grouping, keyed by the ballast's marking colour instead, so
        ''' modules with different weights but the same colour share one list. One module without
        ''' ballast data again makes the result Nothing.
        ''' </summary>
        Public Function getBallastFarbeEckpunkteVonLinksUnten_m() As Dictionary(Of Drawing.Color, List(Of GraphicsPath))
            Dim farbeBallastzuordnung As New Dictionary(Of Drawing.Color, List(Of PVModul))
            For Each p As PVModul In Me.ListePVModule
                If p.Ballastierung Is Nothing Then
                    Return Nothing
                End If

                If Not farbeBallastzuordnung.ContainsKey(p.Ballastierung.KennzeichnungsFarbe) Then
                    farbeBallastzuordnung.Add(p.Ballastierung.KennzeichnungsFarbe, New List(Of PVModul))
                End If
                farbeBallastzuordnung(p.Ballastierung.KennzeichnungsFarbe).Add(p)
            Next

            If farbeBallastzuordnung Is Nothing Then Return Nothing

            Dim rueckgabeWert As New Dictionary(Of Drawing.Color, List(Of GraphicsPath))
            For Each keyValue As KeyValuePair(Of Drawing.Color, List(Of PVModul)) In farbeBallastzuordnung
                If Not rueckgabeWert.ContainsKey(keyValue.Key) Then
                    rueckgabeWert.Add(keyValue.Key, New List(Of GraphicsPath))
                End If

                For Each teilelement As PVModul In keyValue.Value
                    Dim rail As GraphicsPath
                    rail = New GraphicsPath()
                    rail.AddPolygon(CType(teilelement, Item).ListeEckpunkteVonLinksUnten_m.ToArray())
                    rueckgabeWert(keyValue.Key).Add(rail)
                Next
            Next

            Return rueckgabeWert
        End Function

        ''' <summary>
        ''' Estimates a module count for the section as a rectangular grid; the result is not taken
        ''' from the drawn module list. With no module type it returns 1, with no mounting system 0,
        ''' and any exception during the estimate also gives 0.
        ''' </summary>
        Public Function getPrognostizierteModulanzahl() As Integer
            Dim dFlaechenBedarf As Decimal = 0
            Dim dLaenge As Decimal = 0
            Dim anzahlModule As Decimal = 0
            Dim sizeParam As Size = New Size()
            Dim dBreite As Decimal = 0

            Dim modul As Galnelio.Artikel.PVModul = Me.getPVModul()
            If modul Is Nothing Then
                Return 1
            End If
            dFlaechenBedarf = modul.Flaeche_qm

            Try
                If Me.BaseGestellsystem IsNot Nothing Then
                    'Berechnung für vertikale Breite und horizontale Länge einer Verschattung
                    sizeParam = New Size(CInt(Me.BaseGestellsystem.getSchattenParameterBreite(False) * 1000), CInt(Me.BaseGestellsystem.getSchattenParameterLaenge(False) * 1000))

                    ' The section's width and length are divided by 1000, the same scale used for
                    ' the module sizes below.
                    Dim dDachpolygonBreite As Decimal = Me.getBreiteGrundTraegerAbschnitt() / 1000
                    Dim dDachpolygonLaenge As Decimal = Me.getLaengeQuertraegerAbschnitt() / 1000

                    ' The first guess is how many modules fit end to end with no gaps or margins,
                    ' so the loops below can only lower it. Rows use the module length against the
                    ' section length, and columns use the module width against the section width.
                    Dim iAnzahlModuleVertikal As Integer = CInt(Math.Truncate(dDachpolygonLaenge / (modul.Modullaenge_mm / 1000)))
                    Dim iAnzahlModuleHorizontal As Integer = CInt(Math.Truncate(dDachpolygonBreite / (modul.Modulbreite_mm / 1000)))

                    If Me.getUnterkonstruktion() IsNot Nothing AndAlso Me.getUnterkonstruktion().MitDehnfugenVertikal AndAlso Me.BaseGestellsystem IsNot Nothing AndAlso Me.BaseGestellsystem.Neigungswinkel = 0 Then
                        ' Occupied length is n module lengths, plus n-1 shading gaps, plus one
                        ' expansion joint per started multiple of the longest rail, and n is
                        ' lowered until that fits inside the length less the bottom and top
                        ' margins. Example: length 10 m, module 1.7 m, gap 0.3 m, margins 0.5 m
                        ' each, so 9 m usable; n starts at 5, and 8.5+1.2 = 9.7 > 9 gives 4;
                        ' 6.8+0.9 = 7.7 fits. With 6 m rails and 0.02 m joints, floor(7.7/6) = 1
                        ' joint gives 7.72, so 4 still fits. Joints are counted here only on a
                        ' roof pitch of 0.
                        While iAnzahlModuleVertikal * (modul.Modullaenge_mm / 1000) + (iAnzahlModuleVertikal - 1) * sizeParam.Height / 1000 + Math.Floor((iAnzahlModuleVertikal * (modul.Modullaenge_mm / 1000) + (iAnzahlModuleVertikal - 1) * (sizeParam.Height / 1000)) / (Me.getUnterkonstruktion().MaxSchienenlaengeVertikal_mm / 1000)) * Me.getUnterkonstruktion().DehnfugeVertikal_mm / 1000 > dDachpolygonLaenge - (Me.getMarginUnten_m + Me.getMarginOben_m)
                            iAnzahlModuleVertikal -= 1
                        End While
                    Else
                        ' Same fitting without joints: n lengths plus n-1 shading gaps must fit
                        ' inside the length less the margins.
                        While iAnzahlModuleVertikal * (modul.Modullaenge_mm / 1000) + (iAnzahlModuleVertikal - 1) * sizeParam.Height / 1000 > dDachpolygonLaenge - (Me.getMarginUnten_m + Me.getMarginOben_m)
                            iAnzahlModuleVertikal -= 1
                        End While
                    End If

                    If Me.getUnterkonstruktion() IsNot Nothing AndAlso Me.getUnterkonstruktion().MitDehnfugenHorizontal Then
                        ' Horizontal counterpart of the joint case, using the module width, the
                        ' shading width, the horizontal rail and joint lengths and the left and
                        ' right margins. Unlike the vertical case, it does not depend on the roof
                        ' pitch.
                        While iAnzahlModuleHorizontal * (modul.Modulbreite_mm / 1000) + (iAnzahlModuleHorizontal - 1) * (sizeParam.Width / 1000) + Math.Floor((iAnzahlModuleHorizontal * (modul.Modulbreite_mm / 1000) + (iAnzahlModuleHorizontal - 1) * (sizeParam.Width / 1000)) / (Me.getUnterkonstruktion().MaxSchienenlaengeHorizontal_mm / 1000)) * Me.getUnterkonstruktion().DehnfugeHorizontal_mm / 1000 > dDachpolygonBreite - (Me.getMarginLinks_m + Me.getMarginRechts_m)
                            iAnzahlModuleHorizontal -= 1
                        End While
                    Else
                        While iAnzahlModuleHorizontal * (modul.Modulbreite_mm / 1000) + (iAnzahlModuleHorizontal - 1) * (sizeParam.Width / 1000) > dDachpolygonBreite - (Me.getMarginLinks_m + Me.getMarginRechts_m)
                            iAnzahlModuleHorizontal -= 1
                        End While
                    End If

                    ' The estimate is rows times columns; any product below 1 becomes 0.
                    anzahlModule = CDec(iAnzahlModuleVertikal * iAnzahlModuleHorizontal)

                    If anzahlModule < 1 Then
                        anzahlModule = 0
                    End If
                End If

                Return CInt(anzahlModule)
            Catch ex As Exception

            End Try

            Return 0
        End Function

        Public Function AuslastungsDlgAnzeigen() As Boolean
            Return Me.Dachart = Dachart.FLACHDACH AndAlso False
        End Function

        Public Function istSchraegdach(ByVal value As Dachart)
            ' Exactly these six roof types count as pitched; any other value, flat roofs included,
            ' gives False.
            If (value = Dachart.KRUEPPELWALMDACH) OrElse (value = Dachart.PULTDACH) OrElse (value = Dachart.SATTELDACH) OrElse (value = Dachart.WALMDACH) OrElse (value = Dachart.SCHLEPPDACH) OrElse (value = Dachart.DREIECKDACH) Then
                Return True
            End If
            Return False
        End Function

        Public Function istFlachDach(ByVal art As Dachart) As Boolean
            ' Only FLACHDACH counts as a flat roof.
            If art = Dachart.FLACHDACH Then
                Return True
            End If
            Return False
        End Function

        Public Function getStatikPvModul(ByVal p_Hochkant As Boolean) As Galnelio.Statik.PVModul
            ' The static model gets the module type, the roof pitch and the
            ' portrait/landscape orientation.
            Return getModul(Me.getPVModul(), Me.DachNeigung_grad, p_Hochkant)
        End Function
    End Class

End Namespace
