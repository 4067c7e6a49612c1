' Turns two clickable map images, a snow load map and a wind load map, into zone pickers. Hovering
' reads the pixel colour under the mouse and compares it with the zone colours held in the colour
' fields. It then shows the zone name in labAktuelleZone and switches between the hand and the
' default cursor. Clicking raises SchneelastzoneChanged or WindlastzoneChanged with the matching
' enum value. When the pixel under the mouse matches no zone exactly, a search walks the same
' bitmap row first to the right and then to the left. The constructor registers the two tabs after
' InitializeComponent, and the tab control switches between the map panels.
Imports Galnelio.Standort.Typ

Partial Public Class FrmStandortBE
    Inherits FrmBase

#Region "Events"
    ''' <summary>
    ''' Raised by the snow map's mouse-up handler with the map control as sender and either SLZ_BE_1
    ''' or SLZ_BE_UNBEKANNT; nothing is raised when reading the pixel throws.
    ''' </summary>
    Public Event SchneelastzoneChanged(sender As Object, p_Schneelastzone As Galnelio.Standort.Typ.Schneelastzone)
#End Region

#Region "Konstanten - Deklarationen"
    ''' <summary>
    ''' Compared with Color.Equals, which also compares whether a colour is named, so a pixel from
    ''' GetPixel only matches a colour built from ARGB values and never a named colour with the same
    ''' components.
    ''' </summary>
    Private m_SLZ1Color As Color
    ''' <summary>
    ''' A pixel of exactly this colour is shown as unknown on hover without starting the strip
    ''' search.
    ''' </summary>
    Private m_SLZBackGround As Color
#End Region

#Region "Methoden"
    ''' <summary>
    ''' The second argument is the ID that userRegisterkarten_Click compares with SelectedID, so a
    ''' tag renamed here must also be renamed there.
    ''' </summary>
    Private Sub initRegisterkarte()
        userRegisterkarten.addRegisterkarte("Tag_Standort", "pSchneelastzonenKarteBE")
        userRegisterkarten.addRegisterkarte("Tag_Klima", "pWindlastzonenKarteBE")
    End Sub

    Private Sub userRegisterkarten_Click(sender As Object, e As EventArgs) Handles userRegisterkarten.Click
        Dim SelectedTag As String
        SelectedTag = CType(userRegisterkarten.SelectedID, String)
        ' Only the selected panel is made visible and raised; the other panel is not hidden, so
        ' the one raised last lies on top, and any other ID changes nothing.
        If SelectedTag = "pSchneelastzonenKarteBE" Then
            Me.pSchneelastzonenKarteBE.Visible = True
            Me.pSchneelastzonenKarteBE.BringToFront()
        ElseIf SelectedTag = "pWindlastzonenKarteBE" Then
            Me.pWindlastzonenKarteBE.Visible = True
            Me.pWindlastzonenKarteBE.BringToFront()
        End If
    End Sub

    Private Sub initSchneelast()
        ' labAktuelleZone is shared by both maps, so clearing it affects the zone text of either.
        labAktuelleZone.Text = String.Empty
    End Sub

    Private Sub pSchneelastzonenKarte_MouseMove(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles pSchneelastzonenKarteBE.MouseMove
        Dim farbeSL As Color
        Dim SLZ As Integer
        Try
            ' Mouse coordinates are used as bitmap coordinates without scaling; a missing or
            ' non-Bitmap image, or a point outside the bitmap, throws and lands in the catch,
            ' leaving label and cursor as they were.
            Dim bmp As Bitmap = CType(Me.pSchneelastzonenKarteBE.BackgroundImage, Bitmap)
            farbeSL = bmp.GetPixel(e.X, e.Y)
            If farbeSL.Equals(m_SLZ1Color) Then
                Me.Cursor = System.Windows.Forms.Cursors.Hand
                ' The localized text 14 is formatted with the enum member name, for example
                ' "SLZ_BE_1".
                labAktuelleZone.Text = String.Format(PVscout.Sprache.Sprache.getText(14), Galnelio.Standort.Typ.Schneelastzone.SLZ_BE_1.ToString())
                Exit Sub
            End If
            ' Testing the background before the search means plain background always shows
            ' unknown, even a few pixels from zone 1.
            If farbeSL.Equals(m_SLZBackGround) = True Then
                Me.Cursor = System.Windows.Forms.Cursors.Default
                labAktuelleZone.Text = String.Format(PVscout.Sprache.Sprache.getText(14), Galnelio.Standort.Typ.Schneelastzone.SLZ_BE_UNBEKANNT.ToString())
                Exit Sub
            End If
            ' Any other colour goes to the row search, which returns only 1 or -1.
            SLZ = sucheBekannteFarbeSchneeLast(bmp, e.X, e.Y)
            Select Case SLZ
                Case 1
                    labAktuelleZone.Text = String.Format(PVscout.Sprache.Sprache.getText(14), Galnelio.Standort.Typ.Schneelastzone.SLZ_BE_1.ToString())
                Case Is < 1
                    labAktuelleZone.Text = String.Format(PVscout.Sprache.Sprache.getText(14), Galnelio.Standort.Typ.Schneelastzone.SLZ_BE_UNBEKANNT.ToString())
            End Select
            ' Since the search yields only 1 or -1, the hand cursor appears exactly when zone 1
            ' was found nearby.
            If SLZ = -1 Then
                Me.Cursor = System.Windows.Forms.Cursors.Default
            Else
                Me.Cursor = System.Windows.Forms.Cursors.Hand
            End If
        Catch ex As Exception
            ' Failures are only written to the console; the handler never rethrows.
            Console.WriteLine(ex.Message & "; " & ex.StackTrace)
        End Try
    End Sub

    Private Sub pSchneelastzonenKarte_MouseUp(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles pSchneelastzonenKarteBE.MouseUp
        Dim farbe As Color
        Dim slzCnt As Integer
        Try
            Dim bmp As Bitmap = CType(Me.pSchneelastzonenKarteBE.BackgroundImage, Bitmap)
            ' Unlike the hover handler, the background colour is not tested here, so a click on
            ' background within 100 columns of a zone 1 pixel raises SLZ_BE_1 although hovering
            ' there showed unknown.
            farbe = bmp.GetPixel(e.X, e.Y)
            If farbe.Equals(m_SLZ1Color) Then
                RaiseEvent SchneelastzoneChanged(sender, Galnelio.Standort.Typ.Schneelastzone.SLZ_BE_1)
                Exit Sub
            End If
            slzCnt = sucheBekannteFarbeSchneeLast(bmp, e.X, e.Y)
            If slzCnt = 1 Then
                RaiseEvent SchneelastzoneChanged(sender, Galnelio.Standort.Typ.Schneelastzone.SLZ_BE_1)
            Else
                RaiseEvent SchneelastzoneChanged(sender, Galnelio.Standort.Typ.Schneelastzone.SLZ_BE_UNBEKANNT)
            End If
        Catch ex As Exception
            Console.WriteLine(ex.Message & "; " & ex.StackTrace)
        End Try
    End Sub

    ''' <summary>
    ''' Scans the mouse row for the zone 1 colour and returns 1 on the first match, otherwise -1,
    ''' also when a pixel read throws.
    ''' </summary>
    Private Function sucheBekannteFarbeSchneeLast(ByVal bmp As Bitmap, ByVal x As Integer, ByVal y As Integer) As Integer
        Dim farbe As System.Drawing.Color
        Dim cnt As Integer
        Try
            ' The right scan covers columns x to x+99, cut off at the bitmap width, and logs every
            ' pixel as R/G/B to the console.
            cnt = x
            Do While cnt < bmp.Width
                If cnt < x + 100 Then
                    farbe = bmp.GetPixel(cnt, y)
                    Dim jstr(4) As String
                    jstr(0) = CStr(farbe.R)
                    jstr(1) = "/"
                    jstr(2) = CStr(farbe.G)
                    jstr(3) = "/"
                    jstr(4) = CStr(farbe.B)
                    Console.WriteLine(String.Concat(jstr))
                    If farbe.Equals(m_SLZ1Color) Then
                        sucheBekannteFarbeSchneeLast = 1
                        Exit Function
                    End If
                Else
                    Exit Do
                End If
                cnt = cnt + 1
            Loop

            ' The left scan starts again at x, so x is read twice, and runs down to x-99 but stops
            ' before column 0. For x=150 it reads 150 to 249 and then 150 down to 51; for x=30 the
            ' left part reads 30 down to 1. A match on the right wins even when a left one is
            ' nearer.
            cnt = x
            Do While cnt > 0
                If cnt > x - 100 Then
                    farbe = bmp.GetPixel(cnt, y)
                    If farbe.Equals(m_SLZ1Color) Then
                        sucheBekannteFarbeSchneeLast = 1
                        Exit Function
                    End If
                    cnt = cnt - 1
                Else
                    Exit Do
                End If
            Loop
            sucheBekannteFarbeSchneeLast = -1
        Catch ex As Exception
            sucheBekannteFarbeSchneeLast = -1
            Exit Function
        End Try
    End Function
#End Region

#Region "Events"
    ''' <summary>
    ''' Raised by the wind map's mouse-up handler with WLZ_BE_1 to WLZ_BE_4 or WLZ_BE_UNBEKANNT.
    ''' </summary>
    Public Event WindlastzoneChanged(sender As Object, p_Windlastzone As Windlastzone)
