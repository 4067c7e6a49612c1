' Shows a snow load zone map and a wind load zone map on two panels, switched through a tab strip.
' Moving the mouse over a map reads the pixel under the cursor from the panel's background bitmap,
' compares it with the reference colours held in the m_ fields, and shows the matching zone in
' labAktuelleZone. A mouse-up does the same lookup and raises SchneelastzoneChanged or
' WindlastzoneChanged with the zone found. When the pixel matches no zone colour, for example on a
' border line, a search along the same pixel row looks for the nearest zone colour. Any exception
' in a handler is written to the console; the label keeps its text and no event is raised.
Imports PVscout

Partial Public Class FrmStandortGR

#Region "Eigenschaften/ Fields"

    'Definition eines Delegates für das Schneelast Event
    Public Delegate Sub SchneelastzoneChangedEventHandler(ByVal sender As Object, ByVal p_Schneelastzone As Galnelio.Standort.Typ.Schneelastzone)
    'Definition eine Events für den Fall, dass die Schneedaten geändert werden
    Public Event SchneelastzoneChanged As SchneelastzoneChangedEventHandler

    ''' <summary>
    ''' Reference colours for snow zones 1 to 3 and the map background. Color.Equals compares the
    ''' colour's name state as well as its ARGB value, and GetPixel returns unnamed colours. These
    ''' fields therefore only match if they are built from ARGB values.
    ''' </summary>
    Private m_SLZ1Color As Color
    Private m_SLZ2Color As Color
    Private m_SLZ3Color As Color
    Private m_SLZBackGround As Color

    ''' <summary>
    ''' Reference colours for wind zones 1 and 2 and the map background, matched in the same exact
    ''' way as the snow colours.
    ''' </summary>
    Private m_WLZ1Color As Color
    Private m_WLZ2Color As Color
    Private m_WLZBackGround As Color

    ''' <summary>
    ''' The wind event, like the snow event, is raised from MouseUp with the clicked map panel as
    ''' sender, not this form.
    ''' </summary>
    Public Delegate Sub WindlastzoneChangedEventHandler(ByVal sender As Object, ByVal p_Windlastzone As Galnelio.Standort.Typ.Windlastzone)
    'Definition eine Events für den Fall, dass die Windlast geändert wird
    'Müsste im Parent aufgefangen werden, sonst kein Niederschlag in Parentform
    Public Event WindlastzoneChanged As WindlastzoneChangedEventHandler

#End Region

#Region "Registerkarte Init"

    ''' <summary>
    ''' Each tab is registered under the name of the panel it shows. userRegisterkarten_Click
    ''' compares SelectedID with these same strings, so both places must use identical keys.
    ''' </summary>
    Private Sub initRegisterkarte()
        Me.userRegisterkarten.addRegisterkarte(Sprache.Sprache.getText(1057), "pSchneelastzonenKarteGR") 'Schneelast
        Me.userRegisterkarten.addRegisterkarte(Sprache.Sprache.getText(1057), "pWindlastzonenKarteGR") 'Windlast
    End Sub

    Private Sub userRegisterkarten_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles userRegisterkarten.Click
        ' SelectedID holds the key given to addRegisterkarte, so it is one of the two panel names.
        ' Any other value matches neither branch and nothing changes.
        Dim customerText = CType(userRegisterkarten.SelectedID, String)
        '-----------------------------------------------------------------
        '01. Schneelast
        '-----------------------------------------------------------------
        If customerText = "pSchneelastzonenKarteGR" Then
            ' The other map panel is not hidden here. BringToFront only stacks the chosen panel
            ' above it.
            Me.pSchneelastzonenKarteGR.Visible = True
            Me.pSchneelastzonenKarteGR.BringToFront()

        ElseIf customerText = "pWindlastzonenKarteGR" Then
            '-----------------------------------------------------------------
            '02. Windlast
            '-----------------------------------------------------------------
            Me.pWindlastzonenKarteGR.Visible = True
            Me.pWindlastzonenKarteGR.BringToFront()
        End If
    End Sub

#End Region

#Region "Schneelast"

    ''' <summary>
    ''' Clears the zone label so no zone text is shown before the first hover.
    ''' </summary>
    Private Sub initSchneelast()
        Me.labAktuelleZone.Text = String.Empty
    End Sub

    Private Sub pSchneelastzonenKarte_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pSchneelastzonenKarteGR.MouseMove

        Try
            ' e.X and e.Y are control coordinates used directly as bitmap pixel coordinates, so
            ' the lookup is only right while the image is drawn unscaled at the panel's top-left
            ' corner. A null image or a point outside the bitmap throws, and the exception ends in
            ' the Catch below.
            Dim bmp As Bitmap = pSchneelastzonenKarteGR.BackgroundImage
            Dim color As Color

            color = bmp.GetPixel(e.X, e.Y)

            ' Zone colours are tested first. The background colour sets the unknown zone with a
            ' default cursor, and any other colour (lines, text, anti-aliasing) falls through to
            ' the row search.
            If color.Equals(m_SLZ1Color) Then
                'Schneelastzone 1
                Me.Cursor = Cursors.Hand
                Me.labAktuelleZone.Text = String.Format(Sprache.Sprache.getText(14), Galnelio.Standort.Typ.Schneelastzone.SLZ_GR_1.ToString())
            ElseIf color.Equals(m_SLZ2Color) Then
                'Schneelastzone 2
                Me.Cursor = Cursors.Hand
                Me.labAktuelleZone.Text = String.Format(Sprache.Sprache.getText(14), Galnelio.Standort.Typ.Schneelastzone.SLZ_GR_2.ToString())
            ElseIf color.Equals(m_SLZ3Color) Then
                'Schneelastzone 3
                Me.Cursor = Cursors.Hand
                Me.labAktuelleZone.Text = String.Format(Sprache.Sprache.getText(14), Galnelio.Standort.Typ.Schneelastzone.SLZ_GR_3.ToString())
            ElseIf color.Equals(m_SLZBackGround) Then
                'Hintergrund (weiß).
                Me.Cursor = Cursors.Default
                Me.labAktuelleZone.Text = String.Format(Sprache.Sprache.getText(14), Galnelio.Standort.Typ.Schneelastzone.SLZ_GR_UNBEKANNT.ToString())
            Else

                'Hintergrund suchen
                Dim erg As Integer = 0
                erg = sucheBekannteFarbeSchneeLast(bmp, e.X, e.Y)
                ' sucheBekannteFarbeSchneeLast returns only -1, 1, 2 or 3, so Case Is < 1 handles
                ' the not-found case.
                Select Case erg
                    Case Is < 1
                        Me.labAktuelleZone.Text = String.Format(Sprache.Sprache.getText(14), Galnelio.Standort.Typ.Schneelastzone.SLZ_GR_UNBEKANNT.ToString())
                    Case 1
                        'Linie auf SLZ 1
                        Me.labAktuelleZone.Text = String.Format(Sprache.Sprache.getText(14), Galnelio.Standort.Typ.Schneelastzone.SLZ_GR_1.ToString())
                    Case 2
                        'Linie auf SLZ 2
                        Me.labAktuelleZone.Text = String.Format(Sprache.Sprache.getText(14), Galnelio.Standort.Typ.Schneelastzone.SLZ_GR_2.ToString())
                    Case 3
                        'Linie auf SLZ 3
                        Me.labAktuelleZone.Text = String.Format(Sprache.Sprache.getText(14), Galnelio.Standort.Typ.Schneelastzone.SLZ_GR_3.ToString())
                End Select
                ' The hand cursor is shown whenever the search found a zone, i.e. for any result
                ' other than -1.
                If erg <> -1 Then
                    Me.Cursor = Cursors.Hand
                Else
                    Me.Cursor = Cursors.Default
                End If
            End If
        Catch ex As Exception
            Console.WriteLine(ex.Message & vbCrLf & ex.StackTrace)
        End Try

    End Sub

    ''' <summary>
    ''' Uses the same decision order as MouseMove, except that the background colour is not tested
    ''' directly. A background pixel goes to the row search and, if nothing is found within range,
    ''' raises SLZ_GR_UNBEKANNT.
    ''' </summary>
    Private Sub pSchneelastzonenKarte_MouseUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pSchneelastzonenKarteGR.MouseUp

        Try
            Dim bmp As Bitmap = pSchneelastzonenKarteGR.BackgroundImage
            Dim color As Color

            color = bmp.GetPixel(e.X, e.Y)

            If color.Equals(m_SLZ1Color) Then
                'Schneelastzone 1
                RaiseEvent SchneelastzoneChanged(sender, Galnelio.Standort.Typ.Schneelastzone.SLZ_GR_1)
            ElseIf color.Equals(m_SLZ2Color) Then
                'Schneelastzone 2
                RaiseEvent SchneelastzoneChanged(sender, Galnelio.Standort.Typ.Schneelastzone.SLZ_GR_2)
            ElseIf color.Equals(m_SLZ3Color) Then
                'Schneelastzone 3
                RaiseEvent SchneelastzoneChanged(sender, Galnelio.Standort.Typ.Schneelastzone.SLZ_GR_3)
            Else

                'Hintergrund suchen
                Select Case sucheBekannteFarbeSchneeLast(bmp, e.X, e.Y)
                    Case 1
                        'Linie auf SLZ 1
                        RaiseEvent SchneelastzoneChanged(sender, Galnelio.Standort.Typ.Schneelastzone.SLZ_GR_1)
                    Case 2
                        'Linie auf SLZ 2
                        RaiseEvent SchneelastzoneChanged(sender, Galnelio.Standort.Typ.Schneelastzone.SLZ_GR_2)
                    Case 3
                        'Linie auf SLZ 3
                        RaiseEvent SchneelastzoneChanged(sender, Galnelio.Standort.Typ.Schneelastzone.SLZ_GR_3)
                    ' Covers -1 from the search, so every click that gets this far raises an
                    ' event, possibly with the unknown zone.
                    Case Else
                        RaiseEvent SchneelastzoneChanged(sender, Galnelio.Standort.Typ.Schneelastzone.SLZ_GR_UNBEKANNT)
                End Select
            End If

        Catch ex As Exception
            Console.WriteLine(ex.Message & vbCrLf & ex.StackTrace)
        End Try

    End Sub

    ''' <summary>
    ''' Scans the pixel row y for the first exact snow zone colour and returns its zone number (1 to
    ''' 3), or -1 if none is found or an exception occurs. The rightward scan starts at x itself and
    ''' stops at the bitmap width or after 100 pixels. For example, x = 10 checks pixels 10 to 109.
    ''' The leftward scan then starts again at x, so pixel x is checked twice, and runs down to
    ''' pixel 1. With x = 10 that is 10 down to 1; pixel 0 is never checked.
    ''' </summary>
    Private Function sucheBekannteFarbeSchneeLast(ByVal bmp As System.Drawing.Bitmap, ByVal x As Integer, ByVal y As Integer) As Integer

        Dim color As Color
        Dim i As Integer = x
        Try
            Do While i < bmp.Width AndAlso i < x + 100
                color = bmp.GetPixel(i, y)
                ' The RGB of each pixel visited in the rightward scan is written to the console as
                ' "R, G, B". The leftward scan writes nothing.
                Dim checkArray(4) As String
                checkArray(0) = CStr(color.R)
                checkArray(1) = ", "
                checkArray(2) = CStr(color.G)
                checkArray(3) = ", "
                checkArray(4) = CStr(color.B)
                Console.WriteLine(String.Concat(checkArray))
                If color.Equals(m_SLZ1Color) Then
                    Return 1
                ElseIf color.Equals(m_SLZ2Color) Then
                    Return 2
                ElseIf color.Equals(m_SLZ3Color) Then
                    Return 3
                End If
                i += 1
            Loop

            i = x
            Do While i > 0 AndAlso i > x - 100
                color = bmp.GetPixel(i, y)
                If color.Equals(m_SLZ1Color) Then
                    Return 1
                ElseIf color.Equals(m_SLZ2Color) Then
                    Return 2
                ElseIf color.Equals(m_SLZ3Color) Then
                    Return 3
                End If
                i -= 1
            Loop

        Catch ex As Exception
            ' A failing GetPixel, for example with y outside the bitmap, is reported as -1, the
            ' same as "no zone found".
            Return -1
        End Try

        Return -1

    End Function

