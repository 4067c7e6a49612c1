' Supplies the Calnovia mounting system with plan and article lookups, profile choices, module gap
' sizes, rail cutting and drawing helpers. Article lookups map a module's frame type and
' thickness, or a fixed number, to an article loaded through ModPVscout.getArtikelAusDB. The two
' gap methods return mirrored values that depend on the mounting direction and on a HahnenTritt
' object for the module. Both rail-cutting methods send each rail through
' SchienenzuschnittCalnovia.getSchienenzuschnitt with the same minimum length. One returns cloned
' profiles and adds to connector counters in class fields, whose flags must be set before the
' call; the other turns the pieces back into positioned rails. The two GraphicsPath methods reduce
' each input path to a flat centerline shape.
Imports PVscout.Dachzeichnung
Imports Galnelio
Imports Galnelio.Dachzeichnung.Data
Imports Galnelio.Artikel
Imports Galnelio.[Interface].Statik
Imports Galnelio.Typ
Imports Galnelio.Dachzeichnung.FrameGestellsystem.Grounded.Rectangular.Calnovia
Imports System.Drawing.Drawing2D
Imports Galnelio.Artikel.Tools

Namespace PVscout.BaseGestellsystem
Partial Public Class Calnovia
    Inherits PVscout.Dachzeichnung.BaseGestellsystem


    ''' <summary>
    ''' Erzeugt den Plan Inbusschraube(n) M8 alle Sorten in der dazugehörigen Montageanleitung
    ''' </summary>
    ''' <param name="p_PVModul"></param>
    ''' <param name="p_AnzahlMittelklemmen"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function getInbusschraubeM8(ByVal p_PVModul As Galnelio.Artikel.PVModul, ByVal p_AnzahlMittelklemmen As Integer) As Galnelio.Artikel.Artikel

        ' Returns Nothing for a missing module, for any frame type other than RAHMEN, and for
        ' framed modules 51 mm or thicker, so callers must handle a missing screw article.
        If p_PVModul Is Nothing Then

            Return Nothing

        ElseIf p_PVModul.Modulrahmen = PVModulrahmen.RAHMEN Then

            ' Thickness is compared as Decimal against ascending limits (below 35, below 46, below
            ' 51 mm), so the first matching band wins.
            If CDec(p_PVModul.Dicke_mm) < 35 Then

                Return ModPVscout.getArtikelAusDB(340174)

            ElseIf CDec(p_PVModul.Dicke_mm) < 46 Then
                ' In the 35 to 46 mm band the article depends on whether any middle clamps are
                ' used; e.g. 40 mm with 0 clamps loads 340222, and with 4 clamps loads 340150.
                If p_AnzahlMittelklemmen = 0 Then
                    Return ModPVscout.getArtikelAusDB(340222)
                Else
                    Return ModPVscout.getArtikelAusDB(340150)
                End If

            ElseIf CDec(p_PVModul.Dicke_mm) < 51 Then
                ' In the 46 to 51 mm band only the case without middle clamps has an article; with
                ' clamps the result is Nothing.
                If p_AnzahlMittelklemmen = 0 Then
                    Return ModPVscout.getArtikelAusDB(340222)
                Else
                    Return Nothing
                End If

            End If

        End If
        Return Nothing
    End Function

    ''' <summary>
    ''' Erzeugt den Plan Austrückschema-Autokalkulator
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function getAusdruckSchemabildAutokalkulator() As Galnelio.Artikel.Artikel
        ' Returns whatever the database lookup yields for this fixed article number, with no
        ' dependence on the roof or module.
        Return ModPVscout.getArtikelAusDB(399264)
    End Function

    ''' <summary>
    ''' Erzeugt den Plan Montageanleitung Standard-Schrägdach/Flachdach
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function getMontageanleitungStandardSchraegdachFlachdach() As Galnelio.Artikel.Artikel
        Return ModPVscout.getArtikelAusDB(399284)
    End Function

    ''' <summary>
    ''' Erzeugt den Plan Produktblatt/Anwendungshinweise Profilverbinder
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function getProfilverbinderProduktblattAnwendungshinweise() As Galnelio.Artikel.Artikel
        Return ModPVscout.getArtikelAusDB(399304)
    End Function

    ''' <summary>
    ''' Erzeugt den Plan Systemstatik Grundausführung Schrägdach
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function getSystemstatikGrundausfuehrungSchraegdach() As Galnelio.Artikel.Artikel
        Return ModPVscout.getArtikelAusDB(399324)
    End Function

    ''' <summary>
    ''' Erzeugt den Plan Systemstatik Grundausführung Flachdach
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function getSystemstatikGrundausfuehrungFlachdach() As Galnelio.Artikel.Artikel
        Return ModPVscout.getArtikelAusDB(399340)
    End Function

    ''' <summary>
    ''' Erzeugt den Plan Endkappen für Solo Profi Plus
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function getEndkappenFuerSoloProfiPlus() As Galnelio.Artikel.Artikel

        Return ModPVscout.getArtikelAusDB(399360)
    End Function
    ''' <summary>
    ''' liefert das Grundprofil
    ''' </summary>
    ''' <returns>das Grundprofil</returns>
    ''' <remarks></remarks>
    Public Function getGrundProfil() As [Interface].Statik.IProfil
        ' QUER and HOCH both use the current TraegerProfilArt; the direction is tested through the
        ' field here but through the Montagerichtung property for the Solo cases.
        If m_Montagerichtung = Montagerichtung.QUER Then

            Return TraegerProfilPlugin.getIProfilMitHoeheklasse(TraegerProfilArt)

        ElseIf m_Montagerichtung = Montagerichtung.HOCH Then

            Return TraegerProfilPlugin.getIProfilMitHoeheklasse(TraegerProfilArt)

        ElseIf istSolo_05(Montagerichtung) Then
            ' Solo 05 ignores TraegerProfilArt and always requests the SOLO_05 profile type.
            Return TraegerProfilPlugin.getIProfilMitHoeheklasse(Global.Calnovia.Typ.TraegerProfilArt.SOLO_05)

        ElseIf istSoloProfiPlus(Montagerichtung) Then

            Return TraegerProfilPlugin.getIProfilMitHoeheklasse(TraegerProfilArt)

        End If

        ' Reached for any mounting direction not matched above.
        Return Nothing

    End Function

    ''' <summary>
    ''' liefert das Querprofil
    ''' </summary>
    ''' <returns>das Querprofil</returns>
    ''' <remarks></remarks>
    Public Function getQuerProfil() As [Interface].Statik.IProfil
        ' Unlike getGrundProfil, Solo directions get no cross profile; only QUER and HOCH do.
        If m_Montagerichtung = Montagerichtung.QUER Then

            Return TraegerProfilPlugin.getIProfilMitHoeheklasse(TraegerProfilArt)

        ElseIf m_Montagerichtung = Montagerichtung.HOCH Then

            Return TraegerProfilPlugin.getIProfilMitHoeheklasse(TraegerProfilArt)
        Else

            Return Nothing
        End If
    End Function

    Public Overrides Function getAbstandPVModuleHorizontal_mm(ByVal p_istHochkant As Boolean, ByVal p_PVModul As Galnelio.Artikel.PVModul) As Single
        ' Without a HahnenTritt for the module, a fixed 12 mm gap is used regardless of direction
        ' or orientation.
        If getHahnenTritt(p_PVModul) Is Nothing Then
            Return 12
        End If

        ' Cross mounting decides by the BL variant alone and ignores p_istHochkant.
        If istQuerMontage() Then

            If Not IstQuerBL_Ausfuehrung(Me) Then

                Return 10

            End If

            ' Half the module node spacing, e.g. ModulKnotenabstand_mm 30 gives 15 mm.
            Return CSng(getHahnenTritt(p_PVModul).ModulKnotenabstand_mm / 2)

        End If

        ' Outside cross mounting, landscape modules get 10 mm and upright modules get half the
        ' node spacing.
        If Not p_istHochkant Then

            Return 10

        End If
        Return CSng(getHahnenTritt(p_PVModul).ModulKnotenabstand_mm / 2)
    End Function
    ''' <summary>
    ''' Mirrors the horizontal gap: wherever getAbstandPVModuleHorizontal_mm returns 10 mm, this
    ''' returns half the node spacing, and the reverse, with the same 12 mm fallback.
    ''' </summary>
    Public Overrides Function getAbstandPVModuleVertikal_mm(ByVal p_istHochkant As Boolean, ByVal p_PVModul As Galnelio.Artikel.PVModul) As Single
        If getHahnenTritt(p_PVModul) Is Nothing Then
            Return 12
        End If

        If istQuerMontage() Then

            If Not IstQuerBL_Ausfuehrung(Me) Then Return CSng(getHahnenTritt(p_PVModul).ModulKnotenabstand_mm / 2)

            Return 10

        End If

        If Not p_istHochkant Then

            Return CSng(getHahnenTritt(p_PVModul).ModulKnotenabstand_mm / 2)

        End If

        Return 10

    End Function

    ''' <summary>
    ''' Berechnet die Schienenzuschnitte und für ein gegebenes Dach und ermittelt
    ''' die Gesamtliste der Original Iprofile. Die Profile werden als Kopie geliefert.
    ''' Wenn nötig werden Profile zugeschnitten.
    ''' </summary>
    ''' <param name="p_ListeSchienen">Liste der Schienen</param>
    ''' <param name="p_BevorzugteSchiene">Schiene, die bevorzugt verarbeitet wird</param>
    ''' <param name="p_nurStangenWare">Nur Stangenware verwenden</param>
    ''' <value>Liefert die Liste der Schienen.</value>
    ''' <returns>Returns the meaning of this property.</returns>
    ''' <remarks></remarks>
    Protected Function berechneListeIProfilZugesaegt(ByVal p_ListeSchienen As List(Of Galnelio.Dachzeichnung.Data.Rail), p_BevorzugteSchiene As [Interface].Statik.IProfil, p_nurStangenWare As Boolean) As List(Of [Interface].Statik.IProfil)
        ' Collects clones of every cut piece of every input rail, in input order.
        Dim alleRails As New List(Of [Interface].Statik.IProfil)
        For Each tempRail As Galnelio.Dachzeichnung.Data.Item In p_ListeSchienen

            Dim temListeProfile As New List(Of [Interface].Statik.IProfil)
            ' Each rail is converted to a profile and cut with the minimum length
            ' c_minimaleSchienenLaenge, the preferred profile p_BevorzugteSchiene and the
            ' bar-stock-only flag.
            temListeProfile = Global.Calnovia.Gestellsystem.SchienenzuschnittCalnovia.getSchienenzuschnitt(Galnelio.Konverter.konvertiereRailOderCrossrailZuIProfil(DirectCast(tempRail, Galnelio.Dachzeichnung.Data.Rail)), p_nurStangenWare, c_minimaleSchienenLaenge, p_BevorzugteSchiene)
            ' Joining n pieces needs n-1 connectors, e.g. a rail cut into 3 pieces adds 2; the
            ' counters are only added to here, never reset, and the base-rail flag takes
            ' precedence if both flags are set.
            If m_BerechnenGrundtraegerVerbinder Then
                m_AnzahlGrundtraegerVerbinder += temListeProfile.Count - 1
            ElseIf m_BerechnenModultraegerVerbinder Then
                m_AnzahlModultraegerVerbinder += temListeProfile.Count - 1
            End If

            For Each iProfil In temListeProfile
                ' Each piece is cast to ICloneable and its Clone is added, so a piece that does
                ' not implement ICloneable raises an InvalidCastException.
                alleRails.Add(CType(CType(iProfil, ICloneable).Clone, [Interface].Statik.IProfil))
            Next

        Next

        Return alleRails
    End Function

    ''' <summary>
    ''' Berechnet die Schienenzuschnitte eins gegeben Dach.
    ''' Wenn nötig werden Profile zugeschnitten.
    ''' </summary>
    ''' <param name="p_ListeSchienen">Liste der Schienen</param>
    ''' <param name="p_BevorzugteSchiene">Schiene, die bevorzugt verarbeitet wird</param>
    ''' <param name="p_WechselErlaubt">Es kann ein Wechsel der Profile festgestellt werden, z.B. Die einzelnen
    ''' Profile werden auf dem Dach so hingelegt, dass keine Reste übrig bleiben, auch wenn dafür Profile umgetauscht werden</param>
    ''' <param name="p_nurStangenWare">Nur Stangenware verwenden</param>
    ''' <value>Ersetzt in den Schienen die Original-Items durch Kopien des Modell Dach Items</value>
    ''' <returns>Returns the meaning of this property.</returns>
    ''' <remarks></remarks>
    Protected Function berechneListeDachzeichnungItemZugesaegt(ByVal p_ListeSchienen As List(Of Galnelio.Dachzeichnung.Data.Rail), p_WechselErlaubt As Boolean, p_BevorzugteSchiene As [Interface].Statik.IProfil, p_nurStangenWare As Boolean) As List(Of Galnelio.Dachzeichnung.Data.Rail)
        Dim alleRails As New List(Of Galnelio.Dachzeichnung.Data.Rail)
        ' from_max chooses whether a rail's pieces are laid from the rail start or backward from
        ' its end, and it alternates between rails only when swapping is allowed.
        Dim from_max As Boolean = False

        For Each tempRail As Galnelio.Dachzeichnung.Data.Item In p_ListeSchienen

            Dim temListeProfile As List(Of [Interface].Statik.IProfil)

            temListeProfile = Global.Calnovia.Gestellsystem.SchienenzuschnittCalnovia.getSchienenzuschnitt(Galnelio.Konverter.konvertiereRailOderCrossrailZuIProfil(DirectCast(tempRail, Galnelio.Dachzeichnung.Data.Rail)), p_nurStangenWare, c_minimaleSchienenLaenge, p_BevorzugteSchiene)

            ' The full i-by-j double loop swaps whenever element i is shorter than element j,
            ' which sorts the pieces by ascending length; the branch with the > test sorts them
            ' descending.
            If p_WechselErlaubt Then

                For i As Integer = 0 To temListeProfile.Count - 1
                    For j As Integer = 0 To temListeProfile.Count - 1

                        If Not from_max Then
                            If temListeProfile(i).Laenge_m < temListeProfile(j).Laenge_m Then

                                Dim tmp_Iprofil As [Interface].Statik.IProfil = temListeProfile(i)

                                temListeProfile(i) = temListeProfile(j)
                                temListeProfile(j) = tmp_Iprofil

                            End If

                        Else
                            If temListeProfile(i).Laenge_m > temListeProfile(j).Laenge_m Then

                                Dim tmp_Iprofil As [Interface].Statik.IProfil = temListeProfile(i)

                                temListeProfile(i) = temListeProfile(j)
                                temListeProfile(j) = tmp_Iprofil

                            End If
                        End If
                    Next
                Next
                ' Flipping after each rail makes consecutive rails alternate; e.g. pieces of 1, 2
                ' and 3 m on a 6 m rail: the first rail sorts ascending and lays backward, giving
                ' 1 at 0, 2 at 1 and 3 at 3; the next sorts descending and lays forward, giving 3
                ' at 0, 2 at 3 and 1 at 5, so the joints are staggered.
                from_max = Not from_max
            End If

            ' Without swapping, from_max stays False and every rail's pieces are laid forward from
            ' 0 in the cutter's order.
            Dim start As Single = 0
            If from_max Then
                ' Backward placement starts at the rail's full length and subtracts each piece
                ' before placing it, so the last piece ends at the rail end and the walk reaches 0
                ' only when the pieces add up to the rail length.
                start = CSng(TryCast(tempRail, Galnelio.Dachzeichnung.Data.Rail).SchienenLaenge_m)
                For i As Integer = temListeProfile.Count - 1 To 0 Step -1
                    start = start - temListeProfile(i).Laenge_m
                    ' Each piece becomes a rail item built from the original rail, with start as
                    ' its offset along it.
                    Dim tmp_item As Galnelio.Dachzeichnung.Data.Item = Konverter.konvertiereIProfilZuRailOderCrossrailVonGrundschiene(DirectCast(tempRail, Galnelio.Dachzeichnung.Data.Rail), temListeProfile(i), start)
                    alleRails.Add(CType(tmp_item, Galnelio.Dachzeichnung.Data.Rail))
                Next
            Else

                For Each iProfil In temListeProfile
                    ' Forward placement converts first and then advances start by the piece
                    ' length, so each piece begins where the previous one ended.
                    Dim tmp_item As Galnelio.Dachzeichnung.Data.Item = Konverter.konvertiereIProfilZuRailOderCrossrailVonGrundschiene(DirectCast(tempRail, Galnelio.Dachzeichnung.Data.Rail), iProfil, start)
                    start = start + iProfil.Laenge_m
                    alleRails.Add(CType(tmp_item, Galnelio.Dachzeichnung.Data.Rail))
                Next

            End If

        Next

        Return alleRails

    End Function

    ''' <summary>
    '''  Liste von Graphikelementen der zu den Schienen gehoerenden Querschienen als GraphicsPath Element
    ''' </summary>
    ''' <param name="arrQuerSchienen">Liste der Schienen</param>
    ''' <value></value>
    ''' <returns>Returns the meaning of this property.</returns>
    ''' <remarks></remarks>
    Public Function getListeQuerschienenGraphicsPath(ByVal arrQuerSchienen As GraphicsPath()) As List(Of GraphicsPath)

        ' One new path is produced per input path, in the same order.
        Dim graphicsPathList As New List(Of GraphicsPath)

        For Each schienenPath In arrQuerSchienen
            ' xMin starts at the lowest Single and takes any larger X, so after the loop it holds
            ' the largest X while xMax holds the smallest; the midpoint and the span are
            ' unaffected by this naming.
            Dim xMin As Single = Single.MinValue
            Dim xMax As Single = Single.MaxValue
            Dim yMin As Single = Single.MinValue
            Dim yMax As Single = Single.MaxValue

            For Each pint In schienenPath.PathPoints
                If pint.X > xMin Then
                    xMin = pint.X
                End If
                If pint.X < xMax Then
                    xMax = pint.X
                End If
                If pint.Y > yMin Then
                    yMin = pint.Y
                End If
                If pint.Y < yMax Then
                    yMax = pint.Y
                End If
            Next

            ' Vertical center of the bounding box, e.g. Y from 100 to 140 gives 120.
            Dim yMid As Single = (yMin + yMax) / 2

            Dim points As New List(Of PointF)
            ' Four points on one horizontal line through the center cover the path's full X range,
            ' so the polygon has no area and traces the cross rail's centerline.
            points.Add(New PointF(xMax, yMid))
            points.Add(New PointF(xMin, yMid))
            points.Add(New PointF(xMin, yMid))
            points.Add(New PointF(xMax, yMid))

            Dim graphicsPath2 As New GraphicsPath
            ' The new GraphicsPath objects are not disposed here, so the returned paths remain
            ' owned by the caller.
            graphicsPath2.AddPolygon(points.ToArray)

            graphicsPathList.Add(graphicsPath2)

        Next
        Return graphicsPathList

    End Function

    ''' <summary>
    '''  Liste von Graphikelementen der Schienen als GraphicsPath Element
    ''' </summary>
    ''' <param name="arrSchienen">Liste der Schienen</param>
    ''' <value></value>
    ''' <returns>Returns the meaning of this property.</returns>
    ''' <remarks></remarks>
    Public Function getListeSchienenGraphicsPath(ByVal arrSchienen As GraphicsPath()) As List(Of GraphicsPath)

        Dim graphicsPathList As New List(Of GraphicsPath)

        For Each schienenPath In arrSchienen
            ' Same sentinel scheme as in getListeQuerschienenGraphicsPath: after the loop xMin and
            ' yMin hold the largest coordinates and xMax and yMax the smallest.
            Dim xMin As Single = Single.MinValue
            Dim xMax As Single = Single.MaxValue
            Dim yMin As Single = Single.MinValue
            Dim yMax As Single = Single.MaxValue

            For Each pint In schienenPath.PathPoints
                If pint.X > xMin Then
                    xMin = pint.X
                End If
                If pint.X < xMax Then
                    xMax = pint.X
                End If
                If pint.Y > yMin Then
                    yMin = pint.Y
                End If
                If pint.Y < yMax Then
                    yMax = pint.Y
                End If
            Next

            ' Horizontal center of the bounding box, e.g. X from 10 to 50 gives 30.
            Dim xMid As Single = (xMin + xMax) / 2

            Dim points As New List(Of PointF)
            ' Four points on one vertical line through the center cover the full Y range, giving a
            ' zero-area polygon along the rail's centerline instead of the cross rail's horizontal
            ' one.
            points.Add(New PointF(xMid, yMax))
            points.Add(New PointF(xMid, yMin))
            points.Add(New PointF(xMid, yMin))
            points.Add(New PointF(xMid, yMax))

            Dim graphicsPath2 As New GraphicsPath
            graphicsPath2.AddPolygon(points.ToArray)

            graphicsPathList.Add(graphicsPath2)

        Next

        Return graphicsPathList

    End Function

End Class
End Namespace
