' Lets the user choose a Schneelastzone or a Windlastzone by pointing at one of two map panels
' whose background images colour each zone. initRegisterkarte registers both panels as tabs, and
' the tab click brings the matching panel to the front. On each panel, MouseMove reads the pixel
' under the cursor, compares it with the colour fields and shows the zone in labAktuelleZone.
' MouseUp does the same lookup and raises SchneelastzoneChanged or WindlastzoneChanged. When a
' pixel matches no colour exactly, a search along the same row (sucheBekannteFarbeSchneeLast,
' sucheBekannteFarbeWindLast) takes a nearby zone colour, so pixels between zone areas still
' resolve to a zone.
Imports PVscout.Sprache

Partial Public Class FrmStandortIT
    Inherits FrmBase

#Region "Schneelast"
    ''' <summary>
    ''' The tab IDs registered here are the panel names that the Select Case in
    ''' userRegisterkarten_Click matches on. Renaming one side without the other leaves that tab
    ''' with no effect.
    ''' </summary>
    Private Sub initRegisterkarte()
        userRegisterkarten.addRegisterkarte("Schneelast", "pSchneelastzonenKarteIT")
        userRegisterkarten.addRegisterkarte("Windlast", "pWindlastzonenKarteIT")
    End Sub

#Region "Steuerelemente"
#Region "Declarations"
    ''' <summary>
    ''' Raised only from the snow map's MouseUp. The sender is the MouseUp sender (the panel), not
    ''' Me, and the zone is SLZ_IT_UNBEKANNT when no zone colour is found.
    ''' </summary>
    Public Event SchneelastzoneChanged(ByVal sender As Object, ByVal p_Schneelastzone As Galnelio.Standort.Typ.Schneelastzone)

    ''' <summary>
    ''' Zone colours are compared with bitmap pixels through Color.Equals. Equals also compares
    ''' whether a Color is named, and GetPixel returns unnamed colours. So a match needs these
    ''' fields to hold unnamed ARGB values equal to the map's pixels.
    ''' </summary>
    Private m_SLZ1Color As Color
    Private m_SLZ2Color As Color
    Private m_SLZ3Color As Color
    ''' <summary>
    ''' Colour of the map area outside any zone. Only MouseMove checks it; there it shows
    ''' SLZ_IT_UNBEKANNT with the default cursor and skips the row search.
    ''' </summary>
    Private m_SLZBackGround As Color
#End Region


#Region "UserRegisterkarten"
    ''' <summary>
    ''' The other panel is not hidden; BringToFront only puts the selected one on top. An ID not
    ''' listed here leaves the display as it is.
    ''' </summary>
    Private Sub userRegisterkarten_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles userRegisterkarten.Click
        Select Case userRegisterkarten.SelectedID
            Case "pSchneelastzonenKarteIT"
                pSchneelastzonenKarteIT.Visible = True
                pSchneelastzonenKarteIT.BringToFront()
            Case "pWindlastzonenKarteIT"
                pWindlastzonenKarteIT.Visible = True
                pWindlastzonenKarteIT.BringToFront()
        End Select
    End Sub
#End Region
#End Region

