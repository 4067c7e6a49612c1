' Lets the user pick a French snow-load or wind-load zone by pointing at a zone map. Two map
' panels are reached through a tab control. Moving the mouse reads the pixel under the cursor from
' the panel's background bitmap and compares it with the stored reference colours, then shows the
' matching zone in labAktuelleZone. Releasing the button raises SchneelastzoneChanged or
' WindlastzoneChanged with that zone. When the pixel matches no reference colour, a horizontal
' search to the right and then to the left picks a nearby recognised colour. All lookups share the
' reference colour fields, and the maps must be Bitmap background images drawn unscaled so that
' mouse and pixel coordinates agree.
Imports Galnelio.Standort.Typ
Imports PVscout.Sprache
Imports Galnelio.Style

Namespace Galnelio
Partial Public Class FrmStandortFR


    ''' <summary>
    ''' Handlers receive the clicked map panel as sender, not this form, together with the zone
    ''' found under the pointer.
    ''' </summary>
    Public Delegate Sub SchneelastzoneChangedEventHandler(ByVal sender As Object, ByVal p_Schneelastzone As Standort.Typ.Schneelastzone)
    Public Event SchneelastzoneChanged As SchneelastzoneChangedEventHandler

    ''' <summary>
    ''' Same shape as the snow delegate; its event is declared further down in the WindLast region.
    ''' </summary>
    Public Delegate Sub WindlastzoneChangedEventHandler(ByVal sender As Object, ByVal p_Windlastzone As Standort.Typ.Windlastzone)

#Region "Internal Vars"
    ''' <summary>
    ''' Reference colours of the snow-load map. A pixel counts as zone 1 to 4 only if Color.Equals
    ''' matches exactly, and Equals also compares known-colour identity, so these must hold plain
    ''' ARGB colours like those GetPixel returns. m_SLZBackGround marks the area outside any zone.
    ''' </summary>
    Private m_SLZ1Color, m_SLZ2Color, m_SLZ3Color, m_SLZ4Color, m_SLZBackGround As Color
    ''' <summary>
    ''' Same role for the wind-load map, read by the wind handlers and by
    ''' sucheBekannteFarbeWindLast.
    ''' </summary>
    Private m_WLZ1Color, m_WLZ2Color, m_WLZ3Color, m_WLZ4Color, m_WLZBackGround As Color
#End Region


#Region "Init"
    ''' <summary>
    ''' Registers one tab per map. The second argument is the ID that userRegisterkarten_Click
    ''' compares with SelectedID, so both strings must stay identical in both places.
    ''' </summary>
    Private Sub initRegisterkarte()
        Me.userRegisterkarten.addRegisterkarte("Schneelastzonen", "pSchneelastzonenKarteFR")
        Me.userRegisterkarten.addRegisterkarte("Windlastzonen", "pWindlastzonenKarteFR")
    End Sub

    Private Sub userRegisterkarten_Click(sender As Object, e As EventArgs) Handles userRegisterkarten.Click
        Dim mySelectedID As String
        ' The chosen panel is brought to the front while the other stays visible underneath, so
        ' z-order alone decides which map is seen; an unknown ID changes nothing.
        mySelectedID = Me.userRegisterkarten.SelectedID
        If mySelectedID = "pSchneelastzonenKarteFR" Then
            Me.pSchneelastzonenKarteFR.Visible = True
            Me.pSchneelastzonenKarteFR.BringToFront()
        ElseIf mySelectedID = "pWindlastzonenKarteFR" Then
            Me.pWindlastzonenKarteFR.Visible = True
            Me.pWindlastzonenKarteFR.BringToFront()
        End If
    End Sub

#End Region

