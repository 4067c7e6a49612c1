' Lets the user pick a snow-load zone and a wind-load zone by pointing at two map panels whose
' background bitmaps are colour-coded by zone. A tab control picks which map panel is in front. On
' mouse move, the pixel under the cursor is compared with the stored zone colours to update
' labAktuelleZone and the cursor. On mouse up, the same lookup raises SchneelastzoneChanged or
' WindlastzoneChanged with the matching enum value. When the exact pixel matches no zone colour,
' as on the seam lines between zones, a horizontal search along the same pixel row looks for a
' nearby zone colour. The colour fields are shared by every handler; Color.Equals also compares
' whether a colour is named, so they must be built from ARGB values to ever equal a GetPixel
' result.
Imports Galnelio.Standort.Typ

''' <summary>
''' Enthält alle Steuerelemente für die Eingabe der Standortdaten - Österreich
''' </summary>
Partial Public Class FrmStandortAT

#Region "Definitionen"

    ''' <summary>
    ''' Tritt auf, wenn eine andere Schneelastzone ausgewählt wurde
    ''' </summary>
    Public Event SchneelastzoneChanged(ByVal sender As Object, ByVal p_Schneelastzone As Schneelastzone)

    ' Farben der Schneelastzonen
    Private m_SLZ1Color, m_SLZ2Color, m_SLZ3Color, m_SLZ4Color, m_SLZBackGround As Drawing.Color

#End Region

#Region "Initialisierungen"

    ''' <summary>
    ''' Fügt die Registerkarten für die Schneelastzonenkarte und die Windlastzonenkarte hinzu
    ''' </summary>
    Private Sub initRegisterkarte()
        ' The click handler compares SelectedID against these same TranslationsKey constants, so
        ' any tab added here needs a matching branch there to show its panel.
        Me.userRegisterkarten.addRegisterkarte(TranslationsKey.SCHNEELASTZONE, "pSchneelastzonenKarteAT")
        Me.userRegisterkarten.addRegisterkarte(TranslationsKey.WINDLASTZONE, "pWindlastzonenKarteAT")
    End Sub

    ''' <summary>
    ''' Setzt den Text für die Anzeige der aktuellen Zone zurück
    ''' </summary>
    Private Sub initSchneelast()
        ' The label is filled only by the mouse-move handlers of the two maps, which write the
        ' formatted zone text on every move.
        Me.labAktuelleZone.Text = String.Empty
    End Sub

#End Region