#Region "Subs"
    ''' <summary>
    ''' Empties the zone label so no text from an earlier hover remains.
    ''' </summary>
    Private Sub initSchneelast()
        labAktuelleZone.Text = String.Empty
    End Sub
#End Region


#Region "pSchneelastzonenKarteIT"
    ''' <summary>
    ''' Hover feedback for the snow map: an exact colour match first, then the row search. Example:
    ''' a pixel equal to m_SLZ2Color gives the hand cursor and getText(14) formatted with the enum
    ''' member name SLZ_IT_2.
    ''' </summary>
    Private Sub pSchneelastzonenKarte_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pSchneelastzonenKarteIT.MouseMove
        Try
            ' The implicit conversion needs BackgroundImage to be a Bitmap. Any other Image type
            ' throws here, and a missing image throws at GetPixel; both end in the Catch.
            Dim bmp As Bitmap = pSchneelastzonenKarteIT.BackgroundImage
            ' GetPixel throws when e.X or e.Y lies outside the image, for example when the panel
            ' is larger than its image or the mouse moves outside while captured. The Catch then
            ' leaves cursor and label as they were.
            Dim iarbkannt As Color = bmp.GetPixel(e.X, e.Y)
            If iarbkannt.Equals(m_SLZ1Color) Then
                Me.Cursor = Cursors.Hand
                labAktuelleZone.Text = String.Format(PVscout.Sprache.Sprache.getText(14), Galnelio.Standort.Typ.Schneelastzone.SLZ_IT_1.ToString)
                Return
            ElseIf iarbkannt.Equals(m_SLZ2Color) Then
                Me.Cursor = Cursors.Hand
                labAktuelleZone.Text = String.Format(PVscout.Sprache.Sprache.getText(14), Galnelio.Standort.Typ.Schneelastzone.SLZ_IT_2.ToString)
                Return
            ElseIf iarbkannt.Equals(m_SLZ3Color) Then
                Me.Cursor = Cursors.Hand
                labAktuelleZone.Text = String.Format(PVscout.Sprache.Sprache.getText(14), Galnelio.Standort.Typ.Schneelastzone.SLZ_IT_3.ToString)
                Return
            ElseIf iarbkannt.Equals(m_SLZBackGround) Then
                Me.Cursor = Cursors.Default
                labAktuelleZone.Text = String.Format(PVscout.Sprache.Sprache.getText(14), Galnelio.Standort.Typ.Schneelastzone.SLZ_IT_UNBEKANNT.ToString)
                Return
            End If

            ' Reached only when the pixel is neither a zone colour nor the background. The search
            ' returns 1 to 3, or -1.
            Dim iReturnSLZ As Integer = sucheBekannteFarbeSchneeLast(bmp, e.X, e.Y)
            Select Case iReturnSLZ
                ' -1 is the only value below 1 that the search returns; the label then names
                ' SLZ_IT_UNBEKANNT.
                Case Is < 1
                    labAktuelleZone.Text = String.Format(PVscout.Sprache.Sprache.getText(14), Galnelio.Standort.Typ.Schneelastzone.SLZ_IT_UNBEKANNT.ToString)
                Case 1
                    labAktuelleZone.Text = String.Format(PVscout.Sprache.Sprache.getText(14), Galnelio.Standort.Typ.Schneelastzone.SLZ_IT_1.ToString)
                Case 2
                    labAktuelleZone.Text = String.Format(PVscout.Sprache.Sprache.getText(14), Galnelio.Standort.Typ.Schneelastzone.SLZ_IT_2.ToString)
                Case 3
                    labAktuelleZone.Text = String.Format(PVscout.Sprache.Sprache.getText(14), Galnelio.Standort.Typ.Schneelastzone.SLZ_IT_3.ToString)
            End Select
            ' Hand cursor for a found zone 1 to 3, default cursor for -1.
            If iReturnSLZ = -1 Then
                Me.Cursor = Cursors.Default
            Else
                Me.Cursor = Cursors.Hand
            End If

        Catch ex As Exception
            ' Errors are only written to the console; the user sees no message.
            Console.WriteLine("Exception bei: FrmStandortIT.pSchneelastzonenKarte_MouseMove" & vbNewLine _
                                       & ex.Message & vbNewLine _
                                       & ex.StackTrace)
        End Try
    End Sub

    ''' <summary>
    ''' Click selection for the snow map. Unlike MouseMove, there is no background check, so a
    ''' background pixel also goes to the search. A zone colour within 99 columns on that row is
    ''' then raised instead of SLZ_IT_UNBEKANNT.
    ''' </summary>
    Private Sub pSchneelastzonenKarte_MouseUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pSchneelastzonenKarteIT.MouseUp
        Try
            Dim bmp As Bitmap = pSchneelastzonenKarteIT.BackgroundImage
            Dim iarbkannt As Color = bmp.GetPixel(e.X, e.Y)

            If iarbkannt.Equals(m_SLZ1Color) Then
                RaiseEvent SchneelastzoneChanged(sender, Galnelio.Standort.Typ.Schneelastzone.SLZ_IT_1)
                Return
            ElseIf iarbkannt.Equals(m_SLZ2Color) Then
                RaiseEvent SchneelastzoneChanged(sender, Galnelio.Standort.Typ.Schneelastzone.SLZ_IT_2)
                Return
            ElseIf iarbkannt.Equals(m_SLZ3Color) Then
                RaiseEvent SchneelastzoneChanged(sender, Galnelio.Standort.Typ.Schneelastzone.SLZ_IT_3)
                Return
            End If

            ' Each search result raises the event exactly once: 1 to 3 map to their zone, and -1
            ' goes through Case Else to SLZ_IT_UNBEKANNT.
            Select Case sucheBekannteFarbeSchneeLast(bmp, e.X, e.Y)
                Case 1
                    RaiseEvent SchneelastzoneChanged(sender, Galnelio.Standort.Typ.Schneelastzone.SLZ_IT_1)
                Case 2
                    RaiseEvent SchneelastzoneChanged(sender, Galnelio.Standort.Typ.Schneelastzone.SLZ_IT_2)
                Case 3
                    RaiseEvent SchneelastzoneChanged(sender, Galnelio.Standort.Typ.Schneelastzone.SLZ_IT_3)
                Case Else
                    RaiseEvent SchneelastzoneChanged(sender, Galnelio.Standort.Typ.Schneelastzone.SLZ_IT_UNBEKANNT)
            End Select

        Catch ex As Exception
            ' Exceptions thrown by GetPixel or by a SchneelastzoneChanged handler end here, so a
            ' failing handler is only logged to the console.
            Console.WriteLine(ex.Message & vbNewLine _
                                       & ex.StackTrace)
        End Try
    End Sub

    ''' <summary>
    ''' Searches row y for a zone colour, first rightwards from x and then leftwards. Returns 1, 2
    ''' or 3 for m_SLZ1Color to m_SLZ3Color, and -1 when nothing is found or GetPixel throws. A
    ''' match on the right wins even when a match on the left is closer.
    ''' </summary>
    Private Function sucheBekannteFarbeSchneeLast(ByVal bmp As Bitmap, ByVal x As Integer, ByVal y As Integer) As Integer
        Dim mX As Integer = x
        Try
            Dim iarbkannt As Color
            ' The rightward scan covers columns x to x+99, cut off at the image width. Example: x
            ' = 950 on an image 1000 pixels wide reads columns 950 to 999.
            While mX < bmp.Width AndAlso mX < x + 100
                iarbkannt = bmp.GetPixel(mX, y)
                If iarbkannt.Equals(m_SLZ1Color) Then
                    Return 1
                ElseIf iarbkannt.Equals(m_SLZ2Color) Then
                    Return 2
                ElseIf iarbkannt.Equals(m_SLZ3Color) Then
                    Return 3
                Else
                    mX += 1
                    Continue While
                End If
            End While
            mX = x
            ' The leftward scan reads column x again, then goes down to x-99, but mX > 0 stops it
            ' before column 0. Example: x = 40 reads columns 40 down to 1.
            While mX > 0 AndAlso mX > x - 100
                iarbkannt = bmp.GetPixel(mX, y)
                If iarbkannt.Equals(m_SLZ1Color) Then
                    Return 1
                ElseIf iarbkannt.Equals(m_SLZ2Color) Then
                    Return 2
                ElseIf iarbkannt.Equals(m_SLZ3Color) Then
                    Return 3
                Else
                    mX -= 1
                    Continue While
                End If
            End While
        Catch ex As Exception
            ' A y outside the image, or a negative x, makes GetPixel throw. The result is then the
            ' same -1 as an unsuccessful search.
            Return -1
        End Try
        Return -1
    End Function
