' Lets the user pick a UK snow-load or wind-load zone by pointing at one of two zone maps, each
' the background image of a panel that a tab control brings forward. On every mouse move the
' handlers read the bitmap pixel under the pointer, compare it with the per-zone reference colours
' held in fields, write the recognised zone into the shared label labAktuelleZone and set the
' cursor. A mouse release does the same lookup and raises SchneelastzoneChanged or
' WindlastzoneChanged instead. When the pixel matches no reference colour, a scan along the same
' row looks for the nearest zone colour nearby. The constructor fills the tabs only after
' InitializeComponent has set up the form's controls.
Imports PVscout
Imports Galnelio.Controls.Navigation

Public Class FrmStandortUK
    Inherits FrmBase

    ''' <summary>
    ''' Raised once for each mouse release over the snow map that gets past GetPixel without an
    ''' exception. The sender is the map panel that got the release. The zone is SLZ_UK_UNBEKANNT
    ''' when neither the pixel nor the search finds a zone colour.
    ''' </summary>
    Public Event SchneelastzoneChanged(ByVal sender As Object, ByVal p_Schneelastzone As Galnelio.Standort.Typ.Schneelastzone)

    ''' <summary>
    ''' Reference colours for snow zones 1 to 6, compared with Color.Equals against pixels from
    ''' GetPixel. Equals also compares whether a Color is a named or known colour, and GetPixel
    ''' returns plain ARGB colours, so a field only matches when it was built from ARGB values. If
    ''' two fields hold the same colour, the lower zone number wins, because every check runs in
    ''' zone order.
    ''' </summary>
    Private m_SLZ1Color As Color
    Private m_SLZ2Color As Color
    Private m_SLZ3Color As Color
    Private m_SLZ4Color As Color
    Private m_SLZ5Color As Color
    Private m_SLZ6Color As Color
    ''' <summary>
    ''' Only the snow MouseMove handler checks this colour; there it shows the unknown zone with the
    ''' default cursor and skips the search. MouseUp has no such branch, so there a background pixel
    ''' goes through the search and may still yield a zone lying within 100 pixels.
    ''' </summary>
    Private m_SLZBackGround As Color

#Region "Initialisierung"

    ''' <summary>
    ''' The second argument of each call is the string the Click handler compares with SelectedID,
    ''' so it has to stay equal to the literals there; renaming only one side leaves that tab doing
    ''' nothing.
    ''' </summary>
    Private Sub initRegisterkarte()
        Me.userRegisterkarten.addRegisterkarte("RK_STANDORT_SCHNEE_LAST", "pSchneelastzonenKarteUK")
        Me.userRegisterkarten.addRegisterkarte("RK_STANDORT_WIND_LAST", "pWindlastzonenKarteUK")

    End Sub

    ''' <summary>
    ''' Shows the panel whose name equals the selected ID and raises it above the other. The other
    ''' panel is neither hidden nor disabled; it only ends up behind in z-order, so both keep their
    ''' mouse handlers and only the one on top receives the mouse. An ID that matches neither string
    ''' changes nothing.
    ''' </summary>
    Private Sub userRegisterkarten_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles userRegisterkarten.Click
        Dim key As String
        If (Not Me.userRegisterkarten Is Nothing) Then
            key = Me.userRegisterkarten.SelectedID

            If (key = "pSchneelastzonenKarteUK") Then
                Me.pSchneelastzonenKarteUK.Visible = True
                Me.pSchneelastzonenKarteUK.BringToFront()

            ElseIf (key = "pWindlastzonenKarteUK") Then
                Me.pWindlastzonenKarteUK.Visible = True
                Me.pWindlastzonenKarteUK.BringToFront()

            End If
        End If

    End Sub
#End Region