#Region "Registerkartensteuerung"

    ''' <summary>
    ''' Entsprechende Karte anzeigen
    ''' </summary>
    Private Sub userRegisterkarten_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles userRegisterkarten.Click
        ' An ID matching neither key leaves both panels as they are; neither panel is ever hidden,
        ' the chosen one is only brought in front of the other.
        Dim ausgewaehlteID = CType(userRegisterkarten.SelectedID, String)
        If ausgewaehlteID = TranslationsKey.SCHNEELASTZONE Then
            pSchneelastzonenKarteAT.Visible = True
            pSchneelastzonenKarteAT.BringToFront()
        ElseIf ausgewaehlteID = TranslationsKey.WINDLASTZONE Then
            pWindlastzonenKarteAT.Visible = True
            pWindlastzonenKarteAT.BringToFront()
        End If
    End Sub

#End Region

#Region "Schneelastzone / Stadtregionsauswahl"

    ''' <summary>
    ''' Zeigt die Schneelastzone unter dem Mauszeiger an
    ''' </summary>
    Private Sub pSchneelastzonenKarte_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pSchneelastzonenKarteAT.MouseMove
        Try
            ' e.X and e.Y are panel coordinates used directly as bitmap pixel coordinates, so the
            ' lookup only lines up while the image is drawn unscaled from the top-left corner.
            ' Outside the bitmap, GetPixel throws and the Catch below only logs it.
            Dim my_bmp As Bitmap = DirectCast(pSchneelastzonenKarteAT.BackgroundImage, Bitmap)
            Dim c As Drawing.Color
            c = my_bmp.GetPixel(e.X, e.Y)
            ' Exact matches set the cursor and label and leave at once. Only the background colour
            ' shows the unknown zone with the default cursor; any other colour falls through to
            ' the row search.
            If c.Equals(m_SLZ1Color) Then
                Me.Cursor = Cursors.Hand
                ' Text 14 is used as a format string whose {0} receives the enum member name.
                Me.labAktuelleZone.Text = String.Format(PVscout.Sprache.Sprache.getText(14), Schneelastzone.SLZ_AT_2A.ToString)
                Exit Sub
            ElseIf c.Equals(m_SLZ2Color) Then
                Me.Cursor = Cursors.Hand
                Me.labAktuelleZone.Text = String.Format(PVscout.Sprache.Sprache.getText(14), Schneelastzone.SLZ_AT_2B.ToString)
                Exit Sub
            ElseIf c.Equals(m_SLZ3Color) Then
                Me.Cursor = Cursors.Hand
                Me.labAktuelleZone.Text = String.Format(PVscout.Sprache.Sprache.getText(14), Schneelastzone.SLZ_AT_3.ToString)
                Exit Sub
            ElseIf c.Equals(m_SLZ4Color) Then
                Me.Cursor = Cursors.Hand
                Me.labAktuelleZone.Text = String.Format(PVscout.Sprache.Sprache.getText(14), Schneelastzone.SLZ_AT_4.ToString)
                Exit Sub
            ElseIf c.Equals(m_SLZBackGround) Then
                Me.Cursor = Cursors.Default
                Me.labAktuelleZone.Text = String.Format(PVscout.Sprache.Sprache.getText(14), Schneelastzone.SLZ_AT_UNBEKANNT.ToString)
                Exit Sub
            End If

            ' Fallunterscheidung für die Nahtstellen
            Dim index As Int32 = sucheBekannteFarbeSchneeLast(my_bmp, e.X, e.Y)
            ' The search returns only -1 or 1 to 4, so Case Is < 1 catches exactly the not-found
            ' result.
            Select Case index
                Case Is < 1
                    Me.labAktuelleZone.Text = String.Format(PVscout.Sprache.Sprache.getText(14), Schneelastzone.SLZ_AT_UNBEKANNT.ToString)
                Case 1
                    Me.labAktuelleZone.Text = String.Format(PVscout.Sprache.Sprache.getText(14), Schneelastzone.SLZ_AT_2A.ToString)
                Case 2
                    Me.labAktuelleZone.Text = String.Format(PVscout.Sprache.Sprache.getText(14), Schneelastzone.SLZ_AT_2B.ToString)
                Case 3
                    Me.labAktuelleZone.Text = String.Format(PVscout.Sprache.Sprache.getText(14), Schneelastzone.SLZ_AT_3.ToString)
                Case 4
                    Me.labAktuelleZone.Text = String.Format(PVscout.Sprache.Sprache.getText(14), Schneelastzone.SLZ_AT_4.ToString)
            End Select
            ' The cursor is a hand whenever the search found a zone (1 to 4) and the default arrow
            ' when it returned -1.
            If index = -1 Then
                Me.Cursor = Cursors.Default
            Else
                Me.Cursor = Cursors.Hand
            End If
        Catch ex As Exception
            ' After an exception the label and cursor keep whatever the previous move set.
            System.Console.WriteLine(ex.Message & vbCrLf & ex.StackTrace)
        End Try
    End Sub

    ''' <summary>
    ''' Meldet die angeklickte Schneelastzone
    ''' </summary>
    Private Sub pSchneelastzonenKarte_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pSchneelastzonenKarteAT.MouseUp
        Try
            ' Unlike MouseMove, a background pixel is not caught in this first check. A click on
            ' background within 100 pixels of a zone colour on the same row therefore reports that
            ' zone; only a failed search reports SLZ_AT_UNBEKANNT.
            Dim my_bmp As Bitmap = DirectCast(pSchneelastzonenKarteAT.BackgroundImage, Bitmap)
            Dim c As Drawing.Color
            c = my_bmp.GetPixel(e.X, e.Y)
            If c.Equals(m_SLZ1Color) Then
                RaiseEvent SchneelastzoneChanged(sender, Schneelastzone.SLZ_AT_2A)
                Exit Sub
            ElseIf c.Equals(m_SLZ2Color) Then
                RaiseEvent SchneelastzoneChanged(sender, Schneelastzone.SLZ_AT_2B)
                Exit Sub
            ElseIf c.Equals(m_SLZ3Color) Then
                RaiseEvent SchneelastzoneChanged(sender, Schneelastzone.SLZ_AT_3)
                Exit Sub
            ElseIf c.Equals(m_SLZ4Color) Then
                RaiseEvent SchneelastzoneChanged(sender, Schneelastzone.SLZ_AT_4)
                Exit Sub
            End If

            ' The event is raised on every mouse up that reaches this point, whether or not the
            ' zone differs from the last one reported.
            Select Case sucheBekannteFarbeSchneeLast(my_bmp, e.X, e.Y)
                Case 1
                    RaiseEvent SchneelastzoneChanged(sender, Schneelastzone.SLZ_AT_2A)
                Case 2
                    RaiseEvent SchneelastzoneChanged(sender, Schneelastzone.SLZ_AT_2B)
                Case 3
                    RaiseEvent SchneelastzoneChanged(sender, Schneelastzone.SLZ_AT_3)
                Case 4
                    RaiseEvent SchneelastzoneChanged(sender, Schneelastzone.SLZ_AT_4)
                Case Else
                    RaiseEvent SchneelastzoneChanged(sender, Schneelastzone.SLZ_AT_UNBEKANNT)
            End Select
        Catch ex As Exception
            ' When an exception occurs here, no SchneelastzoneChanged event is raised for that
            ' click.
            System.Console.WriteLine(ex.Message & vbCrLf & ex.StackTrace)
        End Try
    End Sub

    ''' <summary>
    ''' Versucht alle Farbtöne der SLZ am Klick-Punkt zu suchen "horizontal"
    ''' </summary>
    ''' <param name="bmp">das bitmap</param>
    ''' <param name="p_start_x">Startpunkt x ab diesem suchen</param>
    ''' <param name="p_start_y">Startpunkt y ab diesem suchen</param>
    ''' <returns>Typ der Zone: 1=SLZ1,2=SLZ2,3=SLZ3,4=SLZ4,-1 unbekannt/error</returns>
    Private Function sucheBekannteFarbeSchneeLast(ByVal bmp As Bitmap, ByVal p_start_x As Int32, ByVal p_start_y As Int32) As Int32
        ' The scan stays on row p_start_y, first rightwards and then leftwards, and the first
        ' pixel equal to a zone colour wins, so a match on the right always takes precedence.
        ' Example with p_start_x = 50 on a wide bitmap: the right scan covers x = 50 to 149, the
        ' left scan x = 50 down to 1. Column 0 is never examined, and the start pixel is tested in
        ' both loops.
        Dim aktPntColor As Drawing.Color
        Dim x As Int32 = p_start_x
        Try
            'nach rechts suchen
            While x < bmp.Width AndAlso x < p_start_x + 100
                aktPntColor = bmp.GetPixel(x, p_start_y)
                ' Writes the RGB of every pixel scanned rightwards to the console, up to 100 lines
                ' per call, which MouseMove triggers on every move over a seam.
                System.Console.WriteLine(CStr(aktPntColor.R) & ", " & CStr(aktPntColor.G) & ", " & CStr(aktPntColor.B))
                If aktPntColor.Equals(m_SLZ1Color) Then
                    Return 1
                ElseIf aktPntColor.Equals(m_SLZ2Color) Then
                    Return 2
                ElseIf aktPntColor.Equals(m_SLZ3Color) Then
                    Return 3
                ElseIf aktPntColor.Equals(m_SLZ4Color) Then
                    Return 4
                End If
                x += 1
            End While
            ' The left scan restarts at the click point, not where the right scan stopped.
            x = p_start_x
            'nach links suchen
            While x > 0 AndAlso x > p_start_x - 100
                aktPntColor = bmp.GetPixel(x, p_start_y)
                If aktPntColor.Equals(m_SLZ1Color) Then
                    Return 1
                ElseIf aktPntColor.Equals(m_SLZ2Color) Then
                    Return 2
                ElseIf aktPntColor.Equals(m_SLZ3Color) Then
                    Return 3
                ElseIf aktPntColor.Equals(m_SLZ4Color) Then
                    Return 4
                End If
                x -= 1
            End While
        Catch ex As Exception
            ' An exception, for example a start point outside the bitmap, gives the same -1 as
            ' finding nothing.
            Return -1
        End Try
        Return -1
    End Function

