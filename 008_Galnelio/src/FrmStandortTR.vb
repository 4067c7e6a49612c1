' Lets the user pick a snow load zone and a wind load zone by pointing at coloured maps shown on
' two tabs. Moving the mouse over a map reads the pixel under the cursor and compares it with the
' stored zone colours in the m_SLZ and m_WLZ fields. The matching zone is shown in labAktuelleZone
' and the cursor is set to match. Releasing the button raises SchneelastzoneChanged or
' WindlastzoneChanged with the matched zone. When the exact pixel matches no zone colour, a
' horizontal search along the same row looks for one nearby.
Partial Public Class FrmStandortTR

#Region "Registerkarte"

    Private Sub initRegisterkarte()
        ' The second argument is the tab ID; userRegisterkarten_Click switches on these exact
        ' strings, so a renamed ID must be changed in both places.
        userRegisterkarten.addRegisterkarte(My.Resources.REGISTER_SCHNEE_TR, "pSchneelastzonenKarteTR")
        userRegisterkarten.addRegisterkarte(My.Resources.REGISTER_WIND_TR, "pWindlastzonenKarteTR")
    End Sub


    ''' <summary>
    ''' The selected panel is only made visible and raised to the front; the other panel is not
    ''' hidden, just covered. An ID not listed here changes nothing.
    ''' </summary>
    Private Sub userRegisterkarten_Click(sender As Object, e As System.EventArgs) Handles userRegisterkarten.Click

        Select Case CStr(userRegisterkarten.SelectedID)
            Case "pSchneelastzonenKarteTR"
                pSchneelastzonenKarteTR.Visible = True
                pSchneelastzonenKarteTR.BringToFront()
            Case "pWindlastzonenKarteTR"
                pWindlastzonenKarteTR.Visible = True
                pWindlastzonenKarteTR.BringToFront()
        End Select
    End Sub
#End Region

