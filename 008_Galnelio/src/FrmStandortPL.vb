Imports Galnelio.Control
Imports Projekt.Standard
Imports Projekt.Standard.Standortinformationen
Imports Projekt.Standard.BaseClass
Imports Galnelio.Standort
Imports Galnelio.DB

''' <summary>
''' Zones are found by the exact pixel colour under the mouse in each map's background image. The
''' colour fields must match the colours used in those images.
''' </summary>
Public Class FrmStandortPL

   ''' <summary>
   ''' Löst aus wenn die Schneelastzone gewechselt wurde.
   ''' </summary>
   ''' <param name="p_Schneelastzone"></param>
   ''' <remarks></remarks>
   Public Event SchneelastzoneChanged(sender As Object, ByVal p_Schneelastzone As Typ.Schneelastzone)

   ''' <summary>
   ''' Definiert die Farbe der SLZ1 der großen Karte.
   ''' </summary>
   ''' <remarks></remarks>
   Dim m_SLZ1Color As Color

   ''' <summary>
   ''' Definiert die Farbe der SLZ2 der großen Karte.
   ''' </summary>
   ''' <remarks></remarks>
   Dim m_SLZ2Color As Color

   ''' <summary>
   ''' Definiert die Farbe der SLZ3 der großen Karte.
   ''' </summary>
   ''' <remarks></remarks>
   Dim m_SLZ3Color As Color

   ''' <summary>
   ''' Definiert die Farbe der SLZ4 der großen Karte.
   ''' </summary>
   ''' <remarks></remarks>
   Dim m_SLZ4Color As Color

   ''' <summary>
   ''' Definiert die Farbe der SLZ5 der großen Karte.
   ''' </summary>
   ''' <remarks></remarks>
   Dim m_SLZ5Color As Color

   ''' <summary>
   ''' Definiert die Farbe des Hintergrundes der großen Karte.
   ''' </summary>
   ''' <remarks></remarks>
   Dim m_SLZBackGround As Color

   ''' <summary>
   ''' Initialisiert das Formular für die erste Ansicht beim Design der Masken.
   ''' </summary>
   ''' <remarks></remarks>
   Private Sub initRegisterkarte()

      Me.userRegisterkarten.addRegisterkarte(STA_LASTZONEN_PL_SCHNEE, Me.pSchneelastzonenkartePL.Name)
      Me.userRegisterkarten.addRegisterkarte(STA_LASTZONEN_PL_WIND, Me.pWindlastzonenkartePL.Name)

   End Sub

   ''' <summary>
   ''' Registerkarte gewechselt, es muss das entsprechende Bild angezeigt werden.
   ''' </summary>
   ''' <param name="sender"></param>
   ''' <param name="e"></param>
   ''' <remarks></remarks>
   Private Sub userRegisterkarten_Click(sender As Object, e As System.EventArgs) Handles userRegisterkarten.Click

      ' SelectedID is compared with the picture box names. Both maps share the same location and
      ' size, so BringToFront puts the chosen one over the other without hiding it.
      Dim auswahl As String = Me.userRegisterkarten.SelectedID


      Select Case auswahl
         Case "pSchneelastzonenkartePL"

            Me.pSchneelastzonenkartePL.Visible = True
            Me.pSchneelastzonenkartePL.BringToFront()

         Case "pWindlastzonenkartePL"

            Me.pWindlastzonenkartePL.Visible = True
            Me.pWindlastzonenkartePL.BringToFront()

      End Select


   End Sub

   ''' <summary>
   ''' Setzt die Anzeige der aktuellen Schneelastzone zurück.
   ''' </summary>
   ''' <remarks></remarks>
   Private Sub initSchneelast()

      ' Clears the zone text until the mouse is over a map.
      Me.labAktuelleZone.Text = String.Empty

   End Sub

   ''' <summary>
   ''' Zeigt die Schneelastzone unter dem Mauszeiger an.
   ''' </summary>
   ''' <param name="sender"></param>
   ''' <param name="e"></param>
   ''' <remarks></remarks>
   Private Sub pSchneelastzonenKarte_MouseMove(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles pSchneelastzonenkartePL.MouseMove

      Dim farbe As Color
      Dim zone As Integer

      Try
         ' BackgroundImageLayout is None, so the image is drawn unscaled at the top left. That
         ' makes e.X and e.Y bitmap pixel coordinates. Outside the bitmap, GetPixel throws; the
         ' Catch then leaves the label unchanged.
         Dim bmp As Bitmap = CType(Me.pSchneelastzonenkartePL.BackgroundImage, Bitmap)
         farbe = bmp.GetPixel(e.X, e.Y)

         Console.WriteLine(farbe.R & "" & farbe.G & "" & farbe.B)

         ' Color.Equals also compares the name and known-colour state, not only ARGB. GetPixel
         ' returns unnamed colours, so the zone colours must be built from ARGB values to ever
         ' match.
         If farbe.Equals(m_SLZ1Color) Then
            Me.Cursor = Cursors.Hand
            Me.labAktuelleZone.Text = String.Format(PVscout.Sprache.Sprache.getText(14), Typ.Schneelastzone.SLZ_PL_1.ToString)
         ElseIf farbe.Equals(m_SLZ2Color) Then
            Me.Cursor = Cursors.Hand
            Me.labAktuelleZone.Text = String.Format(PVscout.Sprache.Sprache.getText(14), Typ.Schneelastzone.SLZ_PL_2.ToString)
         ElseIf farbe.Equals(m_SLZ3Color) Then
            Me.Cursor = Cursors.Hand
            Me.labAktuelleZone.Text = String.Format(PVscout.Sprache.Sprache.getText(14), Typ.Schneelastzone.SLZ_PL_3.ToString)
         ElseIf farbe.Equals(m_SLZ4Color) Then
            Me.Cursor = Cursors.Hand
            Me.labAktuelleZone.Text = String.Format(PVscout.Sprache.Sprache.getText(14), Typ.Schneelastzone.SLZ_PL_4.ToString)
         ElseIf farbe.Equals(m_SLZ5Color) Then
            Me.Cursor = Cursors.Hand
            Me.labAktuelleZone.Text = String.Format(PVscout.Sprache.Sprache.getText(14), Typ.Schneelastzone.SLZ_PL_5.ToString)
         ElseIf farbe.Equals(m_SLZBackGround) Then
            Me.Cursor = Cursors.Default
            Me.labAktuelleZone.Text = String.Format(PVscout.Sprache.Sprache.getText(14), Typ.Schneelastzone.SLZ_PL_UNBEKANNT.ToString)
         Else
            zone = Me.sucheBekannteFarbeSchneeLast(bmp, e.X, e.Y)

            ' -1 falls under Case Is < 1 and shows the unknown zone.
            Select Case zone
               Case Is < 1
                  Me.labAktuelleZone.Text = String.Format(PVscout.Sprache.Sprache.getText(14), Typ.Schneelastzone.SLZ_PL_UNBEKANNT.ToString)
               Case 1
                  Me.labAktuelleZone.Text = String.Format(PVscout.Sprache.Sprache.getText(14), Typ.Schneelastzone.SLZ_PL_1.ToString)
               Case 2
                  Me.labAktuelleZone.Text = String.Format(PVscout.Sprache.Sprache.getText(14), Typ.Schneelastzone.SLZ_PL_2.ToString)
               Case 3
                  Me.labAktuelleZone.Text = String.Format(PVscout.Sprache.Sprache.getText(14), Typ.Schneelastzone.SLZ_PL_3.ToString)
               Case 4
                  Me.labAktuelleZone.Text = String.Format(PVscout.Sprache.Sprache.getText(14), Typ.Schneelastzone.SLZ_PL_4.ToString)
               Case 5
                  Me.labAktuelleZone.Text = String.Format(PVscout.Sprache.Sprache.getText(14), Typ.Schneelastzone.SLZ_PL_5.ToString)
            End Select

            ' Only -1 gives the default cursor; any found zone shows the hand.
            If zone = -1 Then
               Me.Cursor = Cursors.Default
            Else
               Me.Cursor = Cursors.Hand
            End If
         End If

      Catch ex As Exception
         Console.WriteLine("" & ex.Message & "" & ex.StackTrace)
      End Try

   End Sub

   ''' <summary>
   ''' Meldet die angeklickte Schneelastzone.
   ''' </summary>
   ''' <param name="sender"></param>
   ''' <param name="e"></param>
   ''' <remarks></remarks>
   Private Sub pSchneelastzonenKarte_MouseUp(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles pSchneelastzonenkartePL.MouseUp

      Dim farbe As Color

      Try
         Dim bmp As Bitmap = CType(Me.pSchneelastzonenkartePL.BackgroundImage, Bitmap)
         farbe = bmp.GetPixel(e.X, e.Y)

         ' Unlike MouseMove there is no background check here. A background pixel goes through the
         ' row search, so a click within 100 columns of a zone reports that zone.
         If farbe.Equals(m_SLZ1Color) Then
            RaiseEvent SchneelastzoneChanged(sender, Typ.Schneelastzone.SLZ_PL_1)
         ElseIf farbe.Equals(m_SLZ2Color) Then
            RaiseEvent SchneelastzoneChanged(sender, Typ.Schneelastzone.SLZ_PL_2)
         ElseIf farbe.Equals(m_SLZ3Color) Then
            RaiseEvent SchneelastzoneChanged(sender, Typ.Schneelastzone.SLZ_PL_3)
         ElseIf farbe.Equals(m_SLZ4Color) Then
            RaiseEvent SchneelastzoneChanged(sender, Typ.Schneelastzone.SLZ_PL_4)
         ElseIf farbe.Equals(m_SLZ5Color) Then
            RaiseEvent SchneelastzoneChanged(sender, Typ.Schneelastzone.SLZ_PL_5)
         Else
            ' Returns 1 to 5 for a zone, or -1 when nothing matched or a pixel read failed.
            Select Case Me.sucheBekannteFarbeSchneeLast(bmp, e.X, e.Y)
               Case 1
                  RaiseEvent SchneelastzoneChanged(sender, Typ.Schneelastzone.SLZ_PL_1)
               Case 2
                  RaiseEvent SchneelastzoneChanged(sender, Typ.Schneelastzone.SLZ_PL_2)
               Case 3
                  RaiseEvent SchneelastzoneChanged(sender, Typ.Schneelastzone.SLZ_PL_3)
               Case 4
                  RaiseEvent SchneelastzoneChanged(sender, Typ.Schneelastzone.SLZ_PL_4)
               Case 5
                  RaiseEvent SchneelastzoneChanged(sender, Typ.Schneelastzone.SLZ_PL_5)
               ' The event is raised on every mouse-up over the map, with UNBEKANNT when no zone
               ' is found. Listeners must handle the unknown value.
               Case Else
                  RaiseEvent SchneelastzoneChanged(sender, Typ.Schneelastzone.SLZ_PL_UNBEKANNT)
            End Select
         End If

      Catch ex As Exception
         Console.WriteLine(ex.Message & "" & ex.StackTrace)
      End Try

   End Sub

   ''' <summary>
   ''' Sucht in der Zeile nach rechts und links die nächste bekannte Farbe einer Schneelastzone.
   ''' </summary>
   ''' <param name="bmp"></param>
   ''' <param name="x"></param>
   ''' <param name="y"></param>
   ''' <returns>Nummer der Schneelastzone oder -1</returns>
   ''' <remarks></remarks>
   Private Function sucheBekannteFarbeSchneeLast(ByVal bmp As Bitmap, ByVal x As Integer, ByVal y As Integer) As Integer

      ' Searches the row to the right first, then to the left, so a zone on the right wins even
      ' when a zone on the left is closer. For example, with zone 2 at x+50 and zone 1 at x-3 this
      ' returns 2. Each side checks at most 100 columns: x to x+99, then x down to x-99. Column 0
      ' is never checked. A failed pixel read anywhere ends the search with -1.
      Dim farbe As Color
      Dim posX As Integer = x

      Try
         While posX < bmp.Width AndAlso posX < x + 100
            farbe = bmp.GetPixel(posX, y)

            If farbe.Equals(m_SLZ1Color) Then
               Return 1
            ElseIf farbe.Equals(m_SLZ2Color) Then
               Return 2
            ElseIf farbe.Equals(m_SLZ3Color) Then
               Return 3
            ElseIf farbe.Equals(m_SLZ4Color) Then
               Return 4
            ElseIf farbe.Equals(m_SLZ5Color) Then
               Return 5
            End If

            posX += 1
         End While

         posX = x

         While posX > 0 AndAlso posX > x - 100
            farbe = bmp.GetPixel(posX, y)

            If farbe.Equals(m_SLZ1Color) Then
               Return 1
            ElseIf farbe.Equals(m_SLZ2Color) Then
               Return 2
            ElseIf farbe.Equals(m_SLZ3Color) Then
               Return 3
            ElseIf farbe.Equals(m_SLZ4Color) Then
               Return 4
            ElseIf farbe.Equals(m_SLZ5Color) Then
               Return 5
            End If

            posX -= 1
         End While

      Catch ex As Exception
         Return -1
      End Try

      Return -1

   End Function


   ''' <summary>
   ''' Löst aus wenn die Windlastzone gewechselt wurde.
   ''' </summary>
   ''' <param name="p_Windlastzone"></param>
   ''' <remarks></remarks>
   Public Event WindlastzoneChanged(sender As Object, ByVal p_Windlastzone As Typ.Windlastzone)

   ''' <summary>
   ''' Definiert die Farbe der WLZ1 der großen Karte.
   ''' </summary>
   ''' <remarks></remarks>
   Dim m_WLZ1Color As Color

   ''' <summary>
   ''' Definiert die Farbe der WLZ2 der großen Karte.
   ''' </summary>
   ''' <remarks></remarks>
   Dim m_WLZ2Color As Color

   ''' <summary>
   ''' Definiert die Farbe der WLZ3 der großen Karte.
   ''' </summary>
   ''' <remarks></remarks>
   Dim m_WLZ3Color As Color

   ''' <summary>
   ''' Definiert die Farbe des Hintergrundes der großen Karte.
   ''' </summary>
   ''' <remarks></remarks>
   Dim m_WLZBackGround As Color

   ''' <summary>
   ''' Zeigt die Windlastzone unter dem Mauszeiger an.
   ''' </summary>
   ''' <param name="sender"></param>
   ''' <param name="e"></param>
   ''' <remarks></remarks>
   Private Sub pWindlastzonenKarte_MouseMove(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles pWindlastzonenkartePL.MouseMove

      Dim farbe As Color
      Dim zone As Integer

      Try
         Dim bmp As Bitmap = CType(Me.pWindlastzonenkartePL.BackgroundImage, Bitmap)
         farbe = bmp.GetPixel(e.X, e.Y)

         ' Same lookup as the snow map, with three zones and text 13 instead of 14.
         If farbe.Equals(m_WLZ1Color) Then
            Me.Cursor = Cursors.Hand
            Me.labAktuelleZone.Text = String.Format(PVscout.Sprache.Sprache.getText(13), Typ.Windlastzone.WLZ_PL_1.ToString)
         ElseIf farbe.Equals(m_WLZ2Color) Then
            Me.Cursor = Cursors.Hand
            Me.labAktuelleZone.Text = String.Format(PVscout.Sprache.Sprache.getText(13), Typ.Windlastzone.WLZ_PL_2.ToString)
         ElseIf farbe.Equals(m_WLZ3Color) Then
            Me.Cursor = Cursors.Hand
            Me.labAktuelleZone.Text = String.Format(PVscout.Sprache.Sprache.getText(13), Typ.Windlastzone.WLZ_PL_3.ToString)
         ElseIf farbe.Equals(m_WLZBackGround) Then
            Me.Cursor = Cursors.Default
            Me.labAktuelleZone.Text = String.Format(PVscout.Sprache.Sprache.getText(13), Typ.Windlastzone.WLZ_PL_UNBEKANNT.ToString)
         Else
            ' Returns 1 to 3, or -1 when no zone colour is found within 30 columns.
            zone = Me.sucheBekannteFarbeWindLast(bmp, e.X, e.Y)

            Select Case zone
               Case Is < 1
                  Me.labAktuelleZone.Text = String.Format(PVscout.Sprache.Sprache.getText(13), Typ.Windlastzone.WLZ_PL_UNBEKANNT.ToString)
               Case 1
                  Me.labAktuelleZone.Text = String.Format(PVscout.Sprache.Sprache.getText(13), Typ.Windlastzone.WLZ_PL_1.ToString)
               Case 2
                  Me.labAktuelleZone.Text = String.Format(PVscout.Sprache.Sprache.getText(13), Typ.Windlastzone.WLZ_PL_2.ToString)
               Case 3
                  Me.labAktuelleZone.Text = String.Format(PVscout.Sprache.Sprache.getText(13), Typ.Windlastzone.WLZ_PL_3.ToString)
            End Select

            If zone = -1 Then
               Me.Cursor = Cursors.Default
            Else
               Me.Cursor = Cursors.Hand
            End If
         End If

      Catch ex As Exception
         Console.WriteLine("" & ex.Message & "" & ex.StackTrace)
      End Try

   End Sub

   ''' <summary>
   ''' Meldet die angeklickte Windlastzone.
   ''' </summary>
   ''' <param name="sender"></param>
   ''' <param name="e"></param>
   ''' <remarks></remarks>
   Private Sub pWindlastzonenKarte_MouseUp(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles pWindlastzonenkartePL.MouseUp

      Dim farbe As Color

      Try
         Dim bmp As Bitmap = CType(Me.pWindlastzonenkartePL.BackgroundImage, Bitmap)
         farbe = bmp.GetPixel(e.X, e.Y)

         ' As with the snow map, background pixels are not reported directly here. A click on
         ' background near a zone reports that zone.
         If farbe.Equals(m_WLZ1Color) Then
            RaiseEvent WindlastzoneChanged(sender, Typ.Windlastzone.WLZ_PL_1)
         ElseIf farbe.Equals(m_WLZ2Color) Then
            RaiseEvent WindlastzoneChanged(sender, Typ.Windlastzone.WLZ_PL_2)
         ElseIf farbe.Equals(m_WLZ3Color) Then
            RaiseEvent WindlastzoneChanged(sender, Typ.Windlastzone.WLZ_PL_3)
         Else
            Select Case Me.sucheBekannteFarbeWindLast(bmp, e.X, e.Y)
               Case 1
                  RaiseEvent WindlastzoneChanged(sender, Typ.Windlastzone.WLZ_PL_1)
               Case 2
                  RaiseEvent WindlastzoneChanged(sender, Typ.Windlastzone.WLZ_PL_2)
               Case 3
                  RaiseEvent WindlastzoneChanged(sender, Typ.Windlastzone.WLZ_PL_3)
               ' Covers the -1 result, so a click always raises the event.
               Case Else
                  RaiseEvent WindlastzoneChanged(sender, Typ.Windlastzone.WLZ_PL_UNBEKANNT)
            End Select
         End If

      Catch ex As Exception
         Console.WriteLine(ex.Message & "" & ex.StackTrace)
      End Try

   End Sub

   ''' <summary>
   ''' Sucht in der Zeile nach rechts und links die nächste bekannte Farbe einer Windlastzone,
   ''' die mit dem benachbarten Pixel übereinstimmt.
   ''' </summary>
   ''' <param name="bmp"></param>
   ''' <param name="x"></param>
   ''' <param name="y"></param>
   ''' <returns>Nummer der Windlastzone oder -1</returns>
   ''' <remarks></remarks>
   Private Function sucheBekannteFarbeWindLast(ByVal bmp As Bitmap, ByVal x As Integer, ByVal y As Integer) As Integer

      ' This function has no Try block. A failed pixel read goes to the caller's handler, which
      ' leaves the label and cursor as they were.
      Dim farbe As Color
      Dim posX As Integer = Math.Max(x, 1)
      ' Narrower than the 100 columns used for the snow map, so a click on the wind map must be
      ' closer to a zone to resolve.
      Dim suchBreite As Integer = 30
      Dim linkeFarbe As Color
      Dim naechsteFarbe As Color

      ' A colour counts here only if the pixel to its left has the same colour. Single odd pixels
      ' that happen to match a zone colour are therefore stepped over. The reach is suchBreite
      ' columns each way, x (but not below column 1) to x+29 and then x down to x-29.
      While posX < bmp.Width AndAlso posX < x + suchBreite
         farbe = bmp.GetPixel(posX, y)
         linkeFarbe = bmp.GetPixel(posX - 1, y)

         If farbe <> linkeFarbe Then
            posX += 1
         ElseIf farbe.Equals(m_WLZ1Color) Then
            Return 1
         ElseIf farbe.Equals(m_WLZ2Color) Then
            Return 2
         ElseIf farbe.Equals(m_WLZ3Color) Then
            Return 3
         Else
            posX += 1
         End If
      End While

      posX = x

      ' posX > 0 keeps posX - 1 at 0 or above for the neighbour read.
      While posX > 0 AndAlso posX > x - suchBreite
         farbe = bmp.GetPixel(posX, y)
         naechsteFarbe = bmp.GetPixel(posX - 1, y)

         If farbe <> naechsteFarbe Then
            posX -= 1
         ElseIf farbe.Equals(m_WLZ1Color) Then
            Return 1
         ElseIf farbe.Equals(m_WLZ2Color) Then
            Return 2
         ElseIf farbe.Equals(m_WLZ3Color) Then
            Return 3
         Else
            posX -= 1
         End If
      End While

      Return -1

   End Function

    ''' <summary>
    ''' Die Zonenkarte über p_Owner, mit p_Titel als Überschrift. p_Text, die Beschriftung der
    ''' angeklickten Karte in UserStandort, wird nicht angezeigt: der Fenstertext von FrmBase ist
    ''' schreibgeschützt, die Karte zeigt ihre Zone selbst in labAktuelleZone.
    ''' </summary>
    Public Sub New(ByVal p_Owner As Form, ByVal p_Titel As String, ByVal p_Text As String)
        InitializeComponent()
        initRegisterkarte()
        Me.Owner = p_Owner
        Me.Title = p_Titel
    End Sub

End Class