#End Region

#Region "Event der Rückgabepannel"

    ''' <summary>
    ''' Tritt auf, wenn eine andere Windlastzone ausgewählt wurde
    ''' </summary>
    Public Event WindlastzoneChanged(ByVal sender As Object, ByVal p_Windlastzone As Windlastzone)

#End Region

#Region "Windlastzonenauswahl"

    ' Farben der Windlastzonen
    Private m_WLZ1Color, m_WLZ2Color, m_WLZ3Color, m_WLZ4Color, m_WLZ5Color, m_WLZBackGround As Drawing.Color

    ''' <summary>
    ''' Zeigt die Windlastzone unter dem Mauszeiger an
    ''' </summary>
    Private Sub pWindlastzonenKarte_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pWindlastzonenKarteAT.MouseMove
        ' Same flow as the snow map with five zone colours and text 13 as the format string;
        ' background shows WLZ_AT_UNBEKANNT with the default cursor.
        Try
            Dim my_bmp As Bitmap = DirectCast(pWindlastzonenKarteAT.BackgroundImage, Bitmap)
            Dim c As Drawing.Color
            c = my_bmp.GetPixel(e.X, e.Y)
            If c.Equals(m_WLZ1Color) Then
                Me.Cursor = Cursors.Hand
                Me.labAktuelleZone.Text = String.Format(PVscout.Sprache.Sprache.getText(13), Windlastzone.WLZ_AT_1A.ToString)
                Exit Sub
            ElseIf c.Equals(m_WLZ2Color) Then
                Me.Cursor = Cursors.Hand
                Me.labAktuelleZone.Text = String.Format(PVscout.Sprache.Sprache.getText(13), Windlastzone.WLZ_AT_1B.ToString)
                Exit Sub
            ElseIf c.Equals(m_WLZ3Color) Then
                Me.Cursor = Cursors.Hand
                Me.labAktuelleZone.Text = String.Format(PVscout.Sprache.Sprache.getText(13), Windlastzone.WLZ_AT_2.ToString)
                Exit Sub
            ElseIf c.Equals(m_WLZ4Color) Then
                Me.Cursor = Cursors.Hand
                Me.labAktuelleZone.Text = String.Format(PVscout.Sprache.Sprache.getText(13), Windlastzone.WLZ_AT_3A.ToString)
                Exit Sub
            ElseIf c.Equals(m_WLZ5Color) Then
                Me.Cursor = Cursors.Hand
                Me.labAktuelleZone.Text = String.Format(PVscout.Sprache.Sprache.getText(13), Windlastzone.WLZ_AT_3B.ToString)
                Exit Sub
            ElseIf c.Equals(m_WLZBackGround) Then
                Me.Cursor = Cursors.Default
                Me.labAktuelleZone.Text = String.Format(PVscout.Sprache.Sprache.getText(13), Windlastzone.WLZ_AT_UNBEKANNT.ToString)
                Exit Sub
            End If

            ' Fallunterscheidung für die Nahtstellen
            Dim index As Int32 = sucheBekannteFarbeWindLast(my_bmp, e.X, e.Y)
            ' The search returns -1 or 1 to 5, mapped here in the same order as the colour fields
            ' WLZ1 to WLZ5.
            Select Case index
                Case Is < 1
                    Me.labAktuelleZone.Text = String.Format(PVscout.Sprache.Sprache.getText(13), Windlastzone.WLZ_AT_UNBEKANNT.ToString)
                Case 1
                    Me.labAktuelleZone.Text = String.Format(PVscout.Sprache.Sprache.getText(13), Windlastzone.WLZ_AT_1A.ToString)
                Case 2
                    Me.labAktuelleZone.Text = String.Format(PVscout.Sprache.Sprache.getText(13), Windlastzone.WLZ_AT_1B.ToString)
                Case 3
                    Me.labAktuelleZone.Text = String.Format(PVscout.Sprache.Sprache.getText(13), Windlastzone.WLZ_AT_2.ToString)
                Case 4
                    Me.labAktuelleZone.Text = String.Format(PVscout.Sprache.Sprache.getText(13), Windlastzone.WLZ_AT_3A.ToString)
                Case 5
                    Me.labAktuelleZone.Text = String.Format(PVscout.Sprache.Sprache.getText(13), Windlastzone.WLZ_AT_3B.ToString)
            End Select
            ' A hand cursor for any found zone, the default arrow only for -1.
            If index = -1 Then
                Me.Cursor = Cursors.Default
            Else
                Me.Cursor = Cursors.Hand
            End If
        Catch ex As Exception
            System.Console.WriteLine(ex.Message & vbCrLf & ex.StackTrace)
        End Try
    End Sub

    ''' <summary>
    ''' Meldet die angeklickte Windlastzone
    ''' </summary>
    Private Sub pWindlastzonenKarte_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pWindlastzonenKarteAT.MouseUp

        Try
            ' As on the snow map, the background colour is not caught here, so a click on it may
            ' still report a nearby zone found by the search.
            Dim my_bmp As Bitmap = DirectCast(pWindlastzonenKarteAT.BackgroundImage, Bitmap)
            Dim c As Drawing.Color
            c = my_bmp.GetPixel(e.X, e.Y)
            If c.Equals(m_WLZ1Color) Then
                RaiseEvent WindlastzoneChanged(sender, Windlastzone.WLZ_AT_1A)
                Exit Sub
            ElseIf c.Equals(m_WLZ2Color) Then
                RaiseEvent WindlastzoneChanged(sender, Windlastzone.WLZ_AT_1B)
                Exit Sub
            ElseIf c.Equals(m_WLZ3Color) Then
                RaiseEvent WindlastzoneChanged(sender, Windlastzone.WLZ_AT_2)
                Exit Sub
            ElseIf c.Equals(m_WLZ4Color) Then
                RaiseEvent WindlastzoneChanged(sender, Windlastzone.WLZ_AT_3A)
                Exit Sub
            ElseIf c.Equals(m_WLZ5Color) Then
                RaiseEvent WindlastzoneChanged(sender, Windlastzone.WLZ_AT_3B)
                Exit Sub
            End If

            ' Any result other than 1 to 5 raises WLZ_AT_UNBEKANNT, so every mouse up that gets
            ' past GetPixel raises exactly one event.
            Select Case sucheBekannteFarbeWindLast(my_bmp, e.X, e.Y)
                Case 1
                    RaiseEvent WindlastzoneChanged(sender, Windlastzone.WLZ_AT_1A)
                Case 2
                    RaiseEvent WindlastzoneChanged(sender, Windlastzone.WLZ_AT_1B)
                Case 3
                    RaiseEvent WindlastzoneChanged(sender, Windlastzone.WLZ_AT_2)
                Case 4
                    RaiseEvent WindlastzoneChanged(sender, Windlastzone.WLZ_AT_3A)
                Case 5
                    RaiseEvent WindlastzoneChanged(sender, Windlastzone.WLZ_AT_3B)
                Case Else
                    RaiseEvent WindlastzoneChanged(sender, Windlastzone.WLZ_AT_UNBEKANNT)
            End Select

        Catch ex As Exception
            ' No event is raised for a click whose lookup threw.
            System.Console.WriteLine(ex.Message & vbCrLf & ex.StackTrace)
        End Try
    End Sub

    ''' <summary>
    ''' Versucht alle Farbtöne der WLZ am Klick-Punkt zu suchen "horizontal"
    ''' </summary>
    ''' <param name="bmp">das bitmap</param>
    ''' <param name="p_start_x">Startpunkt x ab diesem suchen</param>
    ''' <param name="p_start_y">Startpunkt y ab diesem suchen</param>
    ''' <returns>Typ der Zone: 1=WLZ1,2=WLZ2,3=WLZ3,4=WLZ4,5=WLZ5,-1 unbekannt</returns>
    Private Function sucheBekannteFarbeWindLast(ByVal bmp As Bitmap, ByVal p_start_x As Int32, ByVal p_start_y As Int32) As Int32
        ' A zone colour only counts where the pixel equals its left neighbour, so single pixels in
        ' a new colour are passed over. Example from x = 10: grey seam at 10, WLZ2 at 11 and 12.
        ' At 11, WLZ2 differs from grey and is skipped; at 12 it equals 11 and returns 2.
        Dim aktPntColor As Drawing.Color
        Dim vorPntColor As Drawing.Color
        Dim x As Int32 = p_start_x
        ' Narrower than the 100-pixel range of the snow search. With p_start_x = 50 the right scan
        ' covers x = 50 to 79 and the left scan x = 50 down to 21.
        Dim suchWeite As Int32 = 30
        'nach rechts suchen
        While x < bmp.Width AndAlso x < p_start_x + suchWeite
            aktPntColor = bmp.GetPixel(x, p_start_y)
            ' Math.Max clamps the neighbour to column 0, so at x = 0 the pixel is compared with
            ' itself and counts as a run.
            vorPntColor = bmp.GetPixel(Math.Max(x - 1, 0), p_start_y)
            ' Both branches advance x by one; the comparison only decides whether the colour is
            ' tested against the zone colours.
            If aktPntColor <> vorPntColor Then
                x += 1
            Else
                If aktPntColor.Equals(m_WLZ1Color) Then
                    Return 1
                ElseIf aktPntColor.Equals(m_WLZ2Color) Then
                    Return 2
                ElseIf aktPntColor.Equals(m_WLZ3Color) Then
                    Return 3
                ElseIf aktPntColor.Equals(m_WLZ4Color) Then
                    Return 4
                ElseIf aktPntColor.Equals(m_WLZ5Color) Then
                    Return 5
                End If
                x += 1
            End If
        End While
        x = p_start_x
        'nach links suchen
        While x > 0 AndAlso x > p_start_x - suchWeite
            aktPntColor = bmp.GetPixel(x, p_start_y)
            vorPntColor = bmp.GetPixel(x - 1, p_start_y)
            If aktPntColor <> vorPntColor Then
                x -= 1
            Else
                If aktPntColor.Equals(m_WLZ1Color) Then
                    Return 1
                ElseIf aktPntColor.Equals(m_WLZ2Color) Then
                    Return 2
                ElseIf aktPntColor.Equals(m_WLZ3Color) Then
                    Return 3
                ElseIf aktPntColor.Equals(m_WLZ4Color) Then
                    Return 4
                ElseIf aktPntColor.Equals(m_WLZ5Color) Then
                    Return 5
                End If
                x -= 1
            End If
        End While
        ' -1 when no zone colour occurs as an equal pair within the range in either direction.
        Return -1
    End Function

#End Region

    ''' <summary>
    ''' Die Zonenkarte über p_Owner, mit p_Titel als Überschrift. p_Text, die Beschriftung der
    ''' angeklickten Karte in UserStandort, wird nicht angezeigt: der Fenstertext von FrmBase ist
    ''' schreibgeschützt, die Karte zeigt ihre Zone selbst in labAktuelleZone.
    ''' </summary>
    Public Sub New(ByVal p_Owner As Form, ByVal p_Titel As String, ByVal p_Text As String)
        InitializeComponent()
        ' Must follow InitializeComponent, which creates userRegisterkarten.
        initRegisterkarte()
        ' Setting Owner keeps this form above p_Owner and lets it minimise and close with it.
        Me.Owner = p_Owner
        Me.Title = p_Titel
    End Sub

End Class
