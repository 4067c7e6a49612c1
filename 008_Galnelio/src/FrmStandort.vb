' Lets the user pick a snow-load or wind-load zone by pointing at one of two map images, each
' shown as the background image of its own panel and reached through a tab. Moving the mouse reads
' the pixel colour under the pointer, compares it exactly with one colour field per zone, and
' writes the matching zone name into labAktuelleZone. Releasing a button does the same lookup and
' raises SchneelastzoneChanged or WindlastzoneChanged with the zone. When the pixel matches no
' zone colour, a search along the same row looks for a known colour, first to the right and then
' to the left. The colour fields must hold the map's exact zone colours before any lookup can
' succeed.
Option Strict On
Option Explicit On

Imports Galnelio

Partial Public Class FrmStandort

    ''' <summary>
    ''' Registers one tab per map and uses the panel's Name as the tab ID. The click handler
    ''' compares SelectedID with these same names, so the two must stay equal.
    ''' </summary>
    Private Sub initRegisterkarte()
        userRegisterkarten.addRegisterkarte(PVscout.Sprache.Sprache.getText(3044), Me.pSchneelastzonenKarteDE.Name)
        userRegisterkarten.addRegisterkarte(PVscout.Sprache.Sprache.getText(3045), Me.pWindlastzonenKarteDE.Name)
    End Sub

    Private Sub userRegisterkarten_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles userRegisterkarten.Click

        ' An ID that matches neither panel name changes nothing. The other panel is not hidden;
        ' BringToFront only places the chosen one above it.
        Dim selectedID As String = CStr(Me.userRegisterkarten.SelectedID)
        If selectedID = Me.pWindlastzonenKarteDE.Name Then
            Me.pWindlastzonenKarteDE.Visible = True
            Me.pWindlastzonenKarteDE.BringToFront()
        ElseIf selectedID = Me.pSchneelastzonenKarteDE.Name Then
            Me.pSchneelastzonenKarteDE.Visible = True
            Me.pSchneelastzonenKarteDE.BringToFront()
        End If

    End Sub

#Region "Event SchneelastzoneChanged"

    ''' <summary>
    ''' Raised from the snow map's MouseUp with the panel as sender. SLZ_DE_UNBEKANNT is also raised
    ''' when no zone colour is found, so each release that does not throw produces one event.
    ''' </summary>
    Public Event SchneelastzoneChanged(ByVal sender As System.Object, ByVal p_Schneelastzone As Galnelio.Standort.Typ.Schneelastzone)

#End Region

#Region "Initialisierungen der Grafiken SLZ"

    Private Sub initSchneelast()
        ' Clears the zone label so that no zone name shows before the pointer first moves over a
        ' map.
        Me.labAktuelleZone.Text = String.Empty
    End Sub

#End Region