#Region "Schneelasteinstellung"


    ''' <summary>
    ''' Raised on mouse release over the snow map, with SLZ_TR_UNBEKANNT when no zone colour was
    ''' found.
    ''' </summary>
    Event SchneelastzoneChanged(ByVal sender As Object, ByVal p_Schneelastzone As Galnelio.Standort.Typ.Schneelastzone)

    Private Sub initSchneelast()
        labAktuelleZone.Text = String.Empty
    End Sub

    ''' <summary>
    ''' Compared with Color.Equals, which checks the known-colour and name state as well as ARGB. A
    ''' field only matches a GetPixel result if it holds the same unnamed colour.
    ''' </summary>
    Private m_SLZ1Color As Color
    Private m_SLZ2Color As Color
    Private m_SLZ3Color As Color
    Private m_SLZ4Color As Color
    Private m_SLZBackGround As Color

    ''' <summary>
    ''' Checks run in a fixed order: zones 1 to 4, then the background, then the nearby search. The
    ''' first hit sets the label and cursor and returns.
    ''' </summary>
    Private Sub pSchneelastzonenKarte_MouseMove(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles pSchneelastzonenKarteTR.MouseMove

        Try
            Dim bmp As Bitmap = pSchneelastzonenKarteTR.BackgroundImage

            Dim SLZZahl As Integer
            Dim actColor As Color
            ' Mouse coordinates are used directly as bitmap pixel coordinates. Outside the bitmap,
            ' GetPixel throws, the exception is logged below, and the label keeps its old text.
            actColor = bmp.GetPixel(e.X, e.Y)

            If actColor.Equals(m_SLZ1Color) Then
                Cursor = Cursors.Hand
                labAktuelleZone.Text = String.Format(PVscout.Sprache.Sprache.getText(14), Galnelio.Standort.Typ.Schneelastzone.SLZ_TR_1.ToString())
                Return
            Else

                If actColor.Equals(m_SLZ2Color) Then
                    Cursor = Cursors.Hand
                    labAktuelleZone.Text = String.Format(PVscout.Sprache.Sprache.getText(14), Galnelio.Standort.Typ.Schneelastzone.SLZ_TR_2.ToString())
                    Return
                Else

                    If actColor.Equals(m_SLZ3Color) Then
                        Cursor = Cursors.Hand
                        labAktuelleZone.Text = String.Format(PVscout.Sprache.Sprache.getText(14), Galnelio.Standort.Typ.Schneelastzone.SLZ_TR_3.ToString())
                        Return
                    Else

                        If actColor.Equals(m_SLZ4Color) Then
                            Cursor = Cursors.Hand
                            labAktuelleZone.Text = String.Format(PVscout.Sprache.Sprache.getText(14), Galnelio.Standort.Typ.Schneelastzone.SLZ_TR_4.ToString())
                            Return
                        Else

                            ' A background pixel shows the unknown zone with the default cursor
                            ' and skips the search, so hovering empty map area costs no scanning.
                            If actColor.Equals(m_SLZBackGround) Then
                                Cursor = Cursors.Default
                                labAktuelleZone.Text = String.Format(PVscout.Sprache.Sprache.getText(14), Galnelio.Standort.Typ.Schneelastzone.SLZ_TR_UNBEKANNT.ToString())
                                Return
                            Else
                                ' Only pixels matching neither a zone nor the background, such as
                                ' borders or text, reach the search.
                                SLZZahl = sucheBekannteFarbeSchneeLast(bmp, e.X, e.Y)
                            End If

                        End If
                    End If
                End If

            End If
            ' SLZZahl is either -1 or 1 to 4 here, so Case Is < 1 covers the search finding
            ' nothing.
            Select Case SLZZahl
                Case Is < 1
                    labAktuelleZone.Text = String.Format(PVscout.Sprache.Sprache.getText(14), Galnelio.Standort.Typ.Schneelastzone.SLZ_TR_UNBEKANNT.ToString())
                Case 1
                    labAktuelleZone.Text = String.Format(PVscout.Sprache.Sprache.getText(14), Galnelio.Standort.Typ.Schneelastzone.SLZ_TR_1.ToString())
                Case 2
                    labAktuelleZone.Text = String.Format(PVscout.Sprache.Sprache.getText(14), Galnelio.Standort.Typ.Schneelastzone.SLZ_TR_2.ToString())
                Case 3
                    labAktuelleZone.Text = String.Format(PVscout.Sprache.Sprache.getText(14), Galnelio.Standort.Typ.Schneelastzone.SLZ_TR_3.ToString())
                Case 4
                    labAktuelleZone.Text = String.Format(PVscout.Sprache.Sprache.getText(14), Galnelio.Standort.Typ.Schneelastzone.SLZ_TR_4.ToString())
            End Select

            ' Any zone found by the search gets the hand cursor, the same as a direct hit.
            If SLZZahl = -1 Then
                Cursor = Cursors.Default
            Else
                Cursor = Cursors.Hand
            End If

        Catch ex As Exception
            System.Console.WriteLine("[" & Me.GetType.Name & "]" & ex.Message & vbTab & ex.StackTrace)
        End Try
    End Sub

    ''' <summary>
    ''' Unlike MouseMove, this does not test the background colour first. A click on background
    ''' within 100 columns of a zone colour on the same row therefore raises that zone, not
    ''' SLZ_TR_UNBEKANNT.
    ''' </summary>
    Private Sub pSchneelastzonenKarte_MouseUp(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles pSchneelastzonenKarteTR.MouseUp

        Try
            Dim bmp As Bitmap = pSchneelastzonenKarteTR.BackgroundImage
            Dim actColor As Color = bmp.GetPixel(e.X, e.Y)

            If actColor.Equals(m_SLZ1Color) Then
                RaiseEvent SchneelastzoneChanged(sender, Galnelio.Standort.Typ.Schneelastzone.SLZ_TR_1)
            Else
                If actColor.Equals(m_SLZ2Color) Then
                    RaiseEvent SchneelastzoneChanged(sender, Galnelio.Standort.Typ.Schneelastzone.SLZ_TR_2)
                Else
                    If actColor.Equals(m_SLZ3Color) Then
                        RaiseEvent SchneelastzoneChanged(sender, Galnelio.Standort.Typ.Schneelastzone.SLZ_TR_3)
                    Else
                        If actColor.Equals(m_SLZ4Color) Then
                            RaiseEvent SchneelastzoneChanged(sender, Galnelio.Standort.Typ.Schneelastzone.SLZ_TR_4)
                        Else
                            Select Case sucheBekannteFarbeSchneeLast(bmp, e.X, e.Y)
                                Case 1
                                    RaiseEvent SchneelastzoneChanged(sender, Galnelio.Standort.Typ.Schneelastzone.SLZ_TR_1)
                                Case 2
                                    RaiseEvent SchneelastzoneChanged(sender, Galnelio.Standort.Typ.Schneelastzone.SLZ_TR_2)
                                Case 3
                                    RaiseEvent SchneelastzoneChanged(sender, Galnelio.Standort.Typ.Schneelastzone.SLZ_TR_3)
                                Case 4
                                    RaiseEvent SchneelastzoneChanged(sender, Galnelio.Standort.Typ.Schneelastzone.SLZ_TR_4)
                                Case Else
                                    RaiseEvent SchneelastzoneChanged(sender, Galnelio.Standort.Typ.Schneelastzone.SLZ_TR_UNBEKANNT)
                            End Select
                        End If
                    End If
                End If

            End If


        Catch ex As Exception
            System.Console.WriteLine("[" & Me.GetType.Name & "]" & ex.Message & vbTab & ex.StackTrace)
        End Try
    End Sub

    ''' <summary>
    ''' Returns 1 to 4 for the first zone colour found on row y, or -1. It scans right first, then
    ''' left, so a zone to the right wins even when a nearer one lies left. Example with x = 10 and
    ''' width 500: columns 10 to 109 are tried, then 10 down to 1.
    ''' </summary>
    Private Function sucheBekannteFarbeSchneeLast(ByVal bmp As Bitmap, ByVal x As Integer, ByVal y As Integer) As Integer

        Dim actColor As Color
        Dim x2 = x

        Try

            ' The right scan stops at the bitmap edge or after 100 columns, whichever comes first.
            While x2 < bmp.Width AndAlso x2 < x + 100

                actColor = bmp.GetPixel(x2, y)

                Dim Colors(4) As String
                Colors(0) = CStr(actColor.R)
                Colors(1) = ","
                Colors(2) = CStr(actColor.G)
                Colors(3) = ","
                Colors(4) = CStr(actColor.B)

                ' Writes each scanned pixel to the console as R,G,B.
                System.Console.WriteLine(String.Concat(Colors))

                If actColor.Equals(m_SLZ1Color) Then
                    Return 1
                End If
                If actColor.Equals(m_SLZ2Color) Then
                    Return 2
                End If
                If actColor.Equals(m_SLZ3Color) Then
                    Return 3
                End If
                If actColor.Equals(m_SLZ4Color) Then
                    Return 4
                End If

                x2 += 1
            End While

            x2 = x

            ' x2 > 0 means column 0 is never checked in this direction. Column x is checked a
            ' second time here.
            While x2 > 0 AndAlso x2 > x - 100
                actColor = bmp.GetPixel(x2, y)

                If actColor.Equals(m_SLZ1Color) Then
                    Return 1
                End If
                If actColor.Equals(m_SLZ2Color) Then
                    Return 2
                End If
                If actColor.Equals(m_SLZ3Color) Then
                    Return 3
                End If
                If actColor.Equals(m_SLZ4Color) Then
                    Return 4
                End If

                x2 -= 1
            End While


        Catch ex As Exception
            ' A failing GetPixel, for example with y outside the bitmap, is reported as no zone
            ' found.
            Return -1

        End Try
        Return -1
    End Function

#End Region

#Region "Windlasteinstellung"


    ''' <summary>
    ''' Raised on mouse release over the wind map, with WLZ_TR_UNBEKANNT when the zone colour was
    ''' not found.
    ''' </summary>
    Event WindlastzoneChanged(ByVal sender As Object, ByVal p_Windlastzone As Galnelio.Standort.Typ.Windlastzone)

    ''' <summary>
    ''' Only one wind zone colour exists, so every wind check is a plain match or no match.
    ''' </summary>
    Private m_WLZ1Color As Color
    Private m_WLZBackGround As Color

    ''' <summary>
    ''' Follows the same order as the snow handler, reduced to zone 1 and the background.
    ''' </summary>
    Private Sub pWindlastzonenKarte_MouseMove(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles pWindlastzonenKarteTR.MouseMove
        Try
            Dim bmp As Bitmap = pWindlastzonenKarteTR.BackgroundImage

            Dim WLZZahl As Integer
            Dim actColor As Color
            actColor = bmp.GetPixel(e.X, e.Y)

            If actColor.Equals(m_WLZ1Color) Then
                Cursor = Cursors.Hand
                labAktuelleZone.Text = String.Format(PVscout.Sprache.Sprache.getText(13), Galnelio.Standort.Typ.Windlastzone.WLZ_TR_1.ToString())
                Return
            Else
                If actColor.Equals(m_WLZBackGround) Then
                    Cursor = Cursors.Default
                    labAktuelleZone.Text = String.Format(PVscout.Sprache.Sprache.getText(13), Galnelio.Standort.Typ.Windlastzone.WLZ_TR_UNBEKANNT.ToString())
                    Return
                Else
                    WLZZahl = sucheBekannteFarbeWindLast(bmp, e.X, e.Y)
                End If
            End If

            ' WLZZahl is -1 or 1 here, so one of the two cases always sets the label.
            Select Case WLZZahl
                Case Is < 1
                    labAktuelleZone.Text = String.Format(PVscout.Sprache.Sprache.getText(13), Galnelio.Standort.Typ.Windlastzone.WLZ_TR_UNBEKANNT.ToString())
                Case 1
                    labAktuelleZone.Text = String.Format(PVscout.Sprache.Sprache.getText(13), Galnelio.Standort.Typ.Windlastzone.WLZ_TR_1.ToString())
            End Select

            If WLZZahl = -1 Then
                Cursor = Cursors.Default
            Else
                Cursor = Cursors.Hand
            End If

        Catch ex As Exception
            System.Console.WriteLine("[" & Me.GetType.Name & "]" & ex.Message & vbTab & ex.StackTrace)
        End Try
    End Sub
    ''' <summary>
    ''' A background pixel is not tested before the search, so a release near zone 1 counts as zone
    ''' 1.
    ''' </summary>
    Private Sub pWindlastzonenKarte_MouseUp(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles pWindlastzonenKarteTR.MouseUp
        Try
            Dim bmp As Bitmap = pWindlastzonenKarteTR.BackgroundImage

            Dim actColor As Color
            Dim WLZZahl As Integer

            actColor = bmp.GetPixel(e.X, e.Y)

            If actColor.Equals(m_WLZ1Color) Then
                RaiseEvent WindlastzoneChanged(sender, Galnelio.Standort.Typ.Windlastzone.WLZ_TR_1)
            Else
                WLZZahl = sucheBekannteFarbeWindLast(bmp, e.X, e.Y)
                If WLZZahl = 1 Then
                    RaiseEvent WindlastzoneChanged(sender, Galnelio.Standort.Typ.Windlastzone.WLZ_TR_1)
                Else
                    RaiseEvent WindlastzoneChanged(sender, Galnelio.Standort.Typ.Windlastzone.WLZ_TR_UNBEKANNT)
                End If
            End If

        Catch ex As Exception
            System.Console.WriteLine("[" & Me.GetType.Name & "]" & ex.Message & vbTab & ex.StackTrace)
        End Try
    End Sub


    ''' <summary>
    ''' Returns 1 if a zone 1 pixel on row y equals its left neighbour, within 30 columns of x;
    ''' otherwise it returns -1. It has no Try block, so a failing GetPixel reaches the caller's
    ''' Catch.
    ''' </summary>
    Private Function sucheBekannteFarbeWindLast(ByVal bmp As Bitmap, ByVal x As Integer, ByVal y As Integer) As Integer

        Dim actColor As Color

        Dim vorActColor As Color

        ' Starting at 1 or more keeps x2 - 1 a valid column. With x = 0, the right scan starts by
        ' comparing columns 1 and 0.
        Dim x2 = Math.Max(x, 1)
        Dim width = 30

        While x2 < bmp.Width AndAlso x2 < x + width

            actColor = bmp.GetPixel(x2, y)
            ' x2 starts at 1 or more here, so column x2 - 1 always exists.
            vorActColor = bmp.GetPixel(x2 - 1, y)

            ' A single pixel that differs from its left neighbour is never accepted. Both branches
            ' advance x2, so the loop always ends.
            If actColor <> vorActColor Then
                x2 = x2 + 1
            Else
                If actColor.Equals(m_WLZ1Color) Then
                    Return 1
                End If

                x2 = x2 + 1
            End If
        End While

        x2 = x
        ' With x = 0 this loop does not run. Otherwise it tries columns x down to max(1, x - 29),
        ' which keeps x2 - 1 at 0 or above.
        While x2 > 0 AndAlso x2 > x - width
            actColor = bmp.GetPixel(x2, y)
            vorActColor = bmp.GetPixel(x2 - 1, y)

            If actColor <> vorActColor Then
                x2 = x2 - 1
            Else
                If actColor.Equals(m_WLZ1Color) Then
                    Return 1
                End If

                x2 = x2 - 1
            End If
        End While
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
        ' The tabs are added before any click can reach userRegisterkarten_Click, which needs
        ' their IDs.
        initRegisterkarte()
        Me.Owner = p_Owner
        Me.Title = p_Titel
    End Sub

End Class