#End Region
#End Region

#Region "Windlast"

#Region "Steuerelemente"
#Region "Declarations"
    ''' <summary>
    ''' Eight wind-zone colours, checked in order 1 to 8 in every lookup. If two fields held the
    ''' same colour, the lower-numbered zone would always win.
    ''' </summary>
    Private m_WLZ1Color As Color
    Private m_WLZ2Color As Color
    Private m_WLZ3Color As Color
    Private m_WLZ4Color As Color
    Private m_WLZ5Color As Color
    Private m_WLZ6Color As Color
    Private m_WLZ7Color As Color
    Private m_WLZ8Color As Color
    ''' <summary>
    ''' Background colour; as on the snow map, only MouseMove checks it.
    ''' </summary>
    Private m_WLZBackGround As Color

    ''' <summary>
    ''' Raised only from the wind map's MouseUp, with the panel as sender and WLZ_IT_UNBEKANNT when
    ''' nothing is found.
    ''' </summary>
    Public Event WindlastzoneChanged(ByVal sender As Object, ByVal p_Windlastzone As Galnelio.Standort.Typ.Windlastzone)
#End Region
#End Region

#Region "pWindlastzonenKarteIT"
    ''' <summary>
    ''' Same sequence as the snow-map hover, with eight colours and getText(13) as the format text.
    ''' </summary>
    Private Sub pWindlastzonenKarte_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pWindlastzonenKarteIT.MouseMove
        Try
            Dim bmp As Bitmap = pWindlastzonenKarteIT.BackgroundImage
            Dim iarbkannt As Color = bmp.GetPixel(e.X, e.Y)
            If iarbkannt.Equals(m_WLZ1Color) Then
                Me.Cursor = Cursors.Hand
                labAktuelleZone.Text = String.Format(PVscout.Sprache.Sprache.getText(13), Galnelio.Standort.Typ.Windlastzone.WLZ_IT_1.ToString)
                Return
            ElseIf iarbkannt.Equals(m_WLZ2Color) Then
                Me.Cursor = Cursors.Hand
                labAktuelleZone.Text = String.Format(PVscout.Sprache.Sprache.getText(13), Galnelio.Standort.Typ.Windlastzone.WLZ_IT_2.ToString)
                Return
            ElseIf iarbkannt.Equals(m_WLZ3Color) Then
                Me.Cursor = Cursors.Hand
                labAktuelleZone.Text = String.Format(PVscout.Sprache.Sprache.getText(13), Galnelio.Standort.Typ.Windlastzone.WLZ_IT_3.ToString)
                Return
            ElseIf iarbkannt.Equals(m_WLZ4Color) Then
                Me.Cursor = Cursors.Hand
                labAktuelleZone.Text = String.Format(PVscout.Sprache.Sprache.getText(13), Galnelio.Standort.Typ.Windlastzone.WLZ_IT_4.ToString)
                Return
            ElseIf iarbkannt.Equals(m_WLZ5Color) Then
                Me.Cursor = Cursors.Hand
                labAktuelleZone.Text = String.Format(PVscout.Sprache.Sprache.getText(13), Galnelio.Standort.Typ.Windlastzone.WLZ_IT_5.ToString)
                Return
            ElseIf iarbkannt.Equals(m_WLZ6Color) Then
                Me.Cursor = Cursors.Hand
                labAktuelleZone.Text = String.Format(PVscout.Sprache.Sprache.getText(13), Galnelio.Standort.Typ.Windlastzone.WLZ_IT_6.ToString)
                Return
            ElseIf iarbkannt.Equals(m_WLZ7Color) Then
                Me.Cursor = Cursors.Hand
                labAktuelleZone.Text = String.Format(PVscout.Sprache.Sprache.getText(13), Galnelio.Standort.Typ.Windlastzone.WLZ_IT_7.ToString)
                Return
            ElseIf iarbkannt.Equals(m_WLZ8Color) Then
                Me.Cursor = Cursors.Hand
                labAktuelleZone.Text = String.Format(PVscout.Sprache.Sprache.getText(13), Galnelio.Standort.Typ.Windlastzone.WLZ_IT_8.ToString)
                Return
            ElseIf iarbkannt.Equals(m_WLZBackGround) Then
                Me.Cursor = Cursors.Default
                labAktuelleZone.Text = String.Format(PVscout.Sprache.Sprache.getText(13), Galnelio.Standort.Typ.Windlastzone.WLZ_IT_UNBEKANNT.ToString)
                Return
            End If

            ' Results 1 to 8 select a zone and -1 selects the unknown text. An error inside the
            ' search leaves label and cursor unchanged.
            Dim iReturnwLZ As Integer = sucheBekannteFarbeWindLast(bmp, e.X, e.Y)
            Select Case iReturnwLZ
                Case Is < 1
                    labAktuelleZone.Text = String.Format(PVscout.Sprache.Sprache.getText(13), Galnelio.Standort.Typ.Windlastzone.WLZ_IT_UNBEKANNT.ToString)
                Case 1
                    labAktuelleZone.Text = String.Format(PVscout.Sprache.Sprache.getText(13), Galnelio.Standort.Typ.Windlastzone.WLZ_IT_1.ToString)
                Case 2
                    labAktuelleZone.Text = String.Format(PVscout.Sprache.Sprache.getText(13), Galnelio.Standort.Typ.Windlastzone.WLZ_IT_2.ToString)
                Case 3
                    labAktuelleZone.Text = String.Format(PVscout.Sprache.Sprache.getText(13), Galnelio.Standort.Typ.Windlastzone.WLZ_IT_3.ToString)
                Case 4
                    labAktuelleZone.Text = String.Format(PVscout.Sprache.Sprache.getText(13), Galnelio.Standort.Typ.Windlastzone.WLZ_IT_4.ToString)
                Case 5
                    labAktuelleZone.Text = String.Format(PVscout.Sprache.Sprache.getText(13), Galnelio.Standort.Typ.Windlastzone.WLZ_IT_5.ToString)
                Case 6
                    labAktuelleZone.Text = String.Format(PVscout.Sprache.Sprache.getText(13), Galnelio.Standort.Typ.Windlastzone.WLZ_IT_6.ToString)
                Case 7
                    labAktuelleZone.Text = String.Format(PVscout.Sprache.Sprache.getText(13), Galnelio.Standort.Typ.Windlastzone.WLZ_IT_7.ToString)
                Case 8
                    labAktuelleZone.Text = String.Format(PVscout.Sprache.Sprache.getText(13), Galnelio.Standort.Typ.Windlastzone.WLZ_IT_8.ToString)
            End Select
            ' Hand cursor for any found zone, default cursor for -1.
            If iReturnwLZ = -1 Then
                Me.Cursor = Cursors.Default
            Else
                Me.Cursor = Cursors.Hand
            End If

        Catch ex As Exception
            Console.WriteLine("Exception bei: FrmStandortIT.pWindlastzonenKarte_MouseMove" & vbNewLine _
                                       & ex.Message & vbNewLine _
                                       & ex.StackTrace)
        End Try
    End Sub

    ''' <summary>
    ''' Click selection for the wind map. As on the snow map, background pixels are not checked
    ''' first, so a background click can raise a zone found up to 29 columns away.
    ''' </summary>
    Private Sub pWindlastzonenKarte_MouseUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pWindlastzonenKarteIT.MouseUp
        Try
            Dim bmp As Bitmap = pWindlastzonenKarteIT.BackgroundImage
            Dim iarbkannt As Color = bmp.GetPixel(e.X, e.Y)

            If iarbkannt.Equals(m_WLZ1Color) Then
                RaiseEvent WindlastzoneChanged(sender, Galnelio.Standort.Typ.Windlastzone.WLZ_IT_1)
                Return
            ElseIf iarbkannt.Equals(m_WLZ2Color) Then
                RaiseEvent WindlastzoneChanged(sender, Galnelio.Standort.Typ.Windlastzone.WLZ_IT_2)
                Return
            ElseIf iarbkannt.Equals(m_WLZ3Color) Then
                RaiseEvent WindlastzoneChanged(sender, Galnelio.Standort.Typ.Windlastzone.WLZ_IT_3)
                Return
            ElseIf iarbkannt.Equals(m_WLZ4Color) Then
                RaiseEvent WindlastzoneChanged(sender, Galnelio.Standort.Typ.Windlastzone.WLZ_IT_4)
                Return
            ElseIf iarbkannt.Equals(m_WLZ5Color) Then
                RaiseEvent WindlastzoneChanged(sender, Galnelio.Standort.Typ.Windlastzone.WLZ_IT_5)
                Return
            ElseIf iarbkannt.Equals(m_WLZ6Color) Then
                RaiseEvent WindlastzoneChanged(sender, Galnelio.Standort.Typ.Windlastzone.WLZ_IT_6)
                Return
            ElseIf iarbkannt.Equals(m_WLZ7Color) Then
                RaiseEvent WindlastzoneChanged(sender, Galnelio.Standort.Typ.Windlastzone.WLZ_IT_7)
                Return
            ElseIf iarbkannt.Equals(m_WLZ8Color) Then
                RaiseEvent WindlastzoneChanged(sender, Galnelio.Standort.Typ.Windlastzone.WLZ_IT_8)
                Return
            End If

            Select Case sucheBekannteFarbeWindLast(bmp, e.X, e.Y)
                Case 1
                    RaiseEvent WindlastzoneChanged(sender, Galnelio.Standort.Typ.Windlastzone.WLZ_IT_1)
                Case 2
                    RaiseEvent WindlastzoneChanged(sender, Galnelio.Standort.Typ.Windlastzone.WLZ_IT_2)
                Case 3
                    RaiseEvent WindlastzoneChanged(sender, Galnelio.Standort.Typ.Windlastzone.WLZ_IT_3)
                Case 4
                    RaiseEvent WindlastzoneChanged(sender, Galnelio.Standort.Typ.Windlastzone.WLZ_IT_4)
                Case 5
                    RaiseEvent WindlastzoneChanged(sender, Galnelio.Standort.Typ.Windlastzone.WLZ_IT_5)
                Case 6
                    RaiseEvent WindlastzoneChanged(sender, Galnelio.Standort.Typ.Windlastzone.WLZ_IT_6)
                Case 7
                    RaiseEvent WindlastzoneChanged(sender, Galnelio.Standort.Typ.Windlastzone.WLZ_IT_7)
                Case 8
                    RaiseEvent WindlastzoneChanged(sender, Galnelio.Standort.Typ.Windlastzone.WLZ_IT_8)
                Case Else
                    RaiseEvent WindlastzoneChanged(sender, Galnelio.Standort.Typ.Windlastzone.WLZ_IT_UNBEKANNT)
            End Select
        Catch ex As Exception
            ' Exceptions from WindlastzoneChanged handlers also land here and are only logged.
            Console.WriteLine(ex.Message & vbNewLine _
                                       & ex.StackTrace)
        End Try
    End Sub

    ''' <summary>
    ''' Row search for wind colours, reaching 29 columns each way. Unlike the snow search, a pixel
    ''' counts only when its left neighbour has the same colour. So the first column of each colour
    ''' run is skipped, and a run one pixel wide never matches.
    ''' </summary>
    Private Function sucheBekannteFarbeWindLast(ByVal bmp As Bitmap, ByVal x As Integer, ByVal y As Integer) As Integer
        ' Example: x = 0 gives mX = 1 and a scan of columns 1 to 29, because the limit stays at x
        ' + iSuchweite = 30.
        Dim mX As Integer = Math.Max(x, 1)
        ' Reach in columns, used by both scans.
        Dim iSuchweite As Integer = 30
        Dim iarbkannt As Color
        Dim iarbVor As Color
        While mX < bmp.Width AndAlso mX < x + iSuchweite
            iarbkannt = bmp.GetPixel(mX, y)
            ' This reads column mX - 1. mX starts at column 1 or more, so this read stays in the
            ' bitmap. There is no Try in this function, so the caller's Catch receives any exception.
            iarbVor = bmp.GetPixel(mX - 1, y)
            ' Example: if columns 9 and 10 differ, column 10 is skipped even when it holds a zone
            ' colour. Column 11 matches if it equals column 10 and that colour is a zone colour.
            If iarbkannt <> iarbVor Then
                mX += 1
                Continue While
            End If
            If iarbkannt.Equals(m_WLZ1Color) Then
                Return 1
            ElseIf iarbkannt.Equals(m_WLZ2Color) Then
                Return 2
            ElseIf iarbkannt.Equals(m_WLZ3Color) Then
                Return 3
            ElseIf iarbkannt.Equals(m_WLZ4Color) Then
                Return 4
            ElseIf iarbkannt.Equals(m_WLZ5Color) Then
                Return 5
            ElseIf iarbkannt.Equals(m_WLZ6Color) Then
                Return 6
            ElseIf iarbkannt.Equals(m_WLZ7Color) Then
                Return 7
            ElseIf iarbkannt.Equals(m_WLZ8Color) Then
                Return 8
            Else
                mX += 1
                Continue While
            End If
        End While
        ' The leftward scan restarts at the unclamped x, and mX > 0 keeps the mX - 1 read at
        ' column 0 or more. For x = 0 this scan does not run; for x = 50 it reads columns 50 down
        ' to 21.
        mX = x
        While mX > 0 AndAlso mX > x - iSuchweite
            iarbkannt = bmp.GetPixel(mX, y)
            iarbVor = bmp.GetPixel(mX - 1, y)
            If iarbkannt <> iarbVor Then
                mX -= 1
                Continue While
            End If
            If iarbkannt.Equals(m_WLZ1Color) Then
                Return 1
            ElseIf iarbkannt.Equals(m_WLZ2Color) Then
                Return 2
            ElseIf iarbkannt.Equals(m_WLZ3Color) Then
                Return 3
            ElseIf iarbkannt.Equals(m_WLZ4Color) Then
                Return 4
            ElseIf iarbkannt.Equals(m_WLZ5Color) Then
                Return 5
            ElseIf iarbkannt.Equals(m_WLZ6Color) Then
                Return 6
            ElseIf iarbkannt.Equals(m_WLZ7Color) Then
                Return 7
            ElseIf iarbkannt.Equals(m_WLZ8Color) Then
                Return 8
            Else
                mX -= 1
                Continue While
            End If
        End While
        ' Reached when neither scan found a matching run; the callers then show or raise the
        ' unknown zone.
        Return -1
    End Function

#End Region

#End Region

    ''' <summary>
    ''' Die Zonenkarte über p_Owner, mit p_Titel als Überschrift. p_Text, die Beschriftung der
    ''' angeklickten Karte in UserStandort, wird nicht angezeigt: der Fenstertext von FrmBase ist
    ''' schreibgeschützt, die Karte zeigt ihre Zone selbst in labAktuelleZone.
    ''' </summary>
    Public Sub New(ByVal p_Owner As Form, ByVal p_Titel As String, ByVal p_Text As String)
        InitializeComponent()
        ' InitializeComponent must run first, because initRegisterkarte uses userRegisterkarten,
        ' one of the controls that InitializeComponent sets up.
        initRegisterkarte()
        ' Setting Owner makes this form minimize and close with p_Owner and stay in front of it.
        Me.Owner = p_Owner
        Me.Title = p_Titel
    End Sub

End Class