#Region "Mouse Events SLZ"

    Private Sub pSchneelastzonenKarte_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pSchneelastzonenKarteDE.MouseMove
        Try
            ' A missing background image gives Nothing here, and a non-Bitmap image or a
            ' coordinate outside the bitmap makes a call throw. All of these end in the empty
            ' Catch, which leaves the cursor and the label as they were.
            Dim bmp As Bitmap = CType(Me.pSchneelastzonenKarteDE.BackgroundImage, Bitmap)
            Dim xOffset As Integer

            Dim actPixelColor As Color = bmp.GetPixel(e.X, e.Y)

            ' Colours are compared exactly, with no tolerance. A pixel that differs in even one
            ' channel or in alpha matches none of them and falls through to the search below.
            If actPixelColor.Equals(m_SLZ1Color) Then
                Me.Cursor = Cursors.Hand
                Me.labAktuelleZone.Text = String.Format(PVscout.Sprache.Sprache.getText(14), Galnelio.Standort.Typ.Schneelastzone.SLZ_DE_1.ToString)
                Exit Sub
            ElseIf actPixelColor.Equals(m_SLZ1aColor) Then
                Me.Cursor = Cursors.Hand
                Me.labAktuelleZone.Text = String.Format(PVscout.Sprache.Sprache.getText(14), Galnelio.Standort.Typ.Schneelastzone.SLZ_DE_1a.ToString)
                Exit Sub
            ElseIf actPixelColor.Equals(m_SLZ2Color) Then
                Me.Cursor = Cursors.Hand
                Me.labAktuelleZone.Text = String.Format(PVscout.Sprache.Sprache.getText(14), Galnelio.Standort.Typ.Schneelastzone.SLZ_DE_2.ToString)
                Exit Sub
            ElseIf actPixelColor.Equals(m_SLZ2aColor) Then
                Me.Cursor = Cursors.Hand
                Me.labAktuelleZone.Text = String.Format(PVscout.Sprache.Sprache.getText(14), Galnelio.Standort.Typ.Schneelastzone.SLZ_DE_2a.ToString)
                Exit Sub
            ElseIf actPixelColor.Equals(m_SLZ3Color) Then
                Me.Cursor = Cursors.Hand
                Me.labAktuelleZone.Text = String.Format(PVscout.Sprache.Sprache.getText(14), Galnelio.Standort.Typ.Schneelastzone.SLZ_DE_3.ToString)
                Exit Sub
            ElseIf actPixelColor.Equals(m_SLZBackGround) Then
                Me.Cursor = Cursors.Default
                Me.labAktuelleZone.Text = String.Format(PVscout.Sprache.Sprache.getText(14), Galnelio.Standort.Typ.Schneelastzone.SLZ_DE_UNBEKANNT.ToString)
                Exit Sub
            End If

            ' Only pixels that match no listed colour reach this call. For example, with the
            ' pointer at x=200, unknown pixels up to x=239 and an SLZ_DE_2 pixel at x=240, the
            ' search returns 3 and SLZ_DE_2 is shown, even if a zone-1 pixel sits at x=199.
            xOffset = Me.sucheBekannteFarbeSchneeLast(bmp, e.X, e.Y)

            Select Case xOffset
                ' -1 is the only value below 1 that the search returns, and it shows the unknown
                ' zone.
                Case Is < 1
                    Me.labAktuelleZone.Text = String.Format(PVscout.Sprache.Sprache.getText(14), Galnelio.Standort.Typ.Schneelastzone.SLZ_DE_UNBEKANNT.ToString)
                Case 1
                    Me.labAktuelleZone.Text = String.Format(PVscout.Sprache.Sprache.getText(14), Galnelio.Standort.Typ.Schneelastzone.SLZ_DE_1.ToString)
                Case 2
                    Me.labAktuelleZone.Text = String.Format(PVscout.Sprache.Sprache.getText(14), Galnelio.Standort.Typ.Schneelastzone.SLZ_DE_1a.ToString)
                Case 3
                    Me.labAktuelleZone.Text = String.Format(PVscout.Sprache.Sprache.getText(14), Galnelio.Standort.Typ.Schneelastzone.SLZ_DE_2.ToString)
                Case 4
                    Me.labAktuelleZone.Text = String.Format(PVscout.Sprache.Sprache.getText(14), Galnelio.Standort.Typ.Schneelastzone.SLZ_DE_2a.ToString)
                Case 5
                    Me.labAktuelleZone.Text = String.Format(PVscout.Sprache.Sprache.getText(14), Galnelio.Standort.Typ.Schneelastzone.SLZ_DE_3.ToString)
            End Select

            ' The cursor shows a hand whenever a zone was inferred, so unmatched pixels near a
            ' zone also look clickable.
            If xOffset = -1 Then
                Me.Cursor = Cursors.Default
            Else
                Me.Cursor = Cursors.Hand
            End If


        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Fires for any mouse button because e.Button is not checked. The lookup is repeated here
    ''' rather than read from the label, so it works without a preceding move.
    ''' </summary>
    Private Sub pSchneelastzonenKarte_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pSchneelastzonenKarteDE.MouseUp
        Try
            Dim bmp As Bitmap = CType(Me.pSchneelastzonenKarteDE.BackgroundImage, Bitmap)
            Dim actPixelColor As Color = bmp.GetPixel(e.X, e.Y)

            ' There is no background-colour test here: a release on the background goes to the
            ' search and can report a zone up to 99 columns away on the same row, or
            ' SLZ_DE_UNBEKANNT if none is found.
            If actPixelColor.Equals(m_SLZ1Color) Then
                RaiseEvent SchneelastzoneChanged(sender, Galnelio.Standort.Typ.Schneelastzone.SLZ_DE_1)
                Exit Sub
            ElseIf actPixelColor.Equals(m_SLZ1aColor) Then
                RaiseEvent SchneelastzoneChanged(sender, Galnelio.Standort.Typ.Schneelastzone.SLZ_DE_1a)
                Exit Sub
            ElseIf actPixelColor.Equals(m_SLZ2Color) Then
                RaiseEvent SchneelastzoneChanged(sender, Galnelio.Standort.Typ.Schneelastzone.SLZ_DE_2)
                Exit Sub
            ElseIf actPixelColor.Equals(m_SLZ2aColor) Then
                RaiseEvent SchneelastzoneChanged(sender, Galnelio.Standort.Typ.Schneelastzone.SLZ_DE_2a)
                Exit Sub
            ElseIf actPixelColor.Equals(m_SLZ3Color) Then
                RaiseEvent SchneelastzoneChanged(sender, Galnelio.Standort.Typ.Schneelastzone.SLZ_DE_3)
                Exit Sub
            End If

            Select Case Me.sucheBekannteFarbeSchneeLast(bmp, e.X, e.Y)
                Case 1
                    RaiseEvent SchneelastzoneChanged(sender, Galnelio.Standort.Typ.Schneelastzone.SLZ_DE_1)
                Case 2
                    RaiseEvent SchneelastzoneChanged(sender, Galnelio.Standort.Typ.Schneelastzone.SLZ_DE_1a)
                Case 3
                    RaiseEvent SchneelastzoneChanged(sender, Galnelio.Standort.Typ.Schneelastzone.SLZ_DE_2)
                Case 4
                    RaiseEvent SchneelastzoneChanged(sender, Galnelio.Standort.Typ.Schneelastzone.SLZ_DE_2a)
                Case 5
                    RaiseEvent SchneelastzoneChanged(sender, Galnelio.Standort.Typ.Schneelastzone.SLZ_DE_3)
                ' Case Else catches -1, so each release that reaches this point raises exactly one
                ' event.
                Case Else
                    RaiseEvent SchneelastzoneChanged(sender, Galnelio.Standort.Typ.Schneelastzone.SLZ_DE_UNBEKANNT)
            End Select


        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Scans only the pointer's row. The codes are 1=SLZ_DE_1, 2=SLZ_DE_1a, 3=SLZ_DE_2, 4=SLZ_DE_2a
    ''' and 5=SLZ_DE_3, and both callers' Select Case blocks depend on this numbering.
    ''' </summary>
    Private Function sucheBekannteFarbeSchneeLast(ByVal bmp As Bitmap, ByVal x As Integer, ByVal y As Integer) As Integer
        Dim suchX As Integer = x
        Dim currentPixelColor As Color

        Try

            ' The right scan starts at x itself and covers at most x to x+99, stopping earlier at
            ' the image's right edge. The first hit returns, so any match to the right wins over a
            ' closer one to the left.
            Do While suchX < bmp.Width AndAlso suchX < x + 100

                currentPixelColor = bmp.GetPixel(suchX, y)

                If currentPixelColor.Equals(m_SLZ1Color) Then
                    Return 1
                ElseIf currentPixelColor.Equals(m_SLZ1aColor) Then
                    Return 2
                ElseIf currentPixelColor.Equals(m_SLZ2Color) Then
                    Return 3
                ElseIf currentPixelColor.Equals(m_SLZ2aColor) Then
                    Return 4
                ElseIf currentPixelColor.Equals(m_SLZ3Color) Then
                    Return 5
                End If

                suchX += 1

            Loop

            ' The left scan checks column x again and covers x down to x-99. The condition suchX >
            ' 0 excludes column 0.
            suchX = x
            Do While suchX > 0 AndAlso suchX > x - 100

                currentPixelColor = bmp.GetPixel(suchX, y)

                If currentPixelColor.Equals(m_SLZ1Color) Then
                    Return 1
                ElseIf currentPixelColor.Equals(m_SLZ1aColor) Then
                    Return 2
                ElseIf currentPixelColor.Equals(m_SLZ2Color) Then
                    Return 3
                ElseIf currentPixelColor.Equals(m_SLZ2aColor) Then
                    Return 4
                ElseIf currentPixelColor.Equals(m_SLZ3Color) Then
                    Return 5
                End If

                suchX -= 1

            Loop


        Catch ex As Exception
            ' GetPixel throws when y lies outside the bitmap, or when x is negative during the
            ' right scan. Either case is reported as -1, the same as no match.
            Return -1

        End Try

        Return -1

    End Function


