' Turns the pixel under the mouse on one of two map panels into a Schneelastzone or Windlastzone
' value, with each map on its own tab of userRegisterkarten. On hover, the pixel colour is matched
' exactly against the zone colour fields to set labAktuelleZone and the cursor. On mouse release,
' the same match raises SchneelastzoneChanged or WindlastzoneChanged. Pixels that match no colour
' are resolved by a per-map helper that scans the same row right, then left, for a zone colour.
' Both maps write to the one labAktuelleZone, and the constructor builds the tabs after
' InitializeComponent.
Partial Public Class FrmStandortSK
    Inherits FrmBase

#Region "CLASS VARs Register Schneelastzone"

    ''' <summary>
    ''' The five snow-zone colours are compared with Color.Equals against pixels read by GetPixel.
    ''' GetPixel returns unnamed colours, so a field holding a named colour such as Color.Red never
    ''' matches even with the same ARGB value. All four channels, alpha included, must agree.
    ''' </summary>
    Private m_SLZ5Color As Color
    Private m_SLZ4Color As Color
    Private m_SLZ3Color As Color
    Private m_SLZ2Color As Color
    Private m_SLZ1Color As Color
    ''' <summary>
    ''' Only the hover handler consults this colour: an exact match shows the unknown zone with the
    ''' default cursor, without scanning. The click handler ignores it, so a click on background
    ''' goes to the scan and can still pick a zone found nearby.
    ''' </summary>
    Private m_SLZBackGround As Color
#End Region

#Region "CLASS VARs Register Windlastzone"

    ''' <summary>
    ''' The two wind-zone colours are matched with the same exact comparison as the snow colours.
    ''' </summary>
    Private m_WLZ2Color As Color
    Private m_WLZ1Color As Color
    ''' <summary>
    ''' Like the snow background, this is checked only on hover; a click on it falls through to
    ''' sucheBekannteFarbeWindLast.
    ''' </summary>
    Private m_WLZBackGround As Color
#End Region
#Region "CLASS Register Schneelastzone"

    ''' <summary>
    ''' Each tab's ID is the name of the panel it shows. userRegisterkarten_Click matches these
    ''' strings literally, so renaming a panel or ID on one side alone leaves that tab doing
    ''' nothing.
    ''' </summary>
    Private Sub initRegisterkarte()

        Me.userRegisterkarten.addRegisterkarte(PVscout.Sprache.Sprache.getText(1757), "pSchneelastzonenKarteSK")
        Me.userRegisterkarten.addRegisterkarte(PVscout.Sprache.Sprache.getText(1758), "pWindlastzonenKarteSK")
    End Sub

    Private Sub userRegisterkarten_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles userRegisterkarten.Click

        ' Selecting a tab raises its panel to the top; the other panel keeps its Visible state and
        ' is only covered.
        Select Case Me.userRegisterkarten.SelectedID
            Case "pSchneelastzonenKarteSK"
                Me.pSchneelastzonenKarteSK.Visible = True
                Me.pSchneelastzonenKarteSK.BringToFront()
            Case "pWindlastzonenKarteSK"
                Me.pWindlastzonenKarteSK.Visible = True
                Me.pWindlastzonenKarteSK.BringToFront()
        End Select
    End Sub

#End Region


#Region "EVENTS Register Schneelastzone"

    ''' <summary>
    ''' Raised only from the snow map's MouseUp, once per release, with SLZ_SK_UNBEKANNT when
    ''' neither an exact match nor the scan finds a zone colour.
    ''' </summary>
    Public Event SchneelastzoneChanged(ByVal sender As Object, ByVal p_Schneelastzone As Galnelio.Standort.Typ.Schneelastzone)

#End Region

#Region "HELPMETHODES Register Schneelastzone"

    Private Sub initSchneelast()
        ' labAktuelleZone is shared by both maps, so clearing it here also clears text written by
        ' the wind map.
        Me.labAktuelleZone.Text = String.Empty

    End Sub

#End Region

