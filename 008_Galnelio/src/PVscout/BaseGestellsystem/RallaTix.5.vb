' Part of the RallaTix mounting system, which derives from Dachzeichnung.BaseGestellsystem, this
' code picks an M8 screw article from a module measure and returns module gaps in millimetres for
' each orientation and rail layout. It also cuts roof-plan rails into profile pieces through
' SchienenzuschnittCalnovia and reduces rail GraphicsPaths to centre lines or end markers for
' drawing. The cutting methods add joint counts to the shared counters
' m_AnzahlGrundtraegerVerbinder and m_AnzahlModultraegerVerbinder, chosen by the m_Berechnen
' flags, so set those flags before cutting.
Imports PVscout.Dachzeichnung
Imports Calnovia.Gestellsystem
Imports Galnelio
Imports Galnelio.Interface.Statik
Imports Galnelio.Artikel
Imports System.Drawing.Drawing2D
Imports Galnelio.Dachzeichnung.Data
Imports GalneLio.Konverter
Imports Galnelio.Typ

Namespace PVscout.BaseGestellsystem
Partial Public Class RallaTix
    Inherits Dachzeichnung.BaseGestellsystem

    ''' <summary>
    ''' Picks a screw article by the band that PVModulbreite of the module falls into; with no
    ''' middle clamps and a framed module, a second, lower set of bands applies.
    ''' </summary>
    Private Function getInbusschraubeM8(p_PVModul As Galnelio.Artikel.PVModul, p_AnzahlMittelklemmen As Integer) As Galnelio.Artikel.Artikel

        If p_PVModul Is Nothing Then
            Return Nothing
        End If

        ' An unknown module height gets article 340150, the same article as the highest band
        ' below.
        If istModulhoeheUnbekannt(p_PVModul) Then
            Return ModPVscout.getArtikelAusDB(340150)
        End If

        ' Each branch tests the upper band first, then the clamp-free framed band. For example, a
        ' value of 33 yields 340174 in any case, while 15 yields 340174 only with zero middle
        ' clamps and Rahmen = RAHMEN; with clamps it reaches no branch.
        If (PVModulbreite(p_PVModul) >= 31 AndAlso PVModulbreite(p_PVModul) <= 35) OrElse (p_AnzahlMittelklemmen = 0 AndAlso PVModulbreite(p_PVModul) >= 13 AndAlso PVModulbreite(p_PVModul) <= 17 AndAlso p_PVModul.Rahmen = PVModulrahmen.RAHMEN) Then
            Return ModPVscout.getArtikelAusDB(340174)
        ElseIf (PVModulbreite(p_PVModul) >= 36 AndAlso PVModulbreite(p_PVModul) <= 40) OrElse (p_AnzahlMittelklemmen = 0 AndAlso PVModulbreite(p_PVModul) >= 18 AndAlso PVModulbreite(p_PVModul) <= 22 AndAlso p_PVModul.Rahmen = PVModulrahmen.RAHMEN) Then
            Return ModPVscout.getArtikelAusDB(340198)
        ElseIf (PVModulbreite(p_PVModul) >= 41 AndAlso PVModulbreite(p_PVModul) <= 45) OrElse (p_AnzahlMittelklemmen = 0 AndAlso PVModulbreite(p_PVModul) >= 23 AndAlso PVModulbreite(p_PVModul) <= 27 AndAlso p_PVModul.Rahmen = PVModulrahmen.RAHMEN) Then
            Return ModPVscout.getArtikelAusDB(340222)
        ElseIf (PVModulbreite(p_PVModul) >= 46 AndAlso PVModulbreite(p_PVModul) <= 51) OrElse (p_AnzahlMittelklemmen = 0 AndAlso PVModulbreite(p_PVModul) >= 28 AndAlso PVModulbreite(p_PVModul) <= 30 AndAlso p_PVModul.Rahmen = PVModulrahmen.RAHMEN) Then
            Return ModPVscout.getArtikelAusDB(340150)
        End If

        ' Values outside every band give Nothing, so callers must handle a missing article.
        Return Nothing

    End Function


    ''' <summary>
    ''' Always returns Nothing; the Obsolete attribute makes any caller raise a compiler warning.
    ''' </summary>
    <Obsolete("mal schauen ob mans braucht")>
    Public Function getGrundProfil() As IProfil

        Return Nothing
    End Function

    <Obsolete("mal schauen ob mans braucht")>
    Public Function getQuerProfil() As IProfil

        Return Nothing
    End Function

    ''' <summary>
    ''' Without RO coordinates the gap is 12. With only base rails, horizontal rails give twice
    ''' PVModulbreite of the coordinates and other rails give 10; otherwise portrait modules get the
    ''' doubled value. For example, a PVModulbreite of 15 gives 30.
    ''' </summary>
    Public Overrides Function getAbstandPVModuleHorizontal_mm(p_istHochkant As Boolean, p_PVModul As Galnelio.Artikel.PVModul) As Single
        If Me.getROKoordinaten(p_PVModul) Is Nothing Then
            Return 12
        End If

        If Me.NurGrundschiene = True Then
            If Me.SchienenHorizontal Then
                Return PVModulbreite(Me.getROKoordinaten(p_PVModul)) * 2
            End If
            Return 10
        End If

        If p_istHochkant Then
            Return PVModulbreite(Me.getROKoordinaten(p_PVModul)) * 2
        End If

        Return 10
    End Function

    ''' <summary>
    ''' Mirrors the horizontal method: for each case the doubled value and 10 trade axes, while
    ''' missing coordinates still give 12.
    ''' </summary>
    Public Overrides Function getAbstandPVModuleVertikal_mm(p_istHochkant As Boolean, p_PVModul As Galnelio.Artikel.PVModul) As Single

        If Me.getROKoordinaten(p_PVModul) Is Nothing Then
            Return 12
        End If

        If Me.NurGrundschiene = True Then
            If Me.SchienenHorizontal Then
                Return 10
            End If
            Return PVModulbreite(Me.getROKoordinaten(p_PVModul)) * 2
        End If

        If p_istHochkant Then
            Return 10
        End If

        Return PVModulbreite(Me.getROKoordinaten(p_PVModul)) * 2

    End Function

    ''' <summary>
    ''' Each rail is converted to an IProfil and cut into pieces no shorter than
    ''' c_minimaleSchienenLaenge, preferring p_BevorzugteSchiene.
    ''' </summary>
    Protected Function berechneListeIProfilZugesaegt(p_ListeSchienen As List(Of Galnelio.Dachzeichnung.Data.Rail), p_BevorzugteSchiene As IProfil, p_nurStangenWare As Boolean) As List(Of IProfil)

        Dim re As New List(Of IProfil)

        For Each it As Galnelio.Dachzeichnung.Data.Item In p_ListeSchienen
            Dim listeIProfil As New List(Of IProfil)
            listeIProfil = SchienenzuschnittCalnovia.getSchienenzuschnitt(konvertiereRailOderCrossrailZuIProfil(it), p_nurStangenWare, c_minimaleSchienenLaenge, p_BevorzugteSchiene)

            ' Joining n pieces needs n - 1 connectors, so a rail cut into 3 pieces adds 2. The
            ' base-rail flag takes precedence over the module-rail flag. Counters are only added
            ' to, never reset, and an empty cut result subtracts one.
            If Me.m_BerechnenGrundtraegerVerbinder Then
                m_AnzahlGrundtraegerVerbinder += listeIProfil.Count - 1
            ElseIf Me.m_BerechnenModultraegerVerbinder Then
                m_AnzahlModultraegerVerbinder += listeIProfil.Count - 1
            End If

            ' Clones are returned, so changing the result does not touch the objects the cutter
            ' returned.
            For Each profil In listeIProfil
                re.Add(CType(profil.Clone, IProfil))
            Next
        Next
        Return re
    End Function


    ''' <summary>
    ''' Cuts each rail like the method above but gives back Rail items placed along the original
    ''' rail. Joint counters are not touched here.
    ''' </summary>
    Protected Function berechneListeDachzeichnungItemZugesaegt(p_ListeSchienen As List(Of Galnelio.Dachzeichnung.Data.Rail), p_WechselErlaubt As Boolean, p_BevorzugteSchiene As IProfil, p_nurStangenWare As Boolean) As List(Of Galnelio.Dachzeichnung.Data.Rail)

        Dim re As New List(Of Galnelio.Dachzeichnung.Data.Rail)

        Dim wechseln As Boolean = False
        For Each it As Galnelio.Dachzeichnung.Data.Item In p_ListeSchienen
            Dim listeIProfil As List(Of IProfil)
            listeIProfil = SchienenzuschnittCalnovia.getSchienenzuschnitt(konvertiereRailOderCrossrailZuIProfil(it), p_nurStangenWare, c_minimaleSchienenLaenge, p_BevorzugteSchiene)

            ' The nested swap pass sorts pieces ascending when wechseln is False and descending
            ' when True. Toggling after each rail makes successive rails alternate, so their
            ' joints are staggered.
            If p_WechselErlaubt Then
                'Mal schauen, wie es dann funktioniert
                For i = 0 To listeIProfil.Count - 1
                    For j = 0 To listeIProfil.Count - 1
                        If wechseln = False Then
                            If listeIProfil.Item(i).Laenge_m < listeIProfil.Item(j).Laenge_m Then
                                Dim tmp As IProfil = listeIProfil.Item(i)
                                listeIProfil.Item(i) = listeIProfil.Item(j)
                                listeIProfil.Item(j) = tmp
                            End If
                        Else
                            If listeIProfil.Item(i).Laenge_m > listeIProfil.Item(j).Laenge_m Then
                                Dim tmp As IProfil = listeIProfil.Item(i)
                                listeIProfil.Item(i) = listeIProfil.Item(j)
                                listeIProfil.Item(j) = tmp
                            End If
                        End If
                    Next
                Next
                ' The toggle comes before placement, so an ascending rail is laid out backwards
                ' from its end and a descending one forwards from 0. Rail 5 m cut into 3 and 2:
                ' first rail puts 2 at 0 and 3 at 2, the next puts 3 at 0 and 2 at 3.
                wechseln = Not wechseln
            End If


            ' Offset along the original rail, passed to the converter as the start of each piece.
            Dim referenzindex As Single = 0
            If wechseln = True Then
                ' Backward layout starts at the rail length and subtracts each piece before
                ' placing it, so the last piece ends exactly at the rail end.
                referenzindex = TryCast(it, Galnelio.Dachzeichnung.Data.Rail).SchienenLaenge_m
                For h = listeIProfil.Count - 1 To 0 Step -1
                    referenzindex -= CType(listeIProfil.Item(h).Laenge_m, Single)
                    Dim it2 As Item = konvertiereIProfilZuRailOderCrossrailVonGrundschiene(it, listeIProfil.Item(h), referenzindex)
                    re.Add(it2)
                Next
            Else
                ' Without alternation wechseln stays False, and pieces keep the cutter's order and
                ' run forward from 0.
                For Each ip In listeIProfil
                    Dim it2 As Item = konvertiereIProfilZuRailOderCrossrailVonGrundschiene(it, ip, referenzindex)
                    referenzindex += CSng(ip.Laenge_m)
                    re.Add(it2)
                Next
            End If

        Next

        Return re

    End Function

    ''' <summary>
    ''' Replaces each cross-rail path by a horizontal line through the middle of its bounding box,
    ''' spanning the full X extent. Points (0,0) and (10,2) become the line from (0,1) to (10,1),
    ''' stored as a flat four-point polygon.
    ''' </summary>
    Public Function getListeQuerschienenGraphicsPath(arrQuerSchienen() As GraphicsPath) As List(Of GraphicsPath)

        Dim l As New List(Of GraphicsPath)

        For Each gpath As Drawing2D.GraphicsPath In arrQuerSchienen

            Dim maxX As Single = Single.MinValue
            Dim minX As Single = Single.MaxValue
            Dim maxY As Single = Single.MinValue
            Dim minY As Single = Single.MaxValue
            ' A path with no points leaves the sentinel MinValue and MaxValue bounds in place.
            For Each p As PointF In gpath.PathPoints
                If p.X > maxX Then
                    maxX = p.X
                End If
                If p.X < minX Then
                    minX = p.X
                End If

                If p.Y > maxY Then
                    maxY = p.Y
                End If
                If p.Y < minY Then
                    minY = p.Y
                End If

            Next

            'Mittlere y Koordinate
            Dim mittlereY As Single = (maxY + minY) / 2

            'Schiene als Rechteck
            Dim listeP As New List(Of PointF)
            With listeP
                .Add(New PointF(minX, mittlereY))
                .Add(New PointF(maxX, mittlereY))
                .Add(New PointF(maxX, mittlereY))
                .Add(New PointF(minX, mittlereY))
            End With

            Dim gpath2 As New Drawing2D.GraphicsPath
            gpath2.AddPolygon(listeP.ToArray)
            l.Add(gpath2)

        Next


        Return l
    End Function

    ''' <summary>
    ''' Vertical counterpart of the cross-rail method: the line runs at the mid X from minY to maxY.
    ''' </summary>
    Public Function getListeSchienenGraphicsPath(arrSchienen() As GraphicsPath) As List(Of GraphicsPath)

        Dim l As New List(Of GraphicsPath)

        For Each gpath As Drawing2D.GraphicsPath In arrSchienen

            Dim maxX As Single = Single.MinValue
            Dim minX As Single = Single.MaxValue
            Dim maxY As Single = Single.MinValue
            Dim minY As Single = Single.MaxValue
            For Each p As PointF In gpath.PathPoints
                If p.X > maxX Then
                    maxX = p.X
                End If
                If p.X < minX Then
                    minX = p.X
                End If


                If p.Y > maxY Then
                    maxY = p.Y
                End If
                If p.Y < minY Then
                    minY = p.Y
                End If
            Next

            'Mittlere x Koordinate
            Dim mittlereX As Single = (maxX + minX) / 2

            Dim listeP As New List(Of PointF)
            With listeP
                .Add(New PointF(mittlereX, minY))
                .Add(New PointF(mittlereX, maxY))
                .Add(New PointF(mittlereX, maxY))
                .Add(New PointF(mittlereX, minY))
            End With

            Dim gpath2 As New Drawing2D.GraphicsPath
            gpath2.AddPolygon(listeP.ToArray)
            l.Add(gpath2)

        Next


        Return l
    End Function

    ''' <summary>
    ''' Makes two small triangular end markers per cross rail, so the result holds twice as many
    ''' paths, left before right for each input.
    ''' </summary>
    Public Function getListeRandanschlagZweilagig_GraphicsPath(ByVal arrQuerSchienen() As GraphicsPath) As List(Of GraphicsPath)
        Dim l As New List(Of GraphicsPath)

        For Each gpath As Drawing2D.GraphicsPath In arrQuerSchienen

            Dim maxX As Single = Single.MinValue
            Dim minX As Single = Single.MaxValue
            Dim maxY As Single = Single.MinValue
            Dim minY As Single = Single.MaxValue
            For Each p As PointF In gpath.PathPoints
                If p.X > maxX Then
                    maxX = p.X
                End If
                If p.X < minX Then
                    minX = p.X
                End If
                If p.Y > maxY Then
                    maxY = p.Y
                End If
                If p.Y < minY Then
                    minY = p.Y
                End If
            Next

            'Mittlere y Koordinate
            Dim mittlereY As Single = (maxY + minY) / 2

            ' Each marker has its tip on the rail end at mid-height and a base 0.1 units outward.
            ' With minX 0 and mittlereY 1, the points are (0,1), (-0.1,0.9) and (-0.1,1.1).
            Dim gpb As New GraphicsPath
            Dim listeP As List(Of PointF)

            'links
            listeP = New List(Of PointF)
            With listeP
                .Add(New PointF(minX, mittlereY))
                .Add(New PointF(minX - 0.1, mittlereY - 0.1))
                .Add(New PointF(minX - 0.1, mittlereY + 0.1))
            End With
            gpb.AddPolygon(listeP.ToArray)
            l.Add(gpb)

            'rechts
            gpb = New GraphicsPath
            listeP = New List(Of PointF)
            With listeP
                .Add(New PointF(maxX, mittlereY))
                .Add(New PointF(maxX + 0.1, mittlereY - 0.1))
                .Add(New PointF(maxX + 0.1, mittlereY + 0.1))
            End With
            gpb.AddPolygon(listeP.ToArray)
            l.Add(gpb)

        Next

        Return l

    End Function


End Class

End Namespace