#End Region

#Region "Windlast"

    ''' <summary>
    ''' Same logic as the snow map, with two zones and text 13. The wind search has no own Try, so
    ''' its exceptions end in the Catch here and leave the label and cursor unchanged.
    ''' </summary>
    Private Sub pWindlastzonenKarte_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pWindlastzonenKarteGR.MouseMove
        Try
            Dim bmp As Bitmap = pWindlastzonenKarteGR.BackgroundImage
            Dim color As Color

            color = bmp.GetPixel(e.X, e.Y)

            If color.Equals(m_WLZ1Color) Then
                'Windlastzone 1
                Me.Cursor = Cursors.Hand
                Me.labAktuelleZone.Text = String.Format(Sprache.Sprache.getText(13), Galnelio.Standort.Typ.Windlastzone.WLZ_GR_1.ToString())
            ElseIf color.Equals(m_WLZ2Color) Then
                'Windlastzone 2
                Me.Cursor = Cursors.Hand
                Me.labAktuelleZone.Text = String.Format(Sprache.Sprache.getText(13), Galnelio.Standort.Typ.Windlastzone.WLZ_GR_2.ToString())
            ElseIf color.Equals(m_WLZBackGround) Then
                'Hintergrund (weiß).
                Me.Cursor = Cursors.Default
                Me.labAktuelleZone.Text = String.Format(Sprache.Sprache.getText(13), Galnelio.Standort.Typ.Windlastzone.WLZ_GR_UNBEKANNT.ToString())
            Else

                'Hintergrund suchen
                Dim erg As Integer = 0
                erg = sucheBekannteFarbeWindLast(bmp, e.X, e.Y)
                Select Case erg
                    ' Only -1 can reach this case, because the wind search returns -1, 1 or 2.
                    Case Is < 1
                        Me.labAktuelleZone.Text = String.Format(Sprache.Sprache.getText(13), Galnelio.Standort.Typ.Windlastzone.WLZ_GR_UNBEKANNT.ToString())
                    Case 1
                        'Linie Auf Windlastone 1
                        Me.labAktuelleZone.Text = String.Format(Sprache.Sprache.getText(13), Galnelio.Standort.Typ.Windlastzone.WLZ_GR_1.ToString())
                    Case 2
                        'Linie Auf Windlastone 2
                        Me.labAktuelleZone.Text = String.Format(Sprache.Sprache.getText(13), Galnelio.Standort.Typ.Windlastzone.WLZ_GR_2.ToString())
                End Select
                If erg <> -1 Then
                    Me.Cursor = Cursors.Hand
                Else
                    Me.Cursor = Cursors.Default
                End If
            End If
        Catch ex As Exception
            Console.WriteLine(ex.Message & vbCrLf & ex.StackTrace)
        End Try
    End Sub

    ''' <summary>
    ''' Unlike the snow handler, this one runs the search without a Try of its own. An exception
    ''' inside the search therefore skips RaiseEvent completely instead of raising the unknown zone.
    ''' </summary>
    Private Sub pWindlastzonenKarte_MouseUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pWindlastzonenKarteGR.MouseUp

        Try
            Dim bmp As Bitmap = pWindlastzonenKarteGR.BackgroundImage
            Dim color As Color

            color = bmp.GetPixel(e.X, e.Y)

            If color.Equals(m_WLZ1Color) Then
                'Windlastzone 1
                RaiseEvent WindlastzoneChanged(sender, Galnelio.Standort.Typ.Windlastzone.WLZ_GR_1)
            ElseIf color.Equals(m_WLZ2Color) Then
                'Windlastzone 2
                RaiseEvent WindlastzoneChanged(sender, Galnelio.Standort.Typ.Windlastzone.WLZ_GR_2)
            Else

                'Hintergrund suchen
                Select Case sucheBekannteFarbeWindLast(bmp, e.X, e.Y)
                    Case 2
                        'Linie Auf Windlastone 2
                        RaiseEvent WindlastzoneChanged(sender, Galnelio.Standort.Typ.Windlastzone.WLZ_GR_2)
                    Case 1
                        'Linie Auf Windlastone 1
                        RaiseEvent WindlastzoneChanged(sender, Galnelio.Standort.Typ.Windlastzone.WLZ_GR_1)
                    Case Else
                        'KEINE WINDLASTZONE!
                        RaiseEvent WindlastzoneChanged(sender, Galnelio.Standort.Typ.Windlastzone.WLZ_GR_UNBEKANNT)
                End Select
            End If

        Catch ex As Exception
            Console.WriteLine(ex.Message & vbCrLf & ex.StackTrace)
        End Try
    End Sub

    ''' <summary>
    ''' Looks for the nearest wind zone colour within 30 pixels (rand) of x on row y, first to the
    ''' right and then to the left, and returns 1, 2 or -1. A pixel counts only if it also equals
    ''' its left neighbour. This skips the single-colour steps of a shadowed border, where
    ''' neighbouring pixels differ. For example, with x = 50 the right scan covers 50 to 79 and the
    ''' left scan covers 50 down to 21.
    ''' </summary>
    Private Function sucheBekannteFarbeWindLast(ByVal bmp As System.Drawing.Bitmap, ByVal x As Integer, ByVal y As Integer) As Integer
        Dim i As Integer = x
        Dim color As Color
        Dim rand As Integer = 30

        Do While i < bmp.Width AndAlso i < x + rand
            color = bmp.GetPixel(i, y)
            ' At pixel 0 there is no left neighbour, so the pixel is compared with itself.
            Dim color_alt As Color = If(i > 0, bmp.GetPixel(i - 1, y), color)

            'Versuch der Schattenumrandung zu begegnen:
            If color <> color_alt Then
                i += 1
                Continue Do
            ElseIf color.Equals(m_WLZ1Color) Then
                Return 1
            ElseIf color.Equals(m_WLZ2Color) Then
                Return 2
            End If
            i += 1
        Loop

        i = x
        ' i > 0 keeps i - 1 at zero or above, so the left neighbour read never leaves the bitmap.
        Do While i > 0 AndAlso i > x - rand
            color = bmp.GetPixel(i, y)
            Dim color_alt As Color = bmp.GetPixel(i - 1, y)

            'Versuch der Schattenumrandung zu begegnen:
            If color <> color_alt Then
                i -= 1
                Continue Do
            ElseIf color.Equals(m_WLZ1Color) Then
                Return 1
            ElseIf color.Equals(m_WLZ2Color) Then
                Return 2
            End If
            i -= 1
        Loop

        ' Reached when neither scan found a stable zone colour, or when x is at the bitmap width
        ' so neither loop runs.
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
        ' Must follow InitializeComponent, because the tab strip and panels have to exist before
        ' tabs can be added.
        initRegisterkarte()
        Me.Owner = p_Owner
        Me.Title = p_Titel
    End Sub

End Class