#Region "MOUSE-HANDLER Register Schneelastzone"
    Private Sub pSchneelastzonenKarte_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pSchneelastzonenKarteSK.MouseMove

        Try
            ' e.X and e.Y are panel coordinates used directly as bitmap pixel coordinates, so the
            ' lookup is right only where the image is drawn unscaled from the panel's top-left
            ' corner. Outside the bitmap GetPixel throws, and the Catch below only logs it,
            ' leaving label and cursor unchanged.
            Dim bmp As Bitmap = Me.pSchneelastzonenKarteSK.BackgroundImage
            Dim currentcolor As Color = bmp.GetPixel(e.X, e.Y)
            Dim lowerX As Integer

            If currentcolor.Equals(Me.m_SLZ1Color) Then
                Me.Cursor = Cursors.Hand
                Me.labAktuelleZone.Text = String.Format(PVscout.Sprache.Sprache.getText(14), Galnelio.Standort.Typ.Schneelastzone.SLZ_SK_1.ToString())
            ElseIf currentcolor.Equals(Me.m_SLZ2Color) Then
                Me.Cursor = Cursors.Hand
                Me.labAktuelleZone.Text = String.Format(PVscout.Sprache.Sprache.getText(14), Galnelio.Standort.Typ.Schneelastzone.SLZ_SK_2.ToString())
            ElseIf currentcolor.Equals(Me.m_SLZ3Color) Then
                Me.Cursor = Cursors.Hand
                Me.labAktuelleZone.Text = String.Format(PVscout.Sprache.Sprache.getText(14), Galnelio.Standort.Typ.Schneelastzone.SLZ_SK_3.ToString())
            ElseIf currentcolor.Equals(Me.m_SLZ4Color) Then
                Me.Cursor = Cursors.Hand
                Me.labAktuelleZone.Text = String.Format(PVscout.Sprache.Sprache.getText(14), Galnelio.Standort.Typ.Schneelastzone.SLZ_SK_4.ToString())
            ElseIf currentcolor.Equals(Me.m_SLZ5Color) Then
                Me.Cursor = Cursors.Hand
                Me.labAktuelleZone.Text = String.Format(PVscout.Sprache.Sprache.getText(14), Galnelio.Standort.Typ.Schneelastzone.SLZ_SK_5.ToString())
            ElseIf currentcolor.Equals(Me.m_SLZBackGround) Then
                Me.Cursor = Cursors.Default
                Me.labAktuelleZone.Text = String.Format(PVscout.Sprache.Sprache.getText(14), Galnelio.Standort.Typ.Schneelastzone.SLZ_SK_UNBEKANNT.ToString())
            Else
                ' The pixel matches no known colour, so a zone colour on the same row is looked up
                ' instead; the helper returns 1 to 5, or -1.
                lowerX = sucheBekannteFarbeSchneeLast(bmp, e.X, e.Y)

                Select Case lowerX
                    ' The helper's only result below 1 is -1, so this case is the not-found
                    ' result.
                    Case Is < 1
                        Me.labAktuelleZone.Text = String.Format(PVscout.Sprache.Sprache.getText(14), Galnelio.Standort.Typ.Schneelastzone.SLZ_SK_UNBEKANNT.ToString())
                    Case 1
                        Me.labAktuelleZone.Text = String.Format(PVscout.Sprache.Sprache.getText(14), Galnelio.Standort.Typ.Schneelastzone.SLZ_SK_1.ToString())
                    Case 2
                        Me.labAktuelleZone.Text = String.Format(PVscout.Sprache.Sprache.getText(14), Galnelio.Standort.Typ.Schneelastzone.SLZ_SK_2.ToString())
                    Case 3
                        Me.labAktuelleZone.Text = String.Format(PVscout.Sprache.Sprache.getText(14), Galnelio.Standort.Typ.Schneelastzone.SLZ_SK_3.ToString())
                    Case 4
                        Me.labAktuelleZone.Text = String.Format(PVscout.Sprache.Sprache.getText(14), Galnelio.Standort.Typ.Schneelastzone.SLZ_SK_4.ToString())
                    Case 5
                        Me.labAktuelleZone.Text = String.Format(PVscout.Sprache.Sprache.getText(14), Galnelio.Standort.Typ.Schneelastzone.SLZ_SK_5.ToString())
                End Select

                ' Only -1 gives the default cursor; every found zone shows the hand, as an exact
                ' hit does.
                If lowerX = -1 Then
                    Me.Cursor = Cursors.Default
                Else
                    Me.Cursor = Cursors.Hand
                End If
            End If
        Catch ex As Exception
            Console.WriteLine(ex.Message & ex.StackTrace)
        End Try
    End Sub

    Private Sub pSchneelastzonenKarte_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pSchneelastzonenKarteSK.MouseUp
        Try
            ' This is the same colour test as on hover, but the outcome is raised as
            ' SchneelastzoneChanged instead of shown.
            Dim bmp As Bitmap = Me.pSchneelastzonenKarteSK.BackgroundImage
            Dim currentcolor As Color = bmp.GetPixel(e.X, e.Y)

            If currentcolor.Equals(Me.m_SLZ1Color) Then
                RaiseEvent SchneelastzoneChanged(sender, Galnelio.Standort.Typ.Schneelastzone.SLZ_SK_1)
            ElseIf currentcolor.Equals(Me.m_SLZ2Color) Then
                RaiseEvent SchneelastzoneChanged(sender, Galnelio.Standort.Typ.Schneelastzone.SLZ_SK_2)
            ElseIf currentcolor.Equals(Me.m_SLZ3Color) Then
                RaiseEvent SchneelastzoneChanged(sender, Galnelio.Standort.Typ.Schneelastzone.SLZ_SK_3)
            ElseIf currentcolor.Equals(Me.m_SLZ4Color) Then
                RaiseEvent SchneelastzoneChanged(sender, Galnelio.Standort.Typ.Schneelastzone.SLZ_SK_4)
            ElseIf currentcolor.Equals(Me.m_SLZ5Color) Then
                RaiseEvent SchneelastzoneChanged(sender, Galnelio.Standort.Typ.Schneelastzone.SLZ_SK_5)
            Else
                ' With no exact match, including a click on background, the zone comes from the
                ' scan. For example, a click at x = 50 whose row has the zone 3 colour at column
                ' 57 raises SLZ_SK_3.
                Select Case sucheBekannteFarbeSchneeLast(bmp, e.X, e.Y)
                    Case 1
                        RaiseEvent SchneelastzoneChanged(sender, Galnelio.Standort.Typ.Schneelastzone.SLZ_SK_1)
                    Case 2
                        RaiseEvent SchneelastzoneChanged(sender, Galnelio.Standort.Typ.Schneelastzone.SLZ_SK_2)
                    Case 3
                        RaiseEvent SchneelastzoneChanged(sender, Galnelio.Standort.Typ.Schneelastzone.SLZ_SK_3)
                    Case 4
                        RaiseEvent SchneelastzoneChanged(sender, Galnelio.Standort.Typ.Schneelastzone.SLZ_SK_4)
                    Case 5
                        RaiseEvent SchneelastzoneChanged(sender, Galnelio.Standort.Typ.Schneelastzone.SLZ_SK_5)
                    Case Else
                        RaiseEvent SchneelastzoneChanged(sender, Galnelio.Standort.Typ.Schneelastzone.SLZ_SK_UNBEKANNT)
                End Select
            End If

        Catch ex As Exception
            Console.WriteLine(ex.Message & ex.StackTrace)
        End Try

    End Sub

    ''' <summary>
    ''' Scans row y for the first pixel equal to one of the five snow colours and returns its zone
    ''' number 1 to 5, or -1 if none is found or GetPixel throws. The right side is searched
    ''' completely before the left, so a zone up to 99 columns to the right wins over a nearer one
    ''' to the left.
    ''' </summary>
    Private Function sucheBekannteFarbeSchneeLast(ByVal bmp As Bitmap, ByVal x As Integer, ByVal y As Integer) As Integer
        Dim curColor As Color
        Dim i As Integer
        Dim s() As String

        i = x

        Try
            ' The right scan covers columns x to x + 99, cut at the bitmap's last column; for
            ' example, x = 950 on a 1000-pixel-wide image checks 950 to 999.
            Do While i < bmp.Width AndAlso i < x + 100
                curColor = bmp.GetPixel(i, y)

                ' Writes every visited pixel of the right scan to the console as R#G#B, one line
                ' per column.
                s = New String(4) {}
                s(0) = curColor.R
                s(1) = "#"
                s(2) = curColor.G
                s(3) = "#"
                s(4) = curColor.B
                Console.WriteLine(String.Concat(s))
                If curColor.Equals(Me.m_SLZ1Color) Then
                    Return 1
                ElseIf curColor.Equals(Me.m_SLZ2Color) Then
                    Return 2
                ElseIf curColor.Equals(Me.m_SLZ3Color) Then
                    Return 3
                ElseIf curColor.Equals(Me.m_SLZ4Color) Then
                    Return 4
                ElseIf curColor.Equals(Me.m_SLZ5Color) Then
                    Return 5
                Else
                    i += 1
                End If
            Loop

            ' The left scan restarts at x, so column x is tested a second time.
            i = x

            ' Covers x down to x - 99 but stops before column 0, so column 0 is never tested; from
            ' x = 10 it checks columns 10 to 1.
            Do While i > 0 AndAlso i > x - 100

                curColor = bmp.GetPixel(i, y)

                If curColor.Equals(Me.m_SLZ1Color) Then
                    Return 1
                ElseIf curColor.Equals(Me.m_SLZ2Color) Then
                    Return 2
                ElseIf curColor.Equals(Me.m_SLZ3Color) Then
                    Return 3
                ElseIf curColor.Equals(Me.m_SLZ4Color) Then
                    Return 4
                ElseIf curColor.Equals(Me.m_SLZ5Color) Then
                    Return 5
                Else
                    i -= 1
                End If
            Loop
        Catch ex As Exception
            Return -1
        End Try
        Return -1
    End Function