#Region "Schneelast"

    ''' <summary>
    ''' Blanks the zone label so no zone text shows until the mouse first moves over a map.
    ''' </summary>
    Private Sub initSchneelast()
        Me.labAktuelleZone.Text = String.Empty
    End Sub

    Private Sub pSchneelastzonenKarte_MouseMove(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles pSchneelastzonenKarteFR.MouseMove
        Try
            ' CType throws if the background image is not a Bitmap, and a missing image leaves bmp
            ' as Nothing so GetPixel throws; both cases end in the Catch below.
            Dim bmp As Bitmap = CType(pSchneelastzonenKarteFR.BackgroundImage, Bitmap)
            Dim col As System.Drawing.Color
            Dim verschiebung As Integer

            ' e.X and e.Y are control coordinates used directly as pixel coordinates; outside the
            ' bitmap GetPixel throws.
            col = bmp.GetPixel(e.X, e.Y)
            ' An exact hit on one of the four zone colours shows that zone with the hand cursor,
            ' while the background colour shows the unknown zone with the default cursor.
            If col.Equals(m_SLZ1Color) Then
                Me.Cursor = Cursors.Hand
                ' getText(14) is a format string whose {0} receives the enum member name, e.g.
                ' SLZ_FR_A1.
                Me.labAktuelleZone.Text = String.Format(Global.PVscout.Sprache.Sprache.getText(14), Standort.Typ.Schneelastzone.SLZ_FR_A1.ToString)
            ElseIf col.Equals(m_SLZ2Color) Then
                Me.Cursor = Cursors.Hand
                Me.labAktuelleZone.Text = String.Format(Global.PVscout.Sprache.Sprache.getText(14), Standort.Typ.Schneelastzone.SLZ_FR_B1.ToString)
            ElseIf col.Equals(m_SLZ3Color) Then
                Me.Cursor = Cursors.Hand
                Me.labAktuelleZone.Text = String.Format(Global.PVscout.Sprache.Sprache.getText(14), Standort.Typ.Schneelastzone.SLZ_FR_C1.ToString)
            ElseIf col.Equals(m_SLZ4Color) Then
                Me.Cursor = Cursors.Hand
                Me.labAktuelleZone.Text = String.Format(Global.PVscout.Sprache.Sprache.getText(14), Standort.Typ.Schneelastzone.SLZ_FR_D.ToString)
            ElseIf col.Equals(m_SLZBackGround) Then
                Me.Cursor = Cursors.Default
                Me.labAktuelleZone.Text = String.Format(Global.PVscout.Sprache.Sprache.getText(14), Standort.Typ.Schneelastzone.SLZ_FR_UNBEKANNT.ToString)
            Else
                ' Any other colour starts the neighbour search, and the Select below maps its
                ' result to a zone. A value below 1 means no recognised colour lay within range,
                ' and then the cursor returns to default.
                verschiebung = sucheBekannteFarbeSchneeLast(bmp, e.X, e.Y)
                Select Case verschiebung
                    Case Is < 1
                        Me.labAktuelleZone.Text = String.Format(Global.PVscout.Sprache.Sprache.getText(14), Standort.Typ.Schneelastzone.SLZ_FR_UNBEKANNT.ToString)
                    Case 1
                        Me.labAktuelleZone.Text = String.Format(Global.PVscout.Sprache.Sprache.getText(14), Standort.Typ.Schneelastzone.SLZ_FR_A1.ToString)
                    Case 2
                        Me.labAktuelleZone.Text = String.Format(Global.PVscout.Sprache.Sprache.getText(14), Standort.Typ.Schneelastzone.SLZ_FR_A2.ToString)
                    Case 3
                        Me.labAktuelleZone.Text = String.Format(Global.PVscout.Sprache.Sprache.getText(14), Standort.Typ.Schneelastzone.SLZ_FR_B1.ToString)
                    Case 4
                        Me.labAktuelleZone.Text = String.Format(Global.PVscout.Sprache.Sprache.getText(14), Standort.Typ.Schneelastzone.SLZ_FR_B2.ToString)
                    Case 5
                        Me.labAktuelleZone.Text = String.Format(Global.PVscout.Sprache.Sprache.getText(14), Standort.Typ.Schneelastzone.SLZ_FR_C1.ToString)
                    Case 6
                        Me.labAktuelleZone.Text = String.Format(Global.PVscout.Sprache.Sprache.getText(14), Standort.Typ.Schneelastzone.SLZ_FR_C2.ToString)
                    Case 7
                        Me.labAktuelleZone.Text = String.Format(Global.PVscout.Sprache.Sprache.getText(14), Standort.Typ.Schneelastzone.SLZ_FR_D.ToString)
                    Case 8
                        Me.labAktuelleZone.Text = String.Format(Global.PVscout.Sprache.Sprache.getText(14), Standort.Typ.Schneelastzone.SLZ_FR_E.ToString)
                End Select
                If verschiebung = -1 Then
                    Me.Cursor = Cursors.Default
                Else
                    Me.Cursor = Cursors.Hand
                End If
            End If
        Catch ex As Exception
            ' Errors are only written to the console, so a failed lookup leaves the previous label
            ' text and cursor in place.
            Console.WriteLine("Fehler in pSchneelastzonenKarte_MouseMove: " & ex.Message & vbCrLf & ex.StackTrace)
        End Try
    End Sub

    ''' <summary>
    ''' Uses the same colour test as the MouseMove handler but raises SchneelastzoneChanged instead
    ''' of updating the label. Background has no direct branch here, so a click on background still
    ''' runs the neighbour search and may select a zone up to 99 pixels away. SLZ_FR_UNBEKANNT is
    ''' raised only when that search fails.
    ''' </summary>
    Private Sub pSchneelastzonenKarte_MouseUp(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles pSchneelastzonenKarteFR.MouseUp
        Try
            Dim bmp As Bitmap = CType(pSchneelastzonenKarteFR.BackgroundImage, Bitmap)
            Dim col As System.Drawing.Color

            col = bmp.GetPixel(e.X, e.Y)
            If col.Equals(m_SLZ1Color) Then
                RaiseEvent SchneelastzoneChanged(sender, Standort.Typ.Schneelastzone.SLZ_FR_A1)
            ElseIf col.Equals(m_SLZ2Color) Then
                RaiseEvent SchneelastzoneChanged(sender, Standort.Typ.Schneelastzone.SLZ_FR_B1)
            ElseIf col.Equals(m_SLZ3Color) Then
                RaiseEvent SchneelastzoneChanged(sender, Standort.Typ.Schneelastzone.SLZ_FR_C1)
            ElseIf col.Equals(m_SLZ4Color) Then
                RaiseEvent SchneelastzoneChanged(sender, Standort.Typ.Schneelastzone.SLZ_FR_D)
            Else
                ' Case Else takes the -1 from the search, so every click that reaches this branch
                ' raises exactly one event.
                Select Case sucheBekannteFarbeSchneeLast(bmp, e.X, e.Y)
                    Case 1
                        RaiseEvent SchneelastzoneChanged(sender, Standort.Typ.Schneelastzone.SLZ_FR_A1)
                    Case 2
                        RaiseEvent SchneelastzoneChanged(sender, Standort.Typ.Schneelastzone.SLZ_FR_A2)
                    Case 3
                        RaiseEvent SchneelastzoneChanged(sender, Standort.Typ.Schneelastzone.SLZ_FR_B1)
                    Case 4
                        RaiseEvent SchneelastzoneChanged(sender, Standort.Typ.Schneelastzone.SLZ_FR_B2)
                    Case 5
                        RaiseEvent SchneelastzoneChanged(sender, Standort.Typ.Schneelastzone.SLZ_FR_C1)
                    Case 6
                        RaiseEvent SchneelastzoneChanged(sender, Standort.Typ.Schneelastzone.SLZ_FR_C2)
                    Case 7
                        RaiseEvent SchneelastzoneChanged(sender, Standort.Typ.Schneelastzone.SLZ_FR_D)
                    Case 8
                        RaiseEvent SchneelastzoneChanged(sender, Standort.Typ.Schneelastzone.SLZ_FR_E)
                    Case Else
                        RaiseEvent SchneelastzoneChanged(sender, Standort.Typ.Schneelastzone.SLZ_FR_UNBEKANNT)
                End Select
            End If
        Catch ex As Exception
            Console.WriteLine(ex.Message & vbCrLf & ex.StackTrace)
        End Try


    End Sub

    ''' <summary>
    ''' Looks along row y for a pixel equal to one of the four snow-zone colours and returns its
    ''' number 1 to 4, or -1. The right-hand scan runs first, so a match to the right wins even if a
    ''' closer one lies to the left. Example: x = 50 on a 400-pixel-wide map scans columns 50 to
    ''' 149, then 50 down to 1; column 0 is never read because the second loop requires i &gt; 0.
    ''' </summary>
    Private Function sucheBekannteFarbeSchneeLast(ByVal bmp As Bitmap, ByVal x As Integer, ByVal y As Integer) As Integer
        Dim col As Color
        Dim i As Integer = x
        Try

            Do While i < bmp.Width AndAlso i < x + 100
                col = bmp.GetPixel(i, y)

                If col.Equals(m_SLZ1Color) Then
                    Return 1
                ElseIf col.Equals(m_SLZ2Color) Then
                    Return 2
                ElseIf col.Equals(m_SLZ3Color) Then
                    Return 3
                ElseIf col.Equals(m_SLZ4Color) Then
                    Return 4
                End If
                i = i + 1
            Loop

            i = x
            Do While i > 0 AndAlso i > x - 100
                col = bmp.GetPixel(i, y)

                If col.Equals(m_SLZ1Color) Then
                    Return 1
                ElseIf col.Equals(m_SLZ2Color) Then
                    Return 2
                ElseIf col.Equals(m_SLZ3Color) Then
                    Return 3
                ElseIf col.Equals(m_SLZ4Color) Then
                    Return 4
                End If
                i = i - 1
            Loop

        Catch ex As Exception
            ' A row or column outside the bitmap makes GetPixel throw, and that yields -1 just
            ' like running out of columns.
            Return -1
        End Try
        Return -1
    End Function
#End Region

#Region "WindLast"
    Public Event WindlastzoneChanged As WindlastzoneChangedEventHandler

    ''' <summary>
    ''' Wind-load counterpart of the snow MouseMove handler. It uses text 13 as the format string
    ''' and has only four zones, so each result sucheBekannteFarbeWindLast can return has its own
    ''' Case.
    ''' </summary>
    Private Sub pWindlastzonenKarte_MouseMove(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles pWindlastzonenKarteFR.MouseMove
        Try
            Dim bmp As Bitmap = CType(Me.pWindlastzonenKarteFR.BackgroundImage, Bitmap)
            Dim col As System.Drawing.Color
            Dim verschiebung As Integer

            col = bmp.GetPixel(e.X, e.Y)
            If col.Equals(m_WLZ1Color) Then
                Me.Cursor = Cursors.Hand
                Me.labAktuelleZone.Text = String.Format(Global.PVscout.Sprache.Sprache.getText(13), Standort.Typ.Windlastzone.WLZ_FR_1.ToString)
            ElseIf col.Equals(m_WLZ2Color) Then
                Me.Cursor = Cursors.Hand
                Me.labAktuelleZone.Text = String.Format(Global.PVscout.Sprache.Sprache.getText(13), Standort.Typ.Windlastzone.WLZ_FR_2.ToString)
            ElseIf col.Equals(m_WLZ3Color) Then
                Me.Cursor = Cursors.Hand
                Me.labAktuelleZone.Text = String.Format(Global.PVscout.Sprache.Sprache.getText(13), Standort.Typ.Windlastzone.WLZ_FR_3.ToString)
            ElseIf col.Equals(m_WLZ4Color) Then
                Me.Cursor = Cursors.Hand
                Me.labAktuelleZone.Text = String.Format(Global.PVscout.Sprache.Sprache.getText(13), Standort.Typ.Windlastzone.WLZ_FR_4.ToString)
            ElseIf col.Equals(m_WLZBackGround) Then
                Me.Cursor = Cursors.Default
                Me.labAktuelleZone.Text = String.Format(Global.PVscout.Sprache.Sprache.getText(13), Standort.Typ.Windlastzone.WLZ_FR_UNBEKANNT.ToString)
            Else
                verschiebung = sucheBekannteFarbeWindLast(bmp, e.X, e.Y)
                Select Case verschiebung
                    Case Is < 1
                        Me.labAktuelleZone.Text = String.Format(Global.PVscout.Sprache.Sprache.getText(13), Standort.Typ.Windlastzone.WLZ_FR_UNBEKANNT.ToString)
                    Case 1
                        Me.labAktuelleZone.Text = String.Format(Global.PVscout.Sprache.Sprache.getText(13), Standort.Typ.Windlastzone.WLZ_FR_1.ToString)
                    Case 2
                        Me.labAktuelleZone.Text = String.Format(Global.PVscout.Sprache.Sprache.getText(13), Standort.Typ.Windlastzone.WLZ_FR_2.ToString)
                    Case 3
                        Me.labAktuelleZone.Text = String.Format(Global.PVscout.Sprache.Sprache.getText(13), Standort.Typ.Windlastzone.WLZ_FR_3.ToString)
                    Case 4
                        Me.labAktuelleZone.Text = String.Format(Global.PVscout.Sprache.Sprache.getText(13), Standort.Typ.Windlastzone.WLZ_FR_4.ToString)
                End Select
                If verschiebung = -1 Then
                    Me.Cursor = Cursors.Default
                Else
                    Me.Cursor = Cursors.Hand
                End If
            End If
        Catch ex As Exception
            Console.WriteLine("Fehler in pWindlastzonenKarte_MouseMove: " & ex.Message & vbCrLf & ex.StackTrace)
        End Try

    End Sub

    ''' <summary>
    ''' Raises WindlastzoneChanged for the zone under the click. As with snow, background pixels go
    ''' through the neighbour search rather than mapping straight to WLZ_FR_UNBEKANNT.
    ''' </summary>
    Private Sub pWindlastzonenKarte_MouseUp(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles pWindlastzonenKarteFR.MouseUp
        Try
            Dim col As System.Drawing.Color
            Dim bmp As Bitmap
            bmp = CType(Me.pWindlastzonenKarteFR.BackgroundImage, Bitmap)

            col = bmp.GetPixel(e.X, e.Y)
            If col.Equals(m_WLZ1Color) Then
                RaiseEvent WindlastzoneChanged(sender, Standort.Typ.Windlastzone.WLZ_FR_1)
            ElseIf col.Equals(m_WLZ2Color) Then
                RaiseEvent WindlastzoneChanged(sender, Standort.Typ.Windlastzone.WLZ_FR_2)
            ElseIf col.Equals(m_WLZ3Color) Then
                RaiseEvent WindlastzoneChanged(sender, Standort.Typ.Windlastzone.WLZ_FR_3)
            ElseIf col.Equals(m_WLZ4Color) Then
                RaiseEvent WindlastzoneChanged(sender, Standort.Typ.Windlastzone.WLZ_FR_4)
            Else
                Select Case sucheBekannteFarbeWindLast(bmp, e.X, e.Y)
                    Case 1
                        RaiseEvent WindlastzoneChanged(sender, Standort.Typ.Windlastzone.WLZ_FR_1)
                    Case 2
                        RaiseEvent WindlastzoneChanged(sender, Standort.Typ.Windlastzone.WLZ_FR_2)
                    Case 3
                        RaiseEvent WindlastzoneChanged(sender, Standort.Typ.Windlastzone.WLZ_FR_3)
                    Case 4
                        RaiseEvent WindlastzoneChanged(sender, Standort.Typ.Windlastzone.WLZ_FR_4)
                    Case Else
                        RaiseEvent WindlastzoneChanged(sender, Standort.Typ.Windlastzone.WLZ_FR_UNBEKANNT)
                End Select

            End If
        Catch ex As Exception
            Console.WriteLine(ex.Message & vbCrLf & ex.StackTrace)
        End Try
    End Sub



    ''' <summary>
    ''' Unlike the snow search, this scans at most 29 pixels each way. It accepts a zone colour only
    ''' where the pixel equals its left neighbour, so a single matching pixel next to a different
    ''' colour is skipped. It returns 1 to 4 or -1, and it has no Try, so a bad row propagates to
    ''' the calling handler's Catch.
    ''' </summary>
    Private Function sucheBekannteFarbeWindLast(ByVal bmp As Bitmap, ByVal x As Integer, ByVal y As Integer) As Integer
        Dim col As Color
        Dim pixelWidth As Integer
        Dim r As Color
        Dim l As Color
        Dim i As Integer

        'SucheZumFarbToleranzRand
        i = Math.Max(x, 1)
        ' One width bounds both scans: columns x to x + 29 to the right and x down to x - 29 to
        ' the left.
        pixelWidth = 30
        ' GetPixel(i - 1, y) is read on every step; i starts at column 1 or more, so column i - 1
        ' always exists.
        Do While i < bmp.Width AndAlso i < x + pixelWidth
            col = bmp.GetPixel(i, y)
            l = bmp.GetPixel(i - 1, y)
            ' Both branches that advance i do the same thing. A result comes only from a run of
            ' two equal pixels in a zone colour.
            If col <> l Then
                i = i + 1
            ElseIf col.Equals(m_WLZ1Color) Then
                Return 1
            ElseIf col.Equals(m_WLZ2Color) Then
                Return 2
            ElseIf col.Equals(m_WLZ3Color) Then
                Return 3
            ElseIf col.Equals(m_WLZ4Color) Then
                Return 4
            Else
                i = i + 1
            End If
        Loop

        ' The left scan starts at x itself, not at Math.Max(x, 1). With x = 0 the i > 0 test skips
        ' it entirely, and at i = 1 it compares columns 1 and 0.
        i = x
        Do While i > 0 AndAlso i > x - pixelWidth
            col = bmp.GetPixel(i, y)
            r = bmp.GetPixel(i - 1, y)
            If col <> r Then
                i = i - 1
            ElseIf col.Equals(m_WLZ1Color) Then
                Return 1
            ElseIf col.Equals(m_WLZ2Color) Then
                Return 2
            ElseIf col.Equals(m_WLZ3Color) Then
                Return 3
            ElseIf col.Equals(m_WLZ4Color) Then
                Return 4
            Else
                i = i - 1
            End If
        Loop

        ' Reached when neither scan finds two adjacent equal pixels in a zone colour within range.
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
        ' Must follow InitializeComponent, which creates userRegisterkarten and the map panels
        ' that initRegisterkarte and the Handles clauses depend on.
        initRegisterkarte()
        ' As owned form it stays in front of p_Owner and is closed with it.
        Me.Owner = p_Owner
        Me.Title = p_Titel
    End Sub

End Class


End Namespace