#End Region

#Region "Farben SLZ"

    ''' <summary>
    ''' Reference colours for the snow map's zones, read by MouseMove, MouseUp and the search.
    ''' Because Color.Equals is used, each must equal the bitmap's pixel value exactly.
    ''' </summary>
    Private m_SLZ1Color As Color
    Private m_SLZ1aColor As Color
    Private m_SLZ2Color As Color
    Private m_SLZ2aColor As Color
    Private m_SLZ3Color As Color
    ''' <summary>
    ''' Only the snow MouseMove handler reads this colour, and it ends the lookup there with the
    ''' unknown zone.
    ''' </summary>
    Private m_SLZBackGround As Color

#End Region

#Region "Farben WLZ"

    ''' <summary>
    ''' Only four wind zones exist, so the wind search returns codes 1 to 4 in this order.
    ''' </summary>
    Private m_WLZ1Color As Color
    Private m_WLZ2Color As Color
    Private m_WLZ3Color As Color
    Private m_WLZ4Color As Color
    ''' <summary>
    ''' Only the wind MouseMove handler reads this colour; a match ends the lookup with
    ''' WLZ_DE_UNBEKANNT.
    ''' </summary>
    Private m_WLZBackGround As Color

#End Region

#Region "Event Add WindlastzoneChanged"

    ''' <summary>
    ''' Raised from the wind map's MouseUp with the panel as sender; WLZ_DE_UNBEKANNT is raised when
    ''' no zone is found.
    ''' </summary>
    Public Event WindlastzoneChanged(ByVal sender As System.Object, ByVal p_Windlastzone As Galnelio.Standort.Typ.Windlastzone)

#End Region

#Region "Mouse Events WLZ"

    ''' <summary>
    ''' Follows the same flow as the snow map's handler, but uses text 13, four zone colours and the
    ''' narrower wind search.
    ''' </summary>
    Private Sub pWindlastzonenKarte_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pWindlastzonenKarteDE.MouseMove
        Try
            Dim bmp As Bitmap = CType(Me.pWindlastzonenKarteDE.BackgroundImage, Bitmap)


            Dim actPixelColor As Color = bmp.GetPixel(e.X, e.Y)

            If actPixelColor.Equals(m_WLZ1Color) Then
                Me.Cursor = Cursors.Hand
                Me.labAktuelleZone.Text = String.Format(PVscout.Sprache.Sprache.getText(13), Galnelio.Standort.Typ.Windlastzone.WLZ_DE_1.ToString)
                Exit Sub
            ElseIf actPixelColor.Equals(m_WLZ2Color) Then
                Me.Cursor = Cursors.Hand
                Me.labAktuelleZone.Text = String.Format(PVscout.Sprache.Sprache.getText(13), Galnelio.Standort.Typ.Windlastzone.WLZ_DE_2.ToString)
                Exit Sub
            ElseIf actPixelColor.Equals(m_WLZ3Color) Then
                Me.Cursor = Cursors.Hand
                Me.labAktuelleZone.Text = String.Format(PVscout.Sprache.Sprache.getText(13), Galnelio.Standort.Typ.Windlastzone.WLZ_DE_3.ToString)
                Exit Sub
            ElseIf actPixelColor.Equals(m_WLZ4Color) Then
                Me.Cursor = Cursors.Hand
                Me.labAktuelleZone.Text = String.Format(PVscout.Sprache.Sprache.getText(13), Galnelio.Standort.Typ.Windlastzone.WLZ_DE_4.ToString)
                Exit Sub
            ElseIf actPixelColor.Equals(m_WLZBackGround) Then
                Me.Cursor = Cursors.Default
                Me.labAktuelleZone.Text = String.Format(PVscout.Sprache.Sprache.getText(13), Galnelio.Standort.Typ.Windlastzone.WLZ_DE_UNBEKANNT.ToString)
                Exit Sub
            End If

            ' Only codes 1 to 4 or -1 come back here. The wind search has no Try of its own, so an
            ' exception inside it, such as a y outside the bitmap, lands in this handler's Catch
            ' and leaves the label and the cursor unchanged.
            Dim xOffset As Integer = Me.sucheBekannteFarbeWindLast(bmp, e.X, e.Y)

            Select Case xOffset
                Case Is < 1
                    Me.labAktuelleZone.Text = String.Format(PVscout.Sprache.Sprache.getText(13), Galnelio.Standort.Typ.Windlastzone.WLZ_DE_UNBEKANNT.ToString)
                Case 1
                    Me.labAktuelleZone.Text = String.Format(PVscout.Sprache.Sprache.getText(13), Galnelio.Standort.Typ.Windlastzone.WLZ_DE_1.ToString)
                Case 2
                    Me.labAktuelleZone.Text = String.Format(PVscout.Sprache.Sprache.getText(13), Galnelio.Standort.Typ.Windlastzone.WLZ_DE_2.ToString)
                Case 3
                    Me.labAktuelleZone.Text = String.Format(PVscout.Sprache.Sprache.getText(13), Galnelio.Standort.Typ.Windlastzone.WLZ_DE_3.ToString)
                Case 4
                    Me.labAktuelleZone.Text = String.Format(PVscout.Sprache.Sprache.getText(13), Galnelio.Standort.Typ.Windlastzone.WLZ_DE_4.ToString)
            End Select

            If xOffset = -1 Then
                Me.Cursor = Cursors.Default
            Else
                Me.Cursor = Cursors.Hand
            End If

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' The lookup matches MouseMove, without the background-colour test, and raises the event
    ''' instead of updating the label.
    ''' </summary>
    Private Sub pWindlastzonenKarte_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pWindlastzonenKarteDE.MouseUp
        Try
            Dim bmp As Bitmap = CType(Me.pWindlastzonenKarteDE.BackgroundImage, Bitmap)


            Dim actPixelColor As Color = bmp.GetPixel(e.X, e.Y)

            If actPixelColor.Equals(m_WLZ1Color) Then
                RaiseEvent WindlastzoneChanged(sender, Galnelio.Standort.Typ.Windlastzone.WLZ_DE_1)
                Exit Sub
            ElseIf actPixelColor.Equals(m_WLZ2Color) Then
                RaiseEvent WindlastzoneChanged(sender, Galnelio.Standort.Typ.Windlastzone.WLZ_DE_2)
                Exit Sub
            ElseIf actPixelColor.Equals(m_WLZ3Color) Then
                RaiseEvent WindlastzoneChanged(sender, Galnelio.Standort.Typ.Windlastzone.WLZ_DE_3)
                Exit Sub
            ElseIf actPixelColor.Equals(m_WLZ4Color) Then
                RaiseEvent WindlastzoneChanged(sender, Galnelio.Standort.Typ.Windlastzone.WLZ_DE_4)
                Exit Sub
            End If

            ' Case Else turns -1 into WLZ_DE_UNBEKANNT, so each release that gets this far raises
            ' one event.
            Select Case Me.sucheBekannteFarbeWindLast(bmp, e.X, e.Y)
                Case 1
                    RaiseEvent WindlastzoneChanged(sender, Galnelio.Standort.Typ.Windlastzone.WLZ_DE_1)
                Case 2
                    RaiseEvent WindlastzoneChanged(sender, Galnelio.Standort.Typ.Windlastzone.WLZ_DE_2)
                Case 3
                    RaiseEvent WindlastzoneChanged(sender, Galnelio.Standort.Typ.Windlastzone.WLZ_DE_3)
                Case 4
                    RaiseEvent WindlastzoneChanged(sender, Galnelio.Standort.Typ.Windlastzone.WLZ_DE_4)
                Case Else
                    RaiseEvent WindlastzoneChanged(sender, Galnelio.Standort.Typ.Windlastzone.WLZ_DE_UNBEKANNT)
            End Select


        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' A zone colour is accepted only where a pixel equals its left neighbour, so a match needs two
    ''' equal pixels side by side. With x=50, the right scan reads columns 50 to 79; if columns 61
    ''' and 62 both hold m_WLZ3Color, it returns 3 at column 62.
    ''' </summary>
    Private Function sucheBekannteFarbeWindLast(ByVal bmp As Bitmap, ByVal x As Integer, ByVal y As Integer) As Integer

        Dim suchX As Integer = Math.Max(x, 1)
        Dim currentPixelColor As Color
        Dim nullpunktFarbe As Color
        Dim nachbarFarbe As Color

        ' The search width is 30 columns in each direction, against 100 in the snow search.
        ' Raising it lets clicks farther from a zone still resolve to that zone.
        Dim maxSuchXOffset As Integer = 30

        Do While suchX < bmp.Width AndAlso suchX < x + maxSuchXOffset

            currentPixelColor = bmp.GetPixel(suchX, y)
            ' Column 0 has no left neighbour, so the right scan starts at column 1 at the earliest.
            nullpunktFarbe = bmp.GetPixel(suchX - 1, y)

            ' Every branch that does not return moves suchX forward, so the loop ends within
            ' maxSuchXOffset steps.
            If currentPixelColor <> nullpunktFarbe Then
                suchX += 1
            ElseIf currentPixelColor.Equals(m_WLZ1Color) Then

                Return 1

            ElseIf currentPixelColor.Equals(m_WLZ2Color) Then

                Return 2

            ElseIf currentPixelColor.Equals(m_WLZ3Color) Then

                Return 3
            ElseIf currentPixelColor.Equals(m_WLZ4Color) Then

                Return 4
            Else
                suchX += 1
            End If

        Loop

        ' The left scan restarts at x rather than Math.Max(x, 1). With x=0 the condition suchX > 0
        ' fails at once, so GetPixel never reads column -1.
        suchX = x
        Do While suchX > 0 AndAlso suchX > x - maxSuchXOffset

            currentPixelColor = bmp.GetPixel(suchX, y)
            ' The neighbour is the left pixel here too, so the rule matches the right scan: the
            ' pixels at suchX and suchX-1 must be equal.
            nachbarFarbe = bmp.GetPixel(suchX - 1, y)

            If currentPixelColor <> nachbarFarbe Then
                suchX -= 1
            ElseIf currentPixelColor.Equals(m_WLZ1Color) Then

                Return 1

            ElseIf currentPixelColor.Equals(m_WLZ2Color) Then

                Return 2

            ElseIf currentPixelColor.Equals(m_WLZ3Color) Then

                Return 3
            ElseIf currentPixelColor.Equals(m_WLZ4Color) Then

                Return 4
            Else
                suchX -= 1
            End If

        Loop

        ' -1 means no qualifying pixel pair lies within 29 columns on either side.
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
        ' Must follow InitializeComponent, which creates the panels whose names become the tab
        ' IDs.
        initRegisterkarte()
        ' As an owned form, this window stays above p_Owner and is closed along with it.
        Me.Owner = p_Owner
        Me.Title = p_Titel
    End Sub

End Class
