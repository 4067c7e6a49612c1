Imports System.Math
Imports System.Collections.Generic
Imports Galnelio
Imports Galnelio.Dachzeichnung
Imports Galnelio.Dachzeichnung.Controls
Imports Galnelio.Typ
Imports System.Windows.Forms
Imports System.Drawing
Imports Galnelio.Sprache
Imports Galnelio.Artikel

Partial Module GestellsystemFunktionen


    ''' <summary>
    ''' Eine neue Schiene (immer vom Typ Schlitzprofil, i.E. nicht um Wasserspeiende Aufständerung zu modellieren!) hinzufügen.
    ''' Dabei wird die Schiende auch so eingepasst,
    ''' dass sie die darunterliegende Schiene überlappt. 
    ''' </summary>
    ''' <param name="r_Schienen">Ergebnisse neue Liste der Schienen</param>
    ''' <param name="p_neueSchiene">neu einzufügende Schiene</param>
    ''' <param name="p_SchieneVertikal">Vertikale oder horizontale Ausrichtung?</param>
    Private Sub SchieneZuListeHinzufuegen(ByRef r_Schienen As List(Of Rail), ByVal p_neueSchiene As Object, ByVal p_SchieneVertikal As Boolean)

        ' Rails found to overlap the new rail. They are removed from r_Schienen only after the
        ' loop, so the list is not changed while it is being iterated.
        Dim listeSchienenDieUeberlappungImGestell As New List(Of Dachzeichnung.Controls.Rail)

        For Each schiene As Dachzeichnung.Controls.Rail In r_Schienen
            If p_SchieneVertikal Then
                ' Only rails on exactly the same Left_cm line can merge. A rail offset by even a
                ' rounding difference stays separate.
                If schiene.Left_cm = p_neueSchiene.Left_cm Then
                    ' The two rails overlap if either one's top lies within the other's span. This
                    ' test covers partial overlap and full containment.
                    If between(schiene.Top_cm, schiene.Bottom_cm, p_neueSchiene.Top_cm) OrElse
                            between(p_neueSchiene.Top_cm, p_neueSchiene.Bottom_cm, schiene.Top_cm) Then
                        '--> anpassen
                        listeSchienenDieUeberlappungImGestell.Add(schiene)
                        ' The new rail grows to the union of both spans. Example: an existing rail
                        ' from 0 to 100 and a new one from 80 to 150 become one rail from 0 to
                        ' 150. Later rails are compared against this enlarged rail, so a chain of
                        ' overlapping rails merges into one.
                        p_neueSchiene.positionInCM = New PointF(schiene.Left_cm, Min(schiene.Top_cm, p_neueSchiene.Top_cm))
                        ' The width comes from the existing rail. The height is the distance from
                        ' the smaller top to the larger bottom.
                        p_neueSchiene.RailSize = New SizeF(schiene.RailSize.Width, Abs(Min(schiene.Top_cm, p_neueSchiene.Top_cm) - Max(schiene.Bottom_cm, p_neueSchiene.Bottom_cm)))
                    End If
                End If
            Else
                ' This is the horizontal case of the same merge, on exactly the same Top_cm line.
                If schiene.Top_cm = p_neueSchiene.Top_cm Then
                    If between(schiene.Left_cm, schiene.Right_cm, p_neueSchiene.Left_cm) OrElse
                            between(p_neueSchiene.Left_cm, p_neueSchiene.Right_cm, schiene.Left_cm) Then
                        '--> anpassen
                        listeSchienenDieUeberlappungImGestell.Add(schiene)
                        p_neueSchiene.positionInCM = New PointF(Min(schiene.Left_cm, p_neueSchiene.Left_cm), schiene.Top_cm)
                        p_neueSchiene.RailSize = New SizeF(Abs(Min(schiene.Left_cm, p_neueSchiene.Left_cm) - Max(schiene.Right_cm, p_neueSchiene.Right_cm)), schiene.RailSize.Height)
                    End If
                End If
            End If
        Next

        'Entfernen der überlappten Schienen (wasserspeiende Modellierung) aus der Liste
        Dim index As Integer
        Dim grTr As Rail

        ' Each merged rail is matched by its ref_Verbindung and Size rather than by reference.
        ' Only the last matching entry is removed for each merged rail.
        For Each grTr In listeSchienenDieUeberlappungImGestell
            index = r_Schienen.Count - 1
            Do While index >= 0
                If r_Schienen(index).ref_Verbindung = grTr.ref_Verbindung AndAlso
                    r_Schienen(index).RailSize = grTr.RailSize Then
                    r_Schienen.RemoveAt(index)
                    Exit Do
                End If
                index = index - 1
            Loop
        Next
        ' The merged rail is added last, so it always ends up at the end of the list.
        r_Schienen.Add(p_neueSchiene)

    End Sub

    ''' <summary>
    ''' Liefert die Quer- oder Längsschienen, die unter einem übergebenen Modul liegen. 
    ''' </summary>
    ''' <param name="p_Schienen">Liste der Vorgegebenen Schienen</param>
    ''' <param name="p_pvm">Modul, unter dem die Schienen gesucht sind</param>
    ''' <returns>Liste der gefundenen Schienen.</returns>
    Private Function getEinlegeSchieneUnterModul(ByVal p_Schienen As List(Of Dachzeichnung.Controls.Rail), ByVal p_pvm As Object) As List(Of Dachzeichnung.Controls.Rail)
        Dim ergListSchienen As New List(Of Dachzeichnung.Controls.Rail)


        For Each tr As Dachzeichnung.Controls.Rail In p_Schienen
            If tr.istHorizontal() Then
                ' Coordinates are rounded to 3 decimals so that floating point noise does not
                ' decide a hit. A horizontal rail counts if the module's top or bottom edge lies
                ' within the rail's thickness. The module must also lie fully within the rail's
                ' length.
                If (between(Math.Round(tr.Top_cm, 3), Math.Round(tr.Bottom_cm, 3), Math.Round(p_pvm.Top_cm, 3)) OrElse _
                    between(Math.Round(tr.Top_cm, 3), Math.Round(tr.Bottom_cm, 3), Math.Round(p_pvm.Bottom_cm, 3))) AndAlso _
                    (Math.Round(p_pvm.Left_cm, 3) >= Math.Round(tr.Left_cm, 3) AndAlso Math.Round(p_pvm.Right_cm, 3) <= Math.Round(tr.Right_cm, 3)) Then
                    ergListSchienen.Add(tr)
                End If
            Else
                ' This is the vertical case: the module's left or right edge must lie within the
                ' rail's width, and its height must fit within the rail's length.
                If (between(Math.Round(tr.Left_cm, 3), Math.Round(tr.Right_cm, 3), Math.Round(p_pvm.Left_cm, 3)) OrElse _
                    between(Math.Round(tr.Left_cm, 3), Math.Round(tr.Right_cm, 3), Math.Round(p_pvm.Right_cm, 3))) Then

                    If (Math.Round(p_pvm.Top_cm, 3) >= Math.Round(tr.Top_cm, 3) AndAlso Math.Round(p_pvm.Bottom_cm, 3) <= Math.Round(tr.Bottom_cm, 3)) Then
                        ergListSchienen.Add(tr)
                    End If

                End If
            End If

        Next tr
        Return ergListSchienen
    End Function


    ''' <summary>
    ''' Liefert die Quer- oder Längsschienen, die unter einem übergebenen Modul liegen. 
    ''' </summary>
    ''' <param name="p_Schienen">Liste der Vorgegebenen Schienen</param>
    ''' <param name="p_pvm">Modul, unter dem die Schienen gesucht sind</param>
    ''' <returns>Liste der gefundenen Schienen.</returns>
    Private Function getModultraegerUnterModul(ByVal p_Schienen As List(Of Dachzeichnung.Controls.Rail), ByVal p_pvm As Object) As List(Of Dachzeichnung.Controls.Rail)
        Dim ergListSchienen As New List(Of Dachzeichnung.Controls.Rail)


        For Each tr As Dachzeichnung.Controls.Rail In p_Schienen
            If tr.istHorizontal() Then
                ' Unlike getEinlegeSchieneUnterModul, the rail must lie strictly inside the module
                ' across its thickness. A rail that touches the module's top or bottom edge is not
                ' counted.
                If Math.Round(p_pvm.Top_cm, 3) < Math.Round(tr.Top_cm, 3) _
                    AndAlso Math.Round(p_pvm.Bottom_cm, 3) > Math.Round(tr.Bottom_cm, 3) _
                    AndAlso Math.Round(p_pvm.Left_cm, 3) >= Math.Round(tr.Left_cm, 3) AndAlso Math.Round(p_pvm.Right_cm, 3) <= Math.Round(tr.Right_cm, 3) Then
                    ergListSchienen.Add(tr)
                End If
            Else
                ' The vertical rail must lie strictly between the module's left and right edges.
                If (Math.Round(p_pvm.Left_cm, 3) < Math.Round(tr.Left_cm, 3) _
                    AndAlso Math.Round(p_pvm.Right_cm, 3) > Math.Round(tr.Right_cm, 3)) Then

                    If (Math.Round(p_pvm.Top_cm, 3) >= Math.Round(tr.Top_cm, 3) AndAlso Math.Round(p_pvm.Bottom_cm, 3) <= Math.Round(tr.Bottom_cm, 3)) Then
                        ergListSchienen.Add(tr)
                    End If

                End If
            End If

        Next tr
        Return ergListSchienen
    End Function

    ''' <summary>
    ''' Liefert die Quer- oder Längsschienen, die unter einem übergebenen Modul liegen. 
    ''' </summary>
    ''' <param name="p_Schienen">Liste der Vorgegebenen Schienen</param>
    ''' <param name="p_pvm">Modul, unter dem die Schienen gesucht sind</param>
    ''' <returns>Liste der gefundenen Schienen.</returns>
    Private Function getGrundtraegerUnterModul(ByVal p_Schienen As List(Of Dachzeichnung.Controls.Rail), ByVal p_pvm As Object, ByVal p_richtung As Object, Optional ByVal p_offset_cm As Double = 1.1) As List(Of Dachzeichnung.Controls.Rail)
        Dim ergListSchienen As New List(Of Dachzeichnung.Controls.Rail)


        For Each tr As Dachzeichnung.Controls.Rail In p_Schienen
            If tr.istHorizontal() Then
                ' Coordinates are rounded to 1 decimal. Edges that only touch still count as
                ' overlapping.
                If Math.Round(p_pvm.Top_cm, 1) <= Math.Round(tr.Bottom_cm, 1) AndAlso
                    Math.Round(p_pvm.Bottom_cm, 1) >= Math.Round(tr.Top_cm, 1) AndAlso
                    Math.Round(p_pvm.Left_cm, 1) >= Math.Round(tr.Left_cm, 1) AndAlso Math.Round(p_pvm.Right_cm, 1) <= Math.Round(tr.Right_cm, 1) Then
                    ' Only rails whose end is within p_offset_cm of the module edge in the given
                    ' direction are kept. Example: a module with Left_cm 100.5 and a rail with
                    ' Left_cm 99.6 differ by 0.9, which is within the default of 1.1, so the rail
                    ' is kept for LINKS. This distance uses the unrounded values. Any other
                    ' direction adds nothing for horizontal rails.
                    If p_richtung = Typ.Richtung.LINKS AndAlso Abs(p_pvm.Left_cm - tr.Left_cm) <= p_offset_cm Then
                        ergListSchienen.Add(tr)
                    ElseIf p_richtung = Typ.Richtung.RECHTS AndAlso Abs(p_pvm.Right_cm - tr.Right_cm) <= p_offset_cm Then
                        ergListSchienen.Add(tr)
                    End If
                End If
            ElseIf Math.Round(p_pvm.Left_cm, 1) <= Math.Round(tr.Right_cm, 1) AndAlso
                    Math.Round(p_pvm.Right_cm, 1) >= Math.Round(tr.Left_cm, 1) AndAlso
                    Math.Round(p_pvm.Top_cm, 1) >= Math.Round(tr.Top_cm, 1) AndAlso Math.Round(p_pvm.Bottom_cm, 1) <= Math.Round(tr.Bottom_cm, 1) Then
                ' Vertical rails are kept only for OBEN or UNTEN. Any other direction adds
                ' nothing.
                If p_richtung = Typ.Richtung.OBEN AndAlso Abs(p_pvm.Top_cm - tr.Top_cm) <= p_offset_cm Then
                    ergListSchienen.Add(tr)
                ElseIf p_richtung = Typ.Richtung.UNTEN AndAlso Abs(p_pvm.Bottom_cm - tr.Bottom_cm) <= p_offset_cm Then
                    ergListSchienen.Add(tr)
                End If
            End If


        Next tr

        Return ergListSchienen
    End Function

    ''' <summary>
    ''' Neue Funktion aus altem Code.
    ''' Liefert die Dachkonstruktion, die im allgemeinen am Nähsten an einer Position innerhalb der Dachfläche auf einer Zieldachkonstruktion vorkommt (bei der richtige Art und Ausrichtung). 
    ''' </summary>
    ''' <param name="p_pos_cm">"Ziel"Dachkonstruktion</param>
    ''' <param name="p_naechstKleinerer">True, wenn die nächstkleinere Position gefunden werden soll, false für die nächstgrößere</param>
    ''' <param name="p_AusrichtungRefDkVertikal">True, wenn der die Position mit Left_cm der Dachkonstruktion verglichen werden soll, sonst mit Top_cm</param>
    ''' <param name="p_DkTypRefDk">DachkonstruktionsTyp (Profiltyp) der Dachkonstruktion, auf der das betrachtete Dachkonstruktion ein Kind (muss!) sein (kann)</param>
    ''' <returns>Dachkonstruktion mit der am nähsten gleichen Position, welche die gleiche Abhängigkeit hat. Wenn nicht gefunden: Nothing</returns>
    ''' <remarks>p_pos kann auch der Left_cm oder Top_cm-Wert einer anderen Dachkonstruktion sein</remarks>
    Private Function getDachkonstruktionLautPos(ByVal GesamteDachkonstruktionAufDach As List(Of Dachzeichnung.Controls.Dachkonstruktion), ByVal p_pos_cm As Single, ByVal p_naechstKleinerer As Boolean, ByVal p_AusrichtungRefDkVertikal As Boolean, ByVal p_DkTypRefDk As Object) As Dachzeichnung.Controls.Dachkonstruktion
        Dim ergDachkonstruktion As Dachzeichnung.Controls.Dachkonstruktion = Nothing

        If p_AusrichtungRefDkVertikal Then
            If p_naechstKleinerer Then

                ' The search keeps the nearest Left_cm strictly below p_pos_cm. An element exactly
                ' at p_pos_cm is never returned. On equal distances the first one found is kept.
                ' Nothing is returned if no element of the type lies below.
                Dim dist As Single = Single.MaxValue

                For Each nachbarDk As Dachzeichnung.Controls.Dachkonstruktion In GesamteDachkonstruktionAufDach
                    If nachbarDk.ArtDerDachkonstruktion <> p_DkTypRefDk Then Continue For

                    If nachbarDk.Left_cm < p_pos_cm AndAlso p_pos_cm - nachbarDk.Left_cm < dist Then
                        dist = p_pos_cm - nachbarDk.Left_cm
                        ergDachkonstruktion = nachbarDk
                    End If
                Next
            Else
                ' The distance here is negative, and the nearest element above p_pos_cm has the
                ' value closest to zero. Starting at Single.MinValue lets the first candidate
                ' always win.
                Dim dist As Single = Single.MinValue

                For Each nachbarDk As Dachzeichnung.Controls.Dachkonstruktion In GesamteDachkonstruktionAufDach
                    If nachbarDk.ArtDerDachkonstruktion <> p_DkTypRefDk Then Continue For

                    If nachbarDk.Left_cm > p_pos_cm AndAlso p_pos_cm - nachbarDk.Left_cm > dist Then
                        dist = p_pos_cm - nachbarDk.Left_cm
                        ergDachkonstruktion = nachbarDk
                    End If
                Next
            End If
        ElseIf p_AusrichtungRefDkVertikal = False Then
            If p_naechstKleinerer Then
                Dim dist As Single = Single.MaxValue

                For Each nachbarDk As Dachzeichnung.Controls.Dachkonstruktion In GesamteDachkonstruktionAufDach
                    If nachbarDk.ArtDerDachkonstruktion <> p_DkTypRefDk Then Continue For

                    ' The comparison uses Top_cm(True) rather than plain Top_cm.
                    If nachbarDk.Top_cm(True) < p_pos_cm AndAlso p_pos_cm - nachbarDk.Top_cm(True) < dist Then
                        dist = p_pos_cm - nachbarDk.Top_cm(True)
                        ergDachkonstruktion = nachbarDk
                    End If
                Next
            Else
                Dim dist As Single = Single.MinValue

                For Each nachbarDk As Dachzeichnung.Controls.Dachkonstruktion In GesamteDachkonstruktionAufDach
                    If nachbarDk.ArtDerDachkonstruktion <> p_DkTypRefDk Then Continue For

                    If nachbarDk.Top_cm(True) > p_pos_cm AndAlso p_pos_cm - nachbarDk.Top_cm(True) > dist Then
                        dist = p_pos_cm - nachbarDk.Top_cm(True)
                        ergDachkonstruktion = nachbarDk
                    End If
                Next
            End If
        End If

        Return ergDachkonstruktion
    End Function

    ''' <summary>
    ''' Prüfen ob RoofElemente sich innerhalb der Dachfläche befinden und nicht mit einem StoerObjekt
    ''' </summary>
    ''' <param name="p_rectFObjekt">Rechteck</param>
    Public Function LiegtObjektOutOfRoofOrOnObject(ByVal p_RoofElemente As Object, ByVal p_rectFObjekt As System.Drawing.RectangleF, ByVal p_outofroof As Object) As Boolean

        Dim path As Drawing2D.GraphicsPath
        Dim region As Region
        Dim result As Boolean = False

        ' The region is built once from the rectangle and reused for every obstacle test and the
        ' roof test.
        path = New Drawing2D.GraphicsPath(Drawing2D.FillMode.Winding)
        path.AddRectangle(p_rectFObjekt)
        region = New Region(path)
        path.Dispose()
        Try

            ' Obstacles are checked before the roof boundary. The first hit returns True without
            ' checking the rest.
            For Each StObj As Dachobjekt In CType(p_RoofElemente, RoofElemente).ListeStoerObjekte
                If LiegtObjektOutOfRoof(p_RoofElemente, region, StObj) Then
                    result = True
                    Return result
                End If

            Next

            If LiegtObjektOutOfRoof(p_RoofElemente, region, p_outofroof) Then
                Return True
            End If


            Return result
        Finally
            region.Dispose()
        End Try
    End Function

    ''' <summary>
    ''' Ermittelt den größten Abstand der Elemente in einer (sortierten!) Zahlen-Array.
    ''' </summary>
    ''' <param name="p_SortiertesArray">Sortiertes Array</param>
    ''' <returns>Größter Abstand</returns>
    ''' <remarks>Es wird von einem sortiertem Array (z.B. als sortierte Mengen von Dachkonstruktions-x-Koordinaten) ausgegangen.</remarks>
    Public Function findeGroesstenArrayAbstand(ByVal p_SortiertesArray As Object) As Double
        Dim tmp As Double
        Dim groesstenArrayAbstand As Double

        '1. Den größten Abstand suchen
        groesstenArrayAbstand = 0.0#
        ' With fewer than two elements the loop does not run and 0 is returned. Example: for {0,
        ' 50, 130} the gaps are 50 and 80, so the result is 80.
        For index As Integer = 0 To p_SortiertesArray.length - 2 Step 1
            tmp = p_SortiertesArray(index + 1) - p_SortiertesArray(index)
            If tmp > groesstenArrayAbstand Then groesstenArrayAbstand = p_SortiertesArray(index + 1) - p_SortiertesArray(index)
        Next

        'Ende
        Return groesstenArrayAbstand
    End Function

    ''' <summary>
    '''  Ermittelt den kleinsten Abstand der Elemente in einer (sortierten!) Zahlen-Array.
    ''' </summary>
    ''' <param name="p_SortiertesArray">Sortiertes Array</param>
    ''' <returns>Kleinster Abstand</returns>
    ''' <remarks>Es wird von einem sortiertem Array (z.B. als sortierte Mengen von Dachkonstruktions-x-Koordinaten) ausgegangen.</remarks>
    Public Function findeKleinstenArrayAbstand(ByVal p_SortiertesArray As Object) As Double
        '1. Den kleinsten Abstand suchen...
        Dim kleinsterArrayAbstand As Double = Double.MaxValue
        ' Example: for {0, 50, 130} the result is 50.
        For index As Integer = 0 To p_SortiertesArray.length - 2 Step 1
            If (p_SortiertesArray(index + 1) - p_SortiertesArray(index)) < kleinsterArrayAbstand Then kleinsterArrayAbstand = p_SortiertesArray(index + 1) - p_SortiertesArray(index)
        Next
        ' With fewer than two elements no gap was found and 0 is returned instead of
        ' Double.MaxValue.
        If kleinsterArrayAbstand = Double.MaxValue Then Return 0.0#

        'Ende
        Return kleinsterArrayAbstand
    End Function

    Public Function pruefeKlemmenKurzeSeiteErlaubt(ByVal p_PV_Modul) As Boolean
        pruefeKlemmenKurzeSeiteErlaubt = False

        If p_PV_Modul Is Nothing Then
            Return False
        End If

    End Function




End Module