#Region "Schneelast"

    ''' <summary>
    ''' Empties the zone label so that it shows no zone until the pointer next moves over a map.
    ''' </summary>
    Private Sub initSchneelast()
        Me.labAktuelleZone.Text = String.Empty
    End Sub

    ''' <summary>
    ''' Shows the snow zone under the pointer without raising any event. Mouse coordinates are used
    ''' directly as bitmap coordinates, so the result matches what the user sees only while the
    ''' image is drawn at its own size from the panel's top-left corner. GetPixel throws for a
    ''' pointer outside the bitmap, and the cast or read fails for a missing or non-Bitmap image.
    ''' The Catch only writes to the console, so label and cursor stay as they were.
    ''' </summary>
    Private Sub pSchneelastzonenKarte_MouseMove(sender As Object, e As MouseEventArgs) Handles pSchneelastzonenKarteUK.MouseMove
        Try
            Dim bmp As Bitmap = CType(Me.pSchneelastzonenKarteUK.BackgroundImage, Bitmap)
            Dim color As Color
            color = bmp.GetPixel(e.X, e.Y)

            ' Exact matches are tried first, in zone order. Only a pixel that matches no zone and
            ' not the background falls through to the search below.
            If (color.Equals(Me.m_SLZ1Color)) Then
                Me.Cursor = Cursors.Hand
                ' Text 14 serves as a format pattern whose {0} receives the enum member name from
                ' ToString, so the label shows the member name itself, e.g. SLZ_UK_1.
                Me.labAktuelleZone.Text = String.Format(PVscout.Sprache.Sprache.getText(14), Galnelio.Standort.Typ.Schneelastzone.SLZ_UK_1.ToString)

            ElseIf (color.Equals(Me.m_SLZ2Color)) Then
                Me.Cursor = Cursors.Hand
                Me.labAktuelleZone.Text = String.Format(PVscout.Sprache.Sprache.getText(14), Galnelio.Standort.Typ.Schneelastzone.SLZ_UK_2.ToString)

            ElseIf (color.Equals(Me.m_SLZ3Color)) Then
                Me.Cursor = Cursors.Hand
                Me.labAktuelleZone.Text = String.Format(PVscout.Sprache.Sprache.getText(14), Galnelio.Standort.Typ.Schneelastzone.SLZ_UK_3.ToString)

            ElseIf (color.Equals(Me.m_SLZ4Color)) Then
                Me.Cursor = Cursors.Hand
                Me.labAktuelleZone.Text = String.Format(PVscout.Sprache.Sprache.getText(14), Galnelio.Standort.Typ.Schneelastzone.SLZ_UK_4.ToString)

            ElseIf (color.Equals(Me.m_SLZ5Color)) Then
                Me.Cursor = Cursors.Hand
                Me.labAktuelleZone.Text = String.Format(PVscout.Sprache.Sprache.getText(14), Galnelio.Standort.Typ.Schneelastzone.SLZ_UK_5.ToString)

            ElseIf (color.Equals(Me.m_SLZ6Color)) Then
                Me.Cursor = Cursors.Hand
                Me.labAktuelleZone.Text = String.Format(PVscout.Sprache.Sprache.getText(14), Galnelio.Standort.Typ.Schneelastzone.SLZ_UK_6.ToString)

            ElseIf (color.Equals(Me.m_SLZBackGround)) Then
                Me.Cursor = Cursors.Default
                Me.labAktuelleZone.Text = String.Format(PVscout.Sprache.Sprache.getText(14), Galnelio.Standort.Typ.Schneelastzone.SLZ_UK_UNBEKANNT.ToString)

            Else
                Dim nSLZ As Integer
                ' Example: the pointer rests on a pixel whose colour belongs to no zone. The
                ' search returns 3 if a zone-3 pixel lies in the same row within 100 pixels to the
                ' right. Failing that, it looks the same distance to the left.
                nSLZ = Me.sucheBekannteFarbeSchneeLast(bmp, e.X, e.Y)

                Select Case nSLZ

                    ' The search returns only 1 to 6 or -1, so this branch handles -1.
                    Case Is < 1  'nicht erkannt
                        Me.labAktuelleZone.Text = String.Format(PVscout.Sprache.Sprache.getText(14), Galnelio.Standort.Typ.Schneelastzone.SLZ_UK_UNBEKANNT.ToString)

                    Case 1   'SLZ1
                        Me.labAktuelleZone.Text = String.Format(PVscout.Sprache.Sprache.getText(14), Galnelio.Standort.Typ.Schneelastzone.SLZ_UK_1.ToString)

                    Case 2  'SLZ2
                        Me.labAktuelleZone.Text = String.Format(PVscout.Sprache.Sprache.getText(14), Galnelio.Standort.Typ.Schneelastzone.SLZ_UK_2.ToString)

                    Case 3   'SLZ3
                        Me.labAktuelleZone.Text = String.Format(PVscout.Sprache.Sprache.getText(14), Galnelio.Standort.Typ.Schneelastzone.SLZ_UK_3.ToString)

                    Case 4  'SLZ4
                        Me.labAktuelleZone.Text = String.Format(PVscout.Sprache.Sprache.getText(14), Galnelio.Standort.Typ.Schneelastzone.SLZ_UK_4.ToString)

                    Case 5  'SLZ5
                        Me.labAktuelleZone.Text = String.Format(PVscout.Sprache.Sprache.getText(14), Galnelio.Standort.Typ.Schneelastzone.SLZ_UK_5.ToString)

                    Case 6  'SLZ6
                        Me.labAktuelleZone.Text = String.Format(PVscout.Sprache.Sprache.getText(14), Galnelio.Standort.Typ.Schneelastzone.SLZ_UK_6.ToString)

                End Select

                ' -1 is the only value the search gives for no result, so it alone keeps the
                ' default cursor; any zone found shows the hand.
                If (nSLZ = -1) Then
                    Me.Cursor = Cursors.Default
                Else
                    Me.Cursor = Cursors.Hand
                End If
            End If

        Catch ex As Exception
            Console.WriteLine("FrmStandortUK.pSchneelastzonenKarte_MouseMove" & ex.Message & vbCrLf & ex.StackTrace)
        End Try

    End Sub

    ''' <summary>
    ''' Resolves the released pixel the same way as MouseMove, but raises SchneelastzoneChanged with
    ''' the result instead of updating the label. Every path that gets past GetPixel raises the
    ''' event exactly once. An exception before that is only written to the console, so listeners
    ''' hear nothing for a release outside the bitmap.
    ''' </summary>
    Private Sub pSchneelastzonenKarte_MouseUp(sender As Object, e As MouseEventArgs) Handles pSchneelastzonenKarteUK.MouseUp
        Try
            Dim bmp As Bitmap = CType(Me.pSchneelastzonenKarteUK.BackgroundImage, Bitmap)
            Dim color As Color
            color = bmp.GetPixel(e.X, e.Y)

            If (color.Equals(Me.m_SLZ1Color)) Then
                RaiseEvent SchneelastzoneChanged(sender, Galnelio.Standort.Typ.Schneelastzone.SLZ_UK_1)

            ElseIf (color.Equals(Me.m_SLZ2Color)) Then
                RaiseEvent SchneelastzoneChanged(sender, Galnelio.Standort.Typ.Schneelastzone.SLZ_UK_2)

            ElseIf (color.Equals(Me.m_SLZ3Color)) Then
                RaiseEvent SchneelastzoneChanged(sender, Galnelio.Standort.Typ.Schneelastzone.SLZ_UK_3)

            ElseIf (color.Equals(Me.m_SLZ4Color)) Then
                RaiseEvent SchneelastzoneChanged(sender, Galnelio.Standort.Typ.Schneelastzone.SLZ_UK_4)

            ElseIf (color.Equals(Me.m_SLZ5Color)) Then
                RaiseEvent SchneelastzoneChanged(sender, Galnelio.Standort.Typ.Schneelastzone.SLZ_UK_5)

            ElseIf (color.Equals(Me.m_SLZ6Color)) Then
                RaiseEvent SchneelastzoneChanged(sender, Galnelio.Standort.Typ.Schneelastzone.SLZ_UK_6)

            Else
                ' The background colour also lands here. A result of -1 goes to Case Else and
                ' raises SLZ_UK_UNBEKANNT.
                Select Case Me.sucheBekannteFarbeSchneeLast(bmp, e.X, e.Y)
                    Case 1
                        RaiseEvent SchneelastzoneChanged(sender, Galnelio.Standort.Typ.Schneelastzone.SLZ_UK_1)
                    Case 2
                        RaiseEvent SchneelastzoneChanged(sender, Galnelio.Standort.Typ.Schneelastzone.SLZ_UK_2)
                    Case 3
                        RaiseEvent SchneelastzoneChanged(sender, Galnelio.Standort.Typ.Schneelastzone.SLZ_UK_3)
                    Case 4
                        RaiseEvent SchneelastzoneChanged(sender, Galnelio.Standort.Typ.Schneelastzone.SLZ_UK_4)
                    Case 5
                        RaiseEvent SchneelastzoneChanged(sender, Galnelio.Standort.Typ.Schneelastzone.SLZ_UK_5)
                    Case 6
                        RaiseEvent SchneelastzoneChanged(sender, Galnelio.Standort.Typ.Schneelastzone.SLZ_UK_6)
                    Case Else
                        RaiseEvent SchneelastzoneChanged(sender, Galnelio.Standort.Typ.Schneelastzone.SLZ_UK_UNBEKANNT)
                End Select
            End If
        Catch ex As Exception
            Console.WriteLine(ex.Message & vbCrLf & ex.StackTrace)
        End Try

    End Sub

    ''' <summary>
    ''' Sucht ausgehend von x zuerst nach rechts, dann nach links (jeweils höchstens 100 Pixel) die nächste bekannte Zonenfarbe.
    ''' </summary>
    ''' <returns>Nummer der Schneelastzone (1 bis 6), -1 wenn keine bekannte Farbe gefunden wurde.</returns>
    ''' <remarks>Nach oben und unten zu prüfen war schlecht durch die anstehende Isoliniengrafik --> Punkte oben und unten genau treffen</remarks>
    Private Function sucheBekannteFarbeSchneeLast(ByVal bmp As Bitmap, ByVal x As Integer, ByVal y As Integer) As Integer
        ' Example with a bitmap 400 wide and x = 150: the right scan reads columns 150 to 249 and
        ' returns the first zone colour it meets. Only if there is none does the left scan read
        ' 150 down to 51. A zone colour 2 pixels to the left therefore loses to one 90 pixels to
        ' the right. Near the edge the right scan is cut short: for x = 380 it reads only 380 to
        ' 399.
        Dim xMid As Integer = x
        Dim color As Color

        Try
            ' The width check keeps GetPixel inside the image, and the x + 100 limit keeps the
            ' result near the pointer.
            While (xMid < bmp.Width AndAlso xMid < x + 100)
                color = bmp.GetPixel(xMid, y)

                If (color.Equals(Me.m_SLZ1Color)) Then
                    Return 1

                ElseIf (color.Equals(Me.m_SLZ2Color)) Then
                    Return 2

                ElseIf (color.Equals(Me.m_SLZ3Color)) Then
                    Return 3

                ElseIf (color.Equals(Me.m_SLZ4Color)) Then
                    Return 4

                ElseIf (color.Equals(Me.m_SLZ5Color)) Then
                    Return 5

                ElseIf (color.Equals(Me.m_SLZ6Color)) Then
                    Return 6

                End If

                xMid = xMid + 1
            End While

            ' Restarts at x, so column x is read a second time. It cannot match now, because the
            ' right scan would already have returned.
            xMid = x
            ' xMid > 0 ends the scan at column 1, and x - 100 limits it to 100 columns. For x = 30
            ' it reads 30 down to 1; for x = 150 it reads 150 down to 51.
            While (xMid > 0 AndAlso xMid > x - 100)
                color = bmp.GetPixel(xMid, y)

                If (color.Equals(Me.m_SLZ1Color)) Then
                    Return 1

                ElseIf (color.Equals(Me.m_SLZ2Color)) Then
                    Return 2

                ElseIf (color.Equals(Me.m_SLZ3Color)) Then
                    Return 3

                ElseIf (color.Equals(Me.m_SLZ4Color)) Then
                    Return 4

                ElseIf (color.Equals(Me.m_SLZ5Color)) Then
                    Return 5

                ElseIf (color.Equals(Me.m_SLZ6Color)) Then
                    Return 6

                End If

                xMid = xMid - 1
            End While

        Catch ex As Exception
            ' A row outside the bitmap makes GetPixel throw, and that is reported like an
            ' unsuccessful scan.
            Return -1
        End Try

        Return -1
    End Function

#End Region


#Region "Windlast"

    ''' <summary>
    ''' Wind counterpart of SchneelastzoneChanged. pWindlastzonenKarte_MouseUp raises it with the
    ''' panel as sender, and with WLZ_UK_UNBEKANNT when no zone colour is found.
    ''' </summary>
    Public Event WindlastzoneChanged(ByVal sender As Object, ByVal p_Windlastzone As Galnelio.Standort.Typ.Windlastzone)

    ''' <summary>
    ''' Reference colours for wind zones 1 to 10. They follow the same Color.Equals rules as the
    ''' snow colours, and the checks run from zone 1 upward, stopping at the first hit.
    ''' </summary>
    Private m_WLZ1Color As Color
    Private m_WLZ2Color As Color
    Private m_WLZ3Color As Color
    Private m_WLZ4Color As Color
    Private m_WLZ5Color As Color
    Private m_WLZ6Color As Color
    Private m_WLZ7Color As Color
    Private m_WLZ8Color As Color
    Private m_WLZ9Color As Color
    Private m_WLZ10Color As Color
    ''' <summary>
    ''' As with the snow map, only the MouseMove handler tests this colour, and MouseUp passes a
    ''' background pixel on to the search.
    ''' </summary>
    Private m_WLZBackGround As Color

    ''' <summary>
    ''' Wind counterpart of the snow MouseMove handler, with text 13 as the format pattern. Both
    ''' handlers write to the same labAktuelleZone, so the label shows the zone of whichever map was
    ''' last hovered.
    ''' </summary>
    Private Sub pWindlastzonenKarte_MouseMove(sender As Object, e As MouseEventArgs) Handles pWindlastzonenKarteUK.MouseMove
        Try
            Dim bmp As Bitmap = CType(Me.pWindlastzonenKarteUK.BackgroundImage, Bitmap)
            Dim color As Color
            color = bmp.GetPixel(e.X, e.Y)

            If (color.Equals(Me.m_WLZ1Color)) Then
                Me.Cursor = Cursors.Hand
                Me.labAktuelleZone.Text = String.Format(PVscout.Sprache.Sprache.getText(13), Galnelio.Standort.Typ.Windlastzone.WLZ_UK_1.ToString)

            ElseIf (color.Equals(Me.m_WLZ2Color)) Then
                Me.Cursor = Cursors.Hand
                Me.labAktuelleZone.Text = String.Format(PVscout.Sprache.Sprache.getText(13), Galnelio.Standort.Typ.Windlastzone.WLZ_UK_2.ToString)

            ElseIf (color.Equals(Me.m_WLZ3Color)) Then
                Me.Cursor = Cursors.Hand
                Me.labAktuelleZone.Text = String.Format(PVscout.Sprache.Sprache.getText(13), Galnelio.Standort.Typ.Windlastzone.WLZ_UK_3.ToString)

            ElseIf (color.Equals(Me.m_WLZ4Color)) Then
                Me.Cursor = Cursors.Hand
                Me.labAktuelleZone.Text = String.Format(PVscout.Sprache.Sprache.getText(13), Galnelio.Standort.Typ.Windlastzone.WLZ_UK_4.ToString)

            ElseIf (color.Equals(Me.m_WLZ5Color)) Then
                Me.Cursor = Cursors.Hand
                Me.labAktuelleZone.Text = String.Format(PVscout.Sprache.Sprache.getText(13), Galnelio.Standort.Typ.Windlastzone.WLZ_UK_5.ToString)

            ElseIf (color.Equals(Me.m_WLZ6Color)) Then
                Me.Cursor = Cursors.Hand
                Me.labAktuelleZone.Text = String.Format(PVscout.Sprache.Sprache.getText(13), Galnelio.Standort.Typ.Windlastzone.WLZ_UK_6.ToString)

            ElseIf (color.Equals(Me.m_WLZ7Color)) Then
                Me.Cursor = Cursors.Hand
                Me.labAktuelleZone.Text = String.Format(PVscout.Sprache.Sprache.getText(13), Galnelio.Standort.Typ.Windlastzone.WLZ_UK_7.ToString)

            ElseIf (color.Equals(Me.m_WLZ8Color)) Then
                Me.Cursor = Cursors.Hand
                Me.labAktuelleZone.Text = String.Format(PVscout.Sprache.Sprache.getText(13), Galnelio.Standort.Typ.Windlastzone.WLZ_UK_8.ToString)

            ElseIf (color.Equals(Me.m_WLZ9Color)) Then
                Me.Cursor = Cursors.Hand
                Me.labAktuelleZone.Text = String.Format(PVscout.Sprache.Sprache.getText(13), Galnelio.Standort.Typ.Windlastzone.WLZ_UK_9.ToString)

            ElseIf (color.Equals(Me.m_WLZ10Color)) Then
                Me.Cursor = Cursors.Hand
                Me.labAktuelleZone.Text = String.Format(PVscout.Sprache.Sprache.getText(13), Galnelio.Standort.Typ.Windlastzone.WLZ_UK_10.ToString)

            ElseIf (color.Equals(Me.m_WLZBackGround)) Then
                Me.Cursor = Cursors.Default
                Me.labAktuelleZone.Text = String.Format(PVscout.Sprache.Sprache.getText(13), Galnelio.Standort.Typ.Windlastzone.WLZ_UK_UNBEKANNT.ToString)

            Else
                Dim nWLZ As Integer
                ' The wind search reads at most 30 columns each way and passes over single stray
                ' pixels. It can therefore return -1 where a 100-pixel reach like the snow
                ' search's would have found a zone.
                nWLZ = Me.sucheBekannteFarbeWindLast(bmp, e.X, e.Y)

                Select Case nWLZ
                    Case Is < 1     'nicht erkannt
                        Me.labAktuelleZone.Text = String.Format(PVscout.Sprache.Sprache.getText(13), Galnelio.Standort.Typ.Windlastzone.WLZ_UK_UNBEKANNT.ToString)

                    Case 1      'WLZ1
                        Me.labAktuelleZone.Text = String.Format(PVscout.Sprache.Sprache.getText(13), Galnelio.Standort.Typ.Windlastzone.WLZ_UK_1.ToString)

                    Case 2      'WLZ2
                        Me.labAktuelleZone.Text = String.Format(PVscout.Sprache.Sprache.getText(13), Galnelio.Standort.Typ.Windlastzone.WLZ_UK_2.ToString)

                    Case 3      'WLZ3
                        Me.labAktuelleZone.Text = String.Format(PVscout.Sprache.Sprache.getText(13), Galnelio.Standort.Typ.Windlastzone.WLZ_UK_3.ToString)

                    Case 4      'WLZ4
                        Me.labAktuelleZone.Text = String.Format(PVscout.Sprache.Sprache.getText(13), Galnelio.Standort.Typ.Windlastzone.WLZ_UK_4.ToString)

                    Case 5      'WLZ5
                        Me.labAktuelleZone.Text = String.Format(PVscout.Sprache.Sprache.getText(13), Galnelio.Standort.Typ.Windlastzone.WLZ_UK_5.ToString)

                    Case 6      'WLZ6
                        Me.labAktuelleZone.Text = String.Format(PVscout.Sprache.Sprache.getText(13), Galnelio.Standort.Typ.Windlastzone.WLZ_UK_6.ToString)

                    Case 7      'WLZ7
                        Me.labAktuelleZone.Text = String.Format(PVscout.Sprache.Sprache.getText(13), Galnelio.Standort.Typ.Windlastzone.WLZ_UK_7.ToString)

                    Case 8      'WLZ8
                        Me.labAktuelleZone.Text = String.Format(PVscout.Sprache.Sprache.getText(13), Galnelio.Standort.Typ.Windlastzone.WLZ_UK_8.ToString)

                    Case 9      'WLZ9
                        Me.labAktuelleZone.Text = String.Format(PVscout.Sprache.Sprache.getText(13), Galnelio.Standort.Typ.Windlastzone.WLZ_UK_9.ToString)

                    Case 10     'WLZ10
                        Me.labAktuelleZone.Text = String.Format(PVscout.Sprache.Sprache.getText(13), Galnelio.Standort.Typ.Windlastzone.WLZ_UK_10.ToString)

                End Select

                ' As in the snow handler, only -1 keeps the default cursor, and any zone from 1 to
                ' 10 shows the hand.
                If (nWLZ = -1) Then
                    Me.Cursor = Cursors.Default
                Else
                    Me.Cursor = Cursors.Hand
                End If
            End If
        Catch ex As Exception
            Console.WriteLine("FrmStandortUK.pWindlastzonenKarte_MouseMove" & ex.Message & vbCrLf & ex.StackTrace)
        End Try
    End Sub

    ''' <summary>
    ''' Zones 1 to 10 are tested directly here. A pixel of the background or of any other colour
    ''' goes to the search.
    ''' </summary>
    Private Sub pWindlastzonenKarte_MouseUp(sender As Object, e As MouseEventArgs) Handles pWindlastzonenKarteUK.MouseUp
        Try
            ' A release outside the bitmap makes GetPixel throw here, before any branch, so no
            ' event is raised.
            Dim bmp As Bitmap = CType(Me.pWindlastzonenKarteUK.BackgroundImage, Bitmap)
            Dim color As Color
            color = bmp.GetPixel(e.X, e.Y)

            If (color.Equals(Me.m_WLZ1Color)) Then
                RaiseEvent WindlastzoneChanged(sender, Galnelio.Standort.Typ.Windlastzone.WLZ_UK_1)
            ElseIf (color.Equals(Me.m_WLZ2Color)) Then
                RaiseEvent WindlastzoneChanged(sender, Galnelio.Standort.Typ.Windlastzone.WLZ_UK_2)
            ElseIf (color.Equals(Me.m_WLZ3Color)) Then
                RaiseEvent WindlastzoneChanged(sender, Galnelio.Standort.Typ.Windlastzone.WLZ_UK_3)
            ElseIf (color.Equals(Me.m_WLZ4Color)) Then
                RaiseEvent WindlastzoneChanged(sender, Galnelio.Standort.Typ.Windlastzone.WLZ_UK_4)
            ElseIf (color.Equals(Me.m_WLZ5Color)) Then
                RaiseEvent WindlastzoneChanged(sender, Galnelio.Standort.Typ.Windlastzone.WLZ_UK_5)
            ElseIf (color.Equals(Me.m_WLZ6Color)) Then
                RaiseEvent WindlastzoneChanged(sender, Galnelio.Standort.Typ.Windlastzone.WLZ_UK_6)
            ElseIf (color.Equals(Me.m_WLZ7Color)) Then
                RaiseEvent WindlastzoneChanged(sender, Galnelio.Standort.Typ.Windlastzone.WLZ_UK_7)
            ElseIf (color.Equals(Me.m_WLZ8Color)) Then
                RaiseEvent WindlastzoneChanged(sender, Galnelio.Standort.Typ.Windlastzone.WLZ_UK_8)
            ElseIf (color.Equals(Me.m_WLZ9Color)) Then
                RaiseEvent WindlastzoneChanged(sender, Galnelio.Standort.Typ.Windlastzone.WLZ_UK_9)
            ElseIf (color.Equals(Me.m_WLZ10Color)) Then
                RaiseEvent WindlastzoneChanged(sender, Galnelio.Standort.Typ.Windlastzone.WLZ_UK_10)
            Else
                ' Exceptions thrown inside the search end up in this
                ' handler's Catch and no event is raised.
                Select Case Me.sucheBekannteFarbeWindLast(bmp, e.X, e.Y)
                    Case 1
                        RaiseEvent WindlastzoneChanged(sender, Galnelio.Standort.Typ.Windlastzone.WLZ_UK_1)
                    Case 2
                        RaiseEvent WindlastzoneChanged(sender, Galnelio.Standort.Typ.Windlastzone.WLZ_UK_2)
                    Case 3
                        RaiseEvent WindlastzoneChanged(sender, Galnelio.Standort.Typ.Windlastzone.WLZ_UK_3)
                    Case 4
                        RaiseEvent WindlastzoneChanged(sender, Galnelio.Standort.Typ.Windlastzone.WLZ_UK_4)
                    Case 5
                        RaiseEvent WindlastzoneChanged(sender, Galnelio.Standort.Typ.Windlastzone.WLZ_UK_5)
                    Case 6
                        RaiseEvent WindlastzoneChanged(sender, Galnelio.Standort.Typ.Windlastzone.WLZ_UK_6)
                    Case 7
                        RaiseEvent WindlastzoneChanged(sender, Galnelio.Standort.Typ.Windlastzone.WLZ_UK_7)
                    Case 8
                        RaiseEvent WindlastzoneChanged(sender, Galnelio.Standort.Typ.Windlastzone.WLZ_UK_8)
                    Case 9
                        RaiseEvent WindlastzoneChanged(sender, Galnelio.Standort.Typ.Windlastzone.WLZ_UK_9)
                    Case 10
                        RaiseEvent WindlastzoneChanged(sender, Galnelio.Standort.Typ.Windlastzone.WLZ_UK_10)
                    Case Else
                        RaiseEvent WindlastzoneChanged(sender, Galnelio.Standort.Typ.Windlastzone.WLZ_UK_UNBEKANNT)
                End Select
            End If
        Catch ex As Exception
            Console.WriteLine(ex.Message & vbCrLf & ex.StackTrace)
        End Try

    End Sub

    ''' <summary>
    ''' Sucht ausgehend von x zuerst nach rechts, dann nach links (jeweils höchstens scope Pixel) die nächste bekannte Zonenfarbe.
    ''' Pixel, deren Farbe sich vom linken Nachbarpixel unterscheidet, werden übersprungen.
    ''' </summary>
    ''' <returns>Nummer der Windlastzone (1 bis 10), -1 wenn keine bekannte Farbe gefunden wurde.</returns>
    ''' <remarks>Nach oben und unten zu prüfen war schlecht durch die anstehende Isoliniengrafik --> Punkte oben und unten genau treffen</remarks>
    Private Function sucheBekannteFarbeWindLast(ByVal bmp As Bitmap, ByVal x As Integer, ByVal y As Integer) As Integer
        ' Example with a bitmap 200 wide and x = 100: the right scan reads columns 100 to 129 and
        ' the left scan reads 100 down to 71. Suppose column 104 is the first zone-4 pixel after a
        ' differently coloured one and 105 is zone 4 too. Then 104 is skipped because its
        ' neighbour 103 differs, and 105 returns 4. Away from column 0, a zone colour one pixel
        ' wide is never accepted.
        Dim xMid As Integer = x
        Dim color As Color
        Dim startColor As Color, startColorLeft As Color
        ' Number of columns read in each direction, against the fixed 100 of the snow search; it
        ' bounds both scans alike.
        Dim scope As Integer = 30

        ' Each step reads the left neighbour xMid - 1; in column 0 the pixel itself is used
        ' instead. There is no Try in this function.
        While (xMid < bmp.Width AndAlso xMid < x + scope)
            color = bmp.GetPixel(xMid, y)
            ' A zone pixel in column 0 therefore needs no matching neighbour, unlike a pixel in
            ' any other column.
            startColor = bmp.GetPixel(Math.Max(xMid - 1, 0), y)

            ' Both pixels come from GetPixel as unnamed colours, so only their ARGB values decide
            ' this comparison. A run of a non-zone colour two or more pixels wide passes this test
            ' but matches no field below, so it is simply passed over.
            If (color <> startColor) Then
                xMid = xMid + 1
                Continue While
            End If

            If (color.Equals(Me.m_WLZ1Color)) Then
                Return 1

            ElseIf (color.Equals(Me.m_WLZ2Color)) Then
                Return 2

            ElseIf (color.Equals(Me.m_WLZ3Color)) Then
                Return 3

            ElseIf (color.Equals(Me.m_WLZ4Color)) Then
                Return 4

            ElseIf (color.Equals(Me.m_WLZ5Color)) Then
                Return 5

            ElseIf (color.Equals(Me.m_WLZ6Color)) Then
                Return 6

            ElseIf (color.Equals(Me.m_WLZ7Color)) Then
                Return 7

            ElseIf (color.Equals(Me.m_WLZ8Color)) Then
                Return 8

            ElseIf (color.Equals(Me.m_WLZ9Color)) Then
                Return 9

            ElseIf (color.Equals(Me.m_WLZ10Color)) Then
                Return 10

            End If

            xMid = xMid + 1
        End While

        xMid = x
        ' xMid > 0 keeps xMid - 1 at 0 or above for the neighbour read below, which is why this
        ' loop needs no Math.Max. Column 0 is never read as the centre pixel here.
        While (xMid > 0 AndAlso xMid > x - scope)
            color = bmp.GetPixel(xMid, y)
            startColorLeft = bmp.GetPixel(xMid - 1, y)

            If (color <> startColorLeft) Then
                xMid = xMid - 1
                Continue While
            End If

            If (color.Equals(Me.m_WLZ1Color)) Then
                Return 1

            ElseIf (color.Equals(Me.m_WLZ2Color)) Then
                Return 2

            ElseIf (color.Equals(Me.m_WLZ3Color)) Then
                Return 3

            ElseIf (color.Equals(Me.m_WLZ4Color)) Then
                Return 4

            ElseIf (color.Equals(Me.m_WLZ5Color)) Then
                Return 5

            ElseIf (color.Equals(Me.m_WLZ6Color)) Then
                Return 6

            ElseIf (color.Equals(Me.m_WLZ7Color)) Then
                Return 7

            ElseIf (color.Equals(Me.m_WLZ8Color)) Then
                Return 8

            ElseIf (color.Equals(Me.m_WLZ9Color)) Then
                Return 9

            ElseIf (color.Equals(Me.m_WLZ10Color)) Then
                Return 10

            End If

            xMid = xMid - 1
        End While

        ' Reached when neither scan finds a zone pixel equal to its left neighbour; both callers
        ' treat -1 as no zone.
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
        ' Follows InitializeComponent so that the form's controls are set up before tabs are added
        ' to userRegisterkarten.
        initRegisterkarte()
        ' As an owned form it stays in front of p_Owner and is minimised and closed together with
        ' it.
        Me.Owner = p_Owner
        Me.Title = p_Titel
    End Sub

End Class