#End Region

#Region "Konstanten - Deklarationen"
    ''' <summary>
    ''' The four zone colours and the background colour follow the same exact Color.Equals matching
    ''' as the snow colours.
    ''' </summary>
    Private m_WLZ1Color As Color
    Private m_WLZ2Color As Color
    Private m_WLZ3Color As Color
    Private m_WLZ4Color As Color
    Private m_WLZBackGround As Color
#End Region

#Region "Methoden"
    Private Sub pWindlastzonenKarte_MouseMove(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles pWindlastzonenKarteBE.MouseMove
        Dim farbeWL As Color
        Dim WLZ As Integer
        Try
            Dim bmp As Bitmap = CType(Me.pWindlastzonenKarteBE.BackgroundImage, Bitmap)
            farbeWL = bmp.GetPixel(e.X, e.Y)

            ' An exact hit on a zone colour is handled before the background test, so the search
            ' runs only for pixels that match none of the five colours.
            If farbeWL.Equals(m_WLZ1Color) Then
                Me.Cursor = System.Windows.Forms.Cursors.Hand
                labAktuelleZone.Text = String.Format(PVscout.Sprache.Sprache.getText(13), Galnelio.Standort.Typ.Windlastzone.WLZ_BE_1.ToString())
                Exit Sub
            ElseIf farbeWL.Equals(m_WLZ2Color) Then
                Me.Cursor = System.Windows.Forms.Cursors.Hand
                labAktuelleZone.Text = String.Format(PVscout.Sprache.Sprache.getText(13), Galnelio.Standort.Typ.Windlastzone.WLZ_BE_2.ToString())
                Exit Sub
            ElseIf farbeWL.Equals(m_WLZ3Color) Then
                Me.Cursor = System.Windows.Forms.Cursors.Hand
                labAktuelleZone.Text = String.Format(PVscout.Sprache.Sprache.getText(13), Galnelio.Standort.Typ.Windlastzone.WLZ_BE_3.ToString())
                Exit Sub
            ElseIf farbeWL.Equals(m_WLZ4Color) Then
                Me.Cursor = System.Windows.Forms.Cursors.Hand
                labAktuelleZone.Text = String.Format(PVscout.Sprache.Sprache.getText(13), Galnelio.Standort.Typ.Windlastzone.WLZ_BE_4.ToString())
                Exit Sub
            ElseIf farbeWL.Equals(m_WLZBackGround) = True Then
                Me.Cursor = System.Windows.Forms.Cursors.Default
                labAktuelleZone.Text = String.Format(PVscout.Sprache.Sprache.getText(13), Galnelio.Standort.Typ.Windlastzone.WLZ_BE_UNBEKANNT.ToString())
                Exit Sub
            End If

            ' The search reads from a 30-column window, narrower than the 100 columns of the snow
            ' search.
            WLZ = sucheBekannteFarbeWindLast(bmp, e.X, e.Y)

            Select Case WLZ
                Case 1
                    labAktuelleZone.Text = String.Format(PVscout.Sprache.Sprache.getText(13), Galnelio.Standort.Typ.Windlastzone.WLZ_BE_1.ToString())
                Case 2
                    labAktuelleZone.Text = String.Format(PVscout.Sprache.Sprache.getText(13), Galnelio.Standort.Typ.Windlastzone.WLZ_BE_2.ToString())
                Case 3
                    labAktuelleZone.Text = String.Format(PVscout.Sprache.Sprache.getText(13), Galnelio.Standort.Typ.Windlastzone.WLZ_BE_3.ToString())
                Case 4
                    labAktuelleZone.Text = String.Format(PVscout.Sprache.Sprache.getText(13), Galnelio.Standort.Typ.Windlastzone.WLZ_BE_4.ToString())
                Case Is < 1
                    labAktuelleZone.Text = String.Format(PVscout.Sprache.Sprache.getText(13), Galnelio.Standort.Typ.Windlastzone.WLZ_BE_UNBEKANNT.ToString())
            End Select

            ' -1 is the only value below 1 that the search returns, so the default cursor always
            ' comes with the unknown label.
            If WLZ = -1 Then
                Me.Cursor = System.Windows.Forms.Cursors.Default
            Else
                Me.Cursor = System.Windows.Forms.Cursors.Hand
            End If
        Catch ex As Exception
            Console.WriteLine(ex.Message & "; " & ex.StackTrace)
        End Try
    End Sub

    Private Sub pWindlastzonenKarte_MouseUp(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles pWindlastzonenKarteBE.MouseUp
        Dim farbe As Color
        Try
            Dim bmp As Bitmap = CType(Me.pWindlastzonenKarteBE.BackgroundImage, Bitmap)

            ' As on the snow map, the background colour is not tested, so clicking background next
            ' to a zone reports that zone.
            farbe = bmp.GetPixel(e.X, e.Y)

            If farbe.Equals(m_WLZ1Color) Then
                RaiseEvent WindlastzoneChanged(sender, Windlastzone.WLZ_BE_1)
            ElseIf farbe.Equals(m_WLZ2Color) Then
                RaiseEvent WindlastzoneChanged(sender, Windlastzone.WLZ_BE_2)
            ElseIf farbe.Equals(m_WLZ3Color) Then
                RaiseEvent WindlastzoneChanged(sender, Windlastzone.WLZ_BE_3)
            ElseIf farbe.Equals(m_WLZ4Color) Then
                RaiseEvent WindlastzoneChanged(sender, Windlastzone.WLZ_BE_4)
            Else
                ' Case Else takes the -1 of an unsuccessful search and reports WLZ_BE_UNBEKANNT.
                Select Case sucheBekannteFarbeWindLast(bmp, e.X, e.Y)
                    Case 1
                        RaiseEvent WindlastzoneChanged(sender, Windlastzone.WLZ_BE_1)
                    Case 2
                        RaiseEvent WindlastzoneChanged(sender, Windlastzone.WLZ_BE_2)
                    Case 3
                        RaiseEvent WindlastzoneChanged(sender, Windlastzone.WLZ_BE_3)
                    Case 4
                        RaiseEvent WindlastzoneChanged(sender, Windlastzone.WLZ_BE_4)
                    Case Else
                        RaiseEvent WindlastzoneChanged(sender, Windlastzone.WLZ_BE_UNBEKANNT)
                End Select
            End If
        Catch ex As Exception
            Console.WriteLine(ex.Message & "; " & ex.StackTrace)
        End Try
    End Sub

    ''' <summary>
    ''' Same idea as the snow search, with a 30-column window and a neighbour check. It
    ''' compares against the four zone colours, so it returns 1 to 4 or -1.
    ''' </summary>
    Private Function sucheBekannteFarbeWindLast(ByVal bmp As Bitmap, ByVal x As Integer, ByVal y As Integer) As Integer
        Dim farbe As System.Drawing.Color
        Dim farbe0Links As System.Drawing.Color
        Dim cnt As Integer
        Dim breite As Integer
        Const c_breite As Integer = 30

        ' For x=0 the right scan reads columns 1 to 29 and the left loop is skipped because cnt
        ' starts at 0. This function has no Try, so a row outside the bitmap throws into the
        ' calling handler's catch.
        cnt = Math.Max(x, 1)
        breite = c_breite
        Do While cnt < bmp.Width
            If cnt < x + breite Then
                farbe = bmp.GetPixel(cnt, y)
                ' Pixels that differ from their left neighbour sit on a colour edge and are
                ' skipped, so only a pixel inside a run of at least two equal pixels can match.
                ' This read needs cnt >= 1, which the start value of cnt ensures.
                farbe0Links = bmp.GetPixel(cnt - 1, y)
                If farbe <> farbe0Links Then
                    cnt += 1
                    Continue Do
                End If
                If farbe.Equals(m_WLZ1Color) Then
                    Return 1
                ElseIf farbe.Equals(m_WLZ2Color) Then
                    Return 2
                ElseIf farbe.Equals(m_WLZ3Color) Then
                    Return 3
                ElseIf farbe.Equals(m_WLZ4Color) Then
                    Return 4
                End If
                cnt += 1
            Else
                Exit Do
            End If
        Loop

        ' Because the right scan runs first, x=100 with zone 2 at column 128 and zone 3 at column
        ' 95 returns 2.
        cnt = x
        Do While cnt > 0
            If cnt > x - breite Then
                farbe = bmp.GetPixel(cnt, y)
                farbe0Links = bmp.GetPixel(cnt - 1, y)
                If farbe <> farbe0Links Then
                    cnt -= 1
                    Continue Do
                End If
                If farbe.Equals(m_WLZ1Color) Then
                    Return 1
                ElseIf farbe.Equals(m_WLZ2Color) Then
                    Return 2
                ElseIf farbe.Equals(m_WLZ3Color) Then
                    Return 3
                ElseIf farbe.Equals(m_WLZ4Color) Then
                    Return 4
                End If
                cnt -= 1
            Else
                Exit Do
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
        ' InitializeComponent must run first so that userRegisterkarten exists when the tabs are
        ' added.
        initRegisterkarte()
        Me.Owner = p_Owner
        Me.Title = p_Titel
    End Sub

End Class
