' Shows two clickable zone maps, one for snow load and one for wind load, on tabs, and reports
' which zone lies under the mouse. The tab control's Click handler brings the chosen map to the
' front. On mouse move, the colour of the pixel under the cursor is compared with the stored zone
' colours, and the zone name is shown in labAktuelleZone. If the colour is not an exact match, a
' horizontal pixel search supplies the zone. On mouse up, the same lookup raises
' SchneelastzoneChanged or WindlastzoneChanged with the zone found, or with the UNBEKANNT value
' when nothing matches.
Partial Public Class FrmStandortES
    Inherits FrmBase

    ''' <summary>
    ''' Raised only from the snow map's MouseUp handler, and sender is passed through from that
    ''' handler, so it is the map control rather than this form.
    ''' </summary>
    Public Event SchneelastzoneChanged(ByVal sender As Object, ByVal p_Schneelastzone As Galnelio.Standort.Typ.Schneelastzone)

    ''' <summary>
    ''' The seven snow zone key colours. Both snow handlers and the snow search compare them with
    ''' Color.Equals, so a pixel counts as a zone only when its ARGB value is exactly identical.
    ''' </summary>
    Private m_SLZ1Color As Color
    Private m_SLZ2Color As Color
    Private m_SLZ3Color As Color
    Private m_SLZ4Color As Color
    Private m_SLZ5Color As Color
    Private m_SLZ6Color As Color
    Private m_SLZ7Color As Color
    ''' <summary>
    ''' Checked only in the snow MouseMove handler, where it ends the lookup early as an unknown
    ''' zone without running the neighbour search.
    ''' </summary>
    Private m_SLZBackGround As Color

    ''' <summary>
    ''' The three wind zone key colours, used by the wind handlers and the wind search in the same
    ''' way as the snow colours.
    ''' </summary>
    Private m_WLZ1Color As Color
    Private m_WLZ2Color As Color
    Private m_WLZ3Color As Color
    Private m_WLZBackGround As Color

    Private Sub initRegisterkarte()
        ' The second argument is the tab ID. userRegisterkarten_Click compares SelectedID against
        ' these exact strings, so renaming one here also requires renaming it there.
        Me.userRegisterkarten.addRegisterkarte("Schneelast", "pSchneelastzonenKarteES")
        Me.userRegisterkarten.addRegisterkarte("Windlast", "pWindlastzonenKarteES")

    End Sub

    ''' <summary>
    ''' Only the selected map is made visible and raised. The other map is not hidden; it just ends
    ''' up behind. An ID matching neither string changes nothing.
    ''' </summary>
    Private Sub userRegisterkarten_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles userRegisterkarten.Click
        Dim selectedId As String

        selectedId = Me.userRegisterkarten.SelectedID

        If selectedId = "pSchneelastzonenKarteES" Then
            Me.pSchneelastzonenKarteES.Visible = True
            Me.pSchneelastzonenKarteES.BringToFront()
        ElseIf selectedId = "pWindlastzonenKarteES" Then
            Me.pWindlastzonenKarteES.Visible = True
            Me.pWindlastzonenKarteES.BringToFront()
        End If
    End Sub


    Private Sub initSchneelast()
        ' Empties the zone label, so no zone text is shown until the mouse first moves over a map.
        Me.labAktuelleZone.Text = String.Empty
    End Sub


    Private Sub pSchneelastzonenKarte_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pSchneelastzonenKarteES.MouseMove
        Dim mPictureBoxMap As Bitmap
        Dim mZone As Integer

        Try
            'Aktuelles Bild holen
            mPictureBoxMap = Me.pSchneelastzonenKarteES.BackgroundImage

            ' The mouse coordinates are used directly as bitmap pixel coordinates, so the lookup
            ' hits the pixel under the cursor only when the image is drawn unscaled from the
            ' top-left corner. A point outside the bitmap makes GetPixel throw, and the Catch
            ' below logs that.
            Dim keyColor As Color = mPictureBoxMap.GetPixel(e.X, e.Y)

            ' Fast path: an exact colour hit sets the hand cursor and the label and leaves.
            ' getText(14) is the format string, with the zone's enum name filling {0}.
            If (keyColor.Equals(Me.m_SLZ1Color)) Then
                Me.Cursor = Cursors.Hand
                Me.labAktuelleZone.Text = String.Format(PVscout.Sprache.Sprache.getText(14), Galnelio.Standort.Typ.Schneelastzone.SLZ_ES_1.ToString())
                Exit Sub
            ElseIf (keyColor.Equals(Me.m_SLZ2Color)) Then
                Me.Cursor = Cursors.Hand
                Me.labAktuelleZone.Text = String.Format(PVscout.Sprache.Sprache.getText(14), Galnelio.Standort.Typ.Schneelastzone.SLZ_ES_2.ToString())
                Exit Sub
            ElseIf (keyColor.Equals(Me.m_SLZ3Color)) Then
                Me.Cursor = Cursors.Hand
                Me.labAktuelleZone.Text = String.Format(PVscout.Sprache.Sprache.getText(14), Galnelio.Standort.Typ.Schneelastzone.SLZ_ES_3.ToString())
                Exit Sub
            ElseIf (keyColor.Equals(Me.m_SLZ4Color)) Then
                Me.Cursor = Cursors.Hand
                Me.labAktuelleZone.Text = String.Format(PVscout.Sprache.Sprache.getText(14), Galnelio.Standort.Typ.Schneelastzone.SLZ_ES_4.ToString())
                Exit Sub
            ElseIf (keyColor.Equals(Me.m_SLZ5Color)) Then
                Me.Cursor = Cursors.Hand
                Me.labAktuelleZone.Text = String.Format(PVscout.Sprache.Sprache.getText(14), Galnelio.Standort.Typ.Schneelastzone.SLZ_ES_5.ToString())
                Exit Sub
            ElseIf (keyColor.Equals(Me.m_SLZ6Color)) Then
                Me.Cursor = Cursors.Hand
                Me.labAktuelleZone.Text = String.Format(PVscout.Sprache.Sprache.getText(14), Galnelio.Standort.Typ.Schneelastzone.SLZ_ES_6.ToString())
                Exit Sub
            ElseIf (keyColor.Equals(Me.m_SLZ7Color)) Then
                Me.Cursor = Cursors.Hand
                Me.labAktuelleZone.Text = String.Format(PVscout.Sprache.Sprache.getText(14), Galnelio.Standort.Typ.Schneelastzone.SLZ_ES_7.ToString())
                Exit Sub
            ElseIf (keyColor.Equals(Me.m_SLZBackGround)) Then
                Me.Cursor = Cursors.Default
                Me.labAktuelleZone.Text = String.Format(PVscout.Sprache.Sprache.getText(14), Galnelio.Standort.Typ.Schneelastzone.SLZ_ES_UNBEKANNT.ToString())
                Exit Sub
            End If

            ' Reached for pixels of any other colour. The search returns 1 to 7, or -1 when no
            ' zone colour lies within reach on the same row.
            mZone = sucheBekannteFarbeSchneeLast(mPictureBoxMap, e.X, e.Y)

            Select Case mZone
                ' Covers the -1 result, which is the only value below 1 that the search returns.
                Case Is < 1
                    Me.labAktuelleZone.Text = String.Format(PVscout.Sprache.Sprache.getText(14), Galnelio.Standort.Typ.Schneelastzone.SLZ_ES_UNBEKANNT.ToString())
                Case 1
                    Me.labAktuelleZone.Text = String.Format(PVscout.Sprache.Sprache.getText(14), Galnelio.Standort.Typ.Schneelastzone.SLZ_ES_1.ToString())
                Case 2
                    Me.labAktuelleZone.Text = String.Format(PVscout.Sprache.Sprache.getText(14), Galnelio.Standort.Typ.Schneelastzone.SLZ_ES_2.ToString())
                Case 3
                    Me.labAktuelleZone.Text = String.Format(PVscout.Sprache.Sprache.getText(14), Galnelio.Standort.Typ.Schneelastzone.SLZ_ES_3.ToString())
                Case 4
                    Me.labAktuelleZone.Text = String.Format(PVscout.Sprache.Sprache.getText(14), Galnelio.Standort.Typ.Schneelastzone.SLZ_ES_4.ToString())
                Case 5
                    Me.labAktuelleZone.Text = String.Format(PVscout.Sprache.Sprache.getText(14), Galnelio.Standort.Typ.Schneelastzone.SLZ_ES_5.ToString())
                Case 6
                    Me.labAktuelleZone.Text = String.Format(PVscout.Sprache.Sprache.getText(14), Galnelio.Standort.Typ.Schneelastzone.SLZ_ES_6.ToString())
                Case 7
                    Me.labAktuelleZone.Text = String.Format(PVscout.Sprache.Sprache.getText(14), Galnelio.Standort.Typ.Schneelastzone.SLZ_ES_7.ToString())
            End Select

            ' The cursor is set separately from the label. It turns into a hand whenever the
            ' search found a zone, even one reached through a neighbouring pixel.
            If mZone = -1 Then
                Me.Cursor = Cursors.Default
            Else
                Me.Cursor = Cursors.Hand
            End If
        Catch ex As Exception
            ' Errors are written to the console and otherwise swallowed, so a failed lookup leaves
            ' the label and cursor as they were.
            Console.WriteLine("[DaemImage, bildWaehlen]: " + ex.Message + vbCrLf + ex.StackTrace)
        End Try
    End Sub 'pSchneelastzonenKarte_MouseMove

    Private Sub pSchneelastzonenKarte_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pSchneelastzonenKarteES.MouseUp
        Dim mPictureBoxMap As Bitmap
        Try
            'Aktuelles Bild holen

            mPictureBoxMap = Me.pSchneelastzonenKarteES.BackgroundImage

            ' Same pixel lookup as in MouseMove, with the same coordinate assumption and exception
            ' path.
            Dim keyColor As Color = mPictureBoxMap.GetPixel(e.X, e.Y)

            ' Only zones 1 to 3 are matched directly here. An exact hit on zones 4 to 7 still
            ' resolves correctly, because the search begins at the clicked column itself. Unlike
            ' MouseMove, a background pixel is not short-circuited, so a click on background can
            ' report a zone up to 99 columns away.
            If (keyColor.Equals(Me.m_SLZ1Color)) Then
                RaiseEvent SchneelastzoneChanged(sender, Galnelio.Standort.Typ.Schneelastzone.SLZ_ES_1)
                Exit Sub
            ElseIf (keyColor.Equals(Me.m_SLZ2Color)) Then
                RaiseEvent SchneelastzoneChanged(sender, Galnelio.Standort.Typ.Schneelastzone.SLZ_ES_2)
                Exit Sub
            ElseIf (keyColor.Equals(Me.m_SLZ3Color)) Then
                RaiseEvent SchneelastzoneChanged(sender, Galnelio.Standort.Typ.Schneelastzone.SLZ_ES_3)
                Exit Sub
            End If

            ' Case Else catches the -1 result, so every click that gets this far raises exactly
            ' one event, with UNBEKANNT when no zone was found.
            Select Case sucheBekannteFarbeSchneeLast(mPictureBoxMap, e.X, e.Y)
                Case 1
                    RaiseEvent SchneelastzoneChanged(sender, Galnelio.Standort.Typ.Schneelastzone.SLZ_ES_1)
                Case 2
                    RaiseEvent SchneelastzoneChanged(sender, Galnelio.Standort.Typ.Schneelastzone.SLZ_ES_2)
                Case 3
                    RaiseEvent SchneelastzoneChanged(sender, Galnelio.Standort.Typ.Schneelastzone.SLZ_ES_3)
                Case 4
                    RaiseEvent SchneelastzoneChanged(sender, Galnelio.Standort.Typ.Schneelastzone.SLZ_ES_4)
                Case 5
                    RaiseEvent SchneelastzoneChanged(sender, Galnelio.Standort.Typ.Schneelastzone.SLZ_ES_5)
                Case 6
                    RaiseEvent SchneelastzoneChanged(sender, Galnelio.Standort.Typ.Schneelastzone.SLZ_ES_6)
                Case 7
                    RaiseEvent SchneelastzoneChanged(sender, Galnelio.Standort.Typ.Schneelastzone.SLZ_ES_7)
                Case Else
                    RaiseEvent SchneelastzoneChanged(sender, Galnelio.Standort.Typ.Schneelastzone.SLZ_ES_UNBEKANNT)
            End Select

        Catch ex As Exception
            Console.WriteLine(ex.Message + vbCrLf + ex.StackTrace)
        End Try
    End Sub 'pSchneelastzonenKarte_MouseUp

    ''' <summary>
    ''' Looks along row y for the nearest zone colour. It scans right from x first and then left, so
    ''' a zone on the right wins even if a different zone is closer on the left. It returns the zone
    ''' number 1 to 7, or -1.
    ''' </summary>
    Private Function sucheBekannteFarbeSchneeLast(ByVal bmp As Bitmap, ByVal x As Integer, ByVal y As Integer) As Integer
        Dim mFarbe As Color
        ' Caps each direction at 100 columns. For example, with x = 50 and a bitmap width of 400,
        ' the right scan covers columns 50 to 149 and the left scan covers 50 down to 1.
        Const mMaxSpanne As Integer = 100
        Dim tempX As Integer = x
        Try

            'ermittelt vom Punkt aus nach rechts
            While tempX < bmp.Width AndAlso tempX < x + mMaxSpanne
                ' The first pass tests column x itself, so a pixel that is already a zone colour
                ' returns immediately.
                mFarbe = bmp.GetPixel(tempX, y)

                If (mFarbe.Equals(Me.m_SLZ1Color)) Then
                    Return 1
                ElseIf (mFarbe.Equals(Me.m_SLZ2Color)) Then
                    Return 2
                ElseIf (mFarbe.Equals(Me.m_SLZ3Color)) Then
                    Return 3
                ElseIf (mFarbe.Equals(Me.m_SLZ4Color)) Then
                    Return 4
                ElseIf (mFarbe.Equals(Me.m_SLZ5Color)) Then
                    Return 5
                ElseIf (mFarbe.Equals(Me.m_SLZ6Color)) Then
                    Return 6
                ElseIf (mFarbe.Equals(Me.m_SLZ7Color)) Then
                    Return 7
                End If

                tempX += 1
            End While

            ' Restarts at x, so column x is tested a second time in the left pass.
            tempX = x

            ' The tempX > 0 condition stops the left pass before column 0. For x = 150 the pass
            ' covers columns 150 down to 51.
            While tempX > 0 AndAlso tempX > x - mMaxSpanne
                mFarbe = bmp.GetPixel(tempX, y)

                If (mFarbe.Equals(Me.m_SLZ1Color)) Then
                    Return 1
                ElseIf (mFarbe.Equals(Me.m_SLZ2Color)) Then
                    Return 2
                ElseIf (mFarbe.Equals(Me.m_SLZ3Color)) Then
                    Return 3
                ElseIf (mFarbe.Equals(Me.m_SLZ4Color)) Then
                    Return 4
                ElseIf (mFarbe.Equals(Me.m_SLZ5Color)) Then
                    Return 5
                ElseIf (mFarbe.Equals(Me.m_SLZ6Color)) Then
                    Return 6
                ElseIf (mFarbe.Equals(Me.m_SLZ7Color)) Then
                    Return 7
                End If

                tempX -= 1
            End While

        Catch ex As Exception
            ' A GetPixel failure, for example y outside the bitmap, is reported as "no zone"
            ' rather than passed to the caller.
            Return -1
        End Try

        Return -1
    End Function

    ''' <summary>
    ''' Raised only from the wind map's MouseUp handler, with that handler's sender.
    ''' </summary>
    Public Event WindlastzoneChanged(ByVal sender As Object, ByVal p_Windlastzone As Galnelio.Standort.Typ.Windlastzone)
    Private Sub pWindlastzonenKarte_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pWindlastzonenKarteES.MouseMove
        Dim mPictureBoxMap As Bitmap
        Dim mZone As Integer

        Try
            'Aktuelles Bild holen
            mPictureBoxMap = Me.pWindlastzonenKarteES.BackgroundImage

            ' Wind lookup mirrors the snow lookup, but uses getText(13) as the label format and
            ' has three zones.
            Dim keyColor As Color = mPictureBoxMap.GetPixel(e.X, e.Y)

            If (keyColor.Equals(Me.m_WLZ1Color)) Then
                Me.Cursor = Cursors.Hand
                Me.labAktuelleZone.Text = String.Format(PVscout.Sprache.Sprache.getText(13), Galnelio.Standort.Typ.Windlastzone.WLZ_ES_1.ToString())
                Exit Sub
            ElseIf (keyColor.Equals(Me.m_WLZ2Color)) Then
                Me.Cursor = Cursors.Hand
                Me.labAktuelleZone.Text = String.Format(PVscout.Sprache.Sprache.getText(13), Galnelio.Standort.Typ.Windlastzone.WLZ_ES_2.ToString())
                Exit Sub
            ElseIf (keyColor.Equals(Me.m_WLZ3Color)) Then
                Me.Cursor = Cursors.Hand
                Me.labAktuelleZone.Text = String.Format(PVscout.Sprache.Sprache.getText(13), Galnelio.Standort.Typ.Windlastzone.WLZ_ES_3.ToString())
                Exit Sub
            ElseIf (keyColor.Equals(Me.m_WLZBackGround)) Then
                Me.Cursor = Cursors.Default
                Me.labAktuelleZone.Text = String.Format(PVscout.Sprache.Sprache.getText(13), Galnelio.Standort.Typ.Windlastzone.WLZ_ES_UNBEKANNT.ToString())
                Exit Sub
            End If

            ' The wind search has no Catch of its own, so an exception inside it falls through to
            ' this handler's Catch.
            mZone = sucheBekannteFarbeWindLast(mPictureBoxMap, e.X, e.Y)

            Select Case mZone
                Case Is < 1
                    Me.labAktuelleZone.Text = String.Format(PVscout.Sprache.Sprache.getText(13), Galnelio.Standort.Typ.Windlastzone.WLZ_ES_UNBEKANNT.ToString())
                Case 1
                    Me.labAktuelleZone.Text = String.Format(PVscout.Sprache.Sprache.getText(13), Galnelio.Standort.Typ.Windlastzone.WLZ_ES_1.ToString())
                Case 2
                    Me.labAktuelleZone.Text = String.Format(PVscout.Sprache.Sprache.getText(13), Galnelio.Standort.Typ.Windlastzone.WLZ_ES_2.ToString())
                Case 3
                    Me.labAktuelleZone.Text = String.Format(PVscout.Sprache.Sprache.getText(13), Galnelio.Standort.Typ.Windlastzone.WLZ_ES_3.ToString())
            End Select

            ' A search result of -1 gives the default cursor; zones 1 to 3 give the hand.
            If mZone = -1 Then
                Me.Cursor = Cursors.Default
            Else
                Me.Cursor = Cursors.Hand
            End If
        Catch ex As Exception
            Console.WriteLine("[DaemImage, bildWaehlen]: " + ex.Message + vbCrLf + ex.StackTrace)
        End Try
    End Sub 'pWindlastzonenKarte_MouseMove

    Private Sub pWindlastzonenKarte_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pWindlastzonenKarteES.MouseUp
        Dim mPictureBoxMap As Bitmap
        Try
            'Aktuelles Bild holen

            mPictureBoxMap = Me.pWindlastzonenKarteES.BackgroundImage

            Dim keyColor As Color = mPictureBoxMap.GetPixel(e.X, e.Y)

            ' All three wind zones are matched directly here, so the search below handles only
            ' pixels that are neither an exact zone colour nor skipped.
            If (keyColor.Equals(Me.m_WLZ1Color)) Then
                RaiseEvent WindlastzoneChanged(sender, Galnelio.Standort.Typ.Windlastzone.WLZ_ES_1)
                Exit Sub
            ElseIf (keyColor.Equals(Me.m_WLZ2Color)) Then
                RaiseEvent WindlastzoneChanged(sender, Galnelio.Standort.Typ.Windlastzone.WLZ_ES_2)
                Exit Sub
            ElseIf (keyColor.Equals(Me.m_WLZ3Color)) Then
                RaiseEvent WindlastzoneChanged(sender, Galnelio.Standort.Typ.Windlastzone.WLZ_ES_3)
                Exit Sub
            End If

            ' Case Else maps the -1 result to WLZ_ES_UNBEKANNT, so every click that reaches this
            ' point raises one event.
            Select Case sucheBekannteFarbeWindLast(mPictureBoxMap, e.X, e.Y)
                Case 1
                    RaiseEvent WindlastzoneChanged(sender, Galnelio.Standort.Typ.Windlastzone.WLZ_ES_1)
                Case 2
                    RaiseEvent WindlastzoneChanged(sender, Galnelio.Standort.Typ.Windlastzone.WLZ_ES_2)
                Case 3
                    RaiseEvent WindlastzoneChanged(sender, Galnelio.Standort.Typ.Windlastzone.WLZ_ES_3)
                Case Else
                    RaiseEvent WindlastzoneChanged(sender, Galnelio.Standort.Typ.Windlastzone.WLZ_ES_UNBEKANNT)
            End Select

        Catch ex As Exception
            Console.WriteLine(ex.Message + vbCrLf + ex.StackTrace)
        End Try
    End Sub 'pWindlastzonenKarte_MouseUp

    ''' <summary>
    ''' Searches row y for a wind zone colour, right first and then left, within 30 columns. A pixel
    ''' is accepted only if its left neighbour has the same colour, which skips lone pixels.
    ''' Example: if column 10 is WLZ2 but column 9 differs, column 10 is passed over; if column 11
    ''' is also WLZ2, the result is 2.
    ''' </summary>
    Private Function sucheBekannteFarbeWindLast(ByVal bmp As Bitmap, ByVal x As Integer, ByVal y As Integer) As Integer
        Dim mFarbe As Color
        Dim mFarbe1 As Color
        Dim mFarbe2 As Color
        Dim tempX As Integer = x
        ' This is the scan distance in each direction, so the right pass covers x to x+29, capped
        ' at the bitmap width.
        Dim mMaxSpanne As Integer = 30

        'ermittelt vom Punkt aus nach rechts
        While tempX < bmp.Width AndAlso tempX < x + mMaxSpanne
            ' At x = 0 there is no column to the left, so column 0 is compared with itself.
            mFarbe = bmp.GetPixel(tempX, y)
            mFarbe1 = bmp.GetPixel(Math.Max(tempX - 1, 0), y)

            ' Both branches advance tempX. A differing neighbour only skips the zone test for this
            ' column.
            If mFarbe <> mFarbe1 Then
                tempX += 1
            Else
                If mFarbe.Equals(Me.m_WLZ1Color) Then
                    Return 1
                ElseIf mFarbe.Equals(Me.m_WLZ2Color) Then
                    Return 2
                ElseIf mFarbe.Equals(Me.m_WLZ3Color) Then
                    Return 3
                End If

                tempX += 1
            End If
        End While

        ' Like the snow search, the left pass starts again at column x.
        tempX = x

        ' tempX stays at 1 or above, so tempX - 1 below never goes negative. The pass covers x
        ' down to x-29, but not below column 1.
        While tempX > 0 AndAlso tempX > x - mMaxSpanne
            mFarbe = bmp.GetPixel(tempX, y)
            ' The left pass applies the same same-as-left-neighbour test as the right pass.
            mFarbe2 = bmp.GetPixel(tempX - 1, y)

            If mFarbe <> mFarbe2 Then
                tempX -= 1
            Else
                If mFarbe.Equals(Me.m_WLZ1Color) Then
                    Return 1
                ElseIf mFarbe.Equals(Me.m_WLZ2Color) Then
                    Return 2
                ElseIf mFarbe.Equals(Me.m_WLZ3Color) Then
                    Return 3
                End If

                tempX -= 1
            End If
        End While

        ' Returned when neither pass finds an accepted zone pixel. Exceptions are not caught here
        ' and reach the calling handler.
        Return -1

    End Function


    ''' <summary>
    ''' Die Zonenkarte über p_Owner, mit p_Titel als Überschrift. p_Text, die Beschriftung der
    ''' angeklickten Karte in UserStandort, wird nicht angezeigt: der Fenstertext von FrmBase ist
    ''' schreibgeschützt, die Karte zeigt ihre Zone selbst in labAktuelleZone.
    ''' </summary>
    Public Sub New(ByVal p_Owner As Form, ByVal p_Titel As String, ByVal p_Text As String)
        InitializeComponent()
        ' Must run after InitializeComponent, because userRegisterkarten only exists once that
        ' call has created it.
        initRegisterkarte()
        ' Sets the given form as this form's owner.
        Me.Owner = p_Owner
        ' Title is the FrmBase member that receives the heading.
        Me.Title = p_Titel
    End Sub

End Class