#End Region

#Region "EVENTS Register Windlastzone"

    ''' <summary>
    ''' Raised only from the wind map's MouseUp, with WLZ_SK_UNBEKANNT when no zone colour is found.
    ''' </summary>
    Public Event WindlastzoneChanged(ByVal sender As Object, ByVal p_Windlastzone As Galnelio.Standort.Typ.Windlastzone)

#End Region

#Region "MOUSE-HANDLER Register Windlastzone"

    Private Sub pWindlastzonenKarte_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pWindlastzonenKarteSK.MouseMove

        Try
            ' The same coordinate rule as on the snow map applies: the mouse position is used
            ' unscaled as the pixel position, and any exception is only logged.
            Dim bmp As Bitmap = Me.pWindlastzonenKarteSK.BackgroundImage
            Dim currentcolor As Color = bmp.GetPixel(e.X, e.Y)
            Dim lowerX As Integer

            If currentcolor.Equals(Me.m_WLZ1Color) Then
                Me.Cursor = Cursors.Hand
                Me.labAktuelleZone.Text = String.Format(PVscout.Sprache.Sprache.getText(13), Galnelio.Standort.Typ.Windlastzone.WLZ_SK_1.ToString())
            ElseIf currentcolor.Equals(Me.m_WLZ2Color) Then
                Me.Cursor = Cursors.Hand
                Me.labAktuelleZone.Text = String.Format(PVscout.Sprache.Sprache.getText(13), Galnelio.Standort.Typ.Windlastzone.WLZ_SK_2.ToString())
            ElseIf currentcolor.Equals(Me.m_WLZBackGround) Then
                Me.Cursor = Cursors.Default
                Me.labAktuelleZone.Text = String.Format(PVscout.Sprache.Sprache.getText(13), Galnelio.Standort.Typ.Windlastzone.WLZ_SK_UNBEKANNT.ToString())
            Else
                ' As with snow, an unmatched pixel is resolved by a row scan, here over at most 30
                ' columns each way, and only where two neighbouring pixels are equal.
                lowerX = sucheBekannteFarbeWindLast(bmp, e.X, e.Y)

                Select Case lowerX
                    Case Is < 1
                        Me.labAktuelleZone.Text = String.Format(PVscout.Sprache.Sprache.getText(13), Galnelio.Standort.Typ.Windlastzone.WLZ_SK_UNBEKANNT.ToString())
                    Case 1
                        Me.labAktuelleZone.Text = String.Format(PVscout.Sprache.Sprache.getText(13), Galnelio.Standort.Typ.Windlastzone.WLZ_SK_1.ToString())
                    Case 2
                        Me.labAktuelleZone.Text = String.Format(PVscout.Sprache.Sprache.getText(13), Galnelio.Standort.Typ.Windlastzone.WLZ_SK_2.ToString())
                End Select

                ' -1 is the helper's only not-found value, so it alone restores the default
                ' cursor.
                If lowerX = -1 Then
                    Me.Cursor = Cursors.Default
                Else
                    Me.Cursor = Cursors.Hand
                End If
            End If
        Catch ex As Exception
            Console.WriteLine(ex.Message & ex.StackTrace)
        End Try

    End Sub

    Private Sub pWindlastzonenKarte_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pWindlastzonenKarteSK.MouseUp

        Try
            Dim bmp As Bitmap = Me.pWindlastzonenKarteSK.BackgroundImage
            Dim currentcolor As Color = bmp.GetPixel(e.X, e.Y)

            If currentcolor.Equals(Me.m_WLZ1Color) Then
                RaiseEvent WindlastzoneChanged(sender, Galnelio.Standort.Typ.Windlastzone.WLZ_SK_1)
            ElseIf currentcolor.Equals(Me.m_WLZ2Color) Then
                RaiseEvent WindlastzoneChanged(sender, Galnelio.Standort.Typ.Windlastzone.WLZ_SK_2)
            Else
                ' Background is not tested here, so a click on it is resolved by the scan and may
                ' raise a nearby zone.
                Select Case sucheBekannteFarbeWindLast(bmp, e.X, e.Y)
                    Case 1
                        RaiseEvent WindlastzoneChanged(sender, Galnelio.Standort.Typ.Windlastzone.WLZ_SK_1)
                    Case 2
                        RaiseEvent WindlastzoneChanged(sender, Galnelio.Standort.Typ.Windlastzone.WLZ_SK_2)
                    Case Else
                        RaiseEvent WindlastzoneChanged(sender, Galnelio.Standort.Typ.Windlastzone.WLZ_SK_UNBEKANNT)
                End Select
            End If
        Catch ex As Exception
            Console.WriteLine(ex.Message & ex.StackTrace)
        End Try

    End Sub

    ''' <summary>
    ''' Returns 1 or 2 for the first wind colour found on row y, or -1. A pixel counts only when it
    ''' equals its left neighbour, so a single stray pixel of a zone colour is skipped. Example: x =
    ''' 10 with columns 12 and 13 in the zone 2 colour; column 12 differs from 11 and is passed,
    ''' while column 13 equals 12 and returns 2.
    ''' </summary>
    Private Function sucheBekannteFarbeWindLast(ByVal bmp As Bitmap, ByVal x As Integer, ByVal y As Integer) As Integer
        Dim curColor As Color
        Dim lastColor As Color
        Dim nextColor As Color
        Dim i As Integer = Math.Max(x, 1)
        Dim treshold As Integer = 30

        ' The right scan ends before column x + 30 or the bitmap width; for x = 0 it checks
        ' columns 1 to 29.
        Do While i < bmp.Width AndAlso i < x + treshold
            curColor = bmp.GetPixel(i, y)
            ' The right scan starts at column 1 at the least, so column -1 is never read. There is
            ' no handler here, so any exception reaches the calling mouse handler's Catch.
            lastColor = bmp.GetPixel(i - 1, y)

            ' Unequal neighbours mark an edge. Both this branch and the final Else only advance,
            ' and the difference is whether a zone match is tried.
            If curColor <> lastColor Then
                i += 1
            ElseIf curColor.Equals(Me.m_WLZ1Color) Then
                Return 1
            ElseIf curColor.Equals(Me.m_WLZ2Color) Then
                Return 2
            Else
                i += 1
            End If
        Loop

        ' The left scan restarts at x itself, not at the right scan's start; for x = 0 the
        ' condition i > 0 fails at once, so nothing more is read.
        i = x

        ' Each step compares column i with i - 1, the same pair test as the right scan, down to x
        ' - 29 and never below column 1.
        Do While i > 0 AndAlso i > x - treshold
            curColor = bmp.GetPixel(i, y)
            nextColor = bmp.GetPixel(i - 1, y)

            If curColor <> nextColor Then
                i -= 1
            ElseIf curColor.Equals(Me.m_WLZ1Color) Then
                Return 1
            ElseIf curColor.Equals(Me.m_WLZ2Color) Then
                Return 2
            Else
                i -= 1
            End If
        Loop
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
        ' Needs userRegisterkarten, which InitializeComponent creates, so this call must stay
        ' after it.
        initRegisterkarte()
        Me.Owner = p_Owner
        Me.Title = p_Titel
    End Sub

End Class
