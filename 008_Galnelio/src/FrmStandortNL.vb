Imports Galnelio.Standort

Partial Public Class FrmStandortNL

#Region "Private Members"

  ''' <summary>
  ''' Eigenschaft für die Registerkarte Schneelastzone
  ''' </summary>
  Private m_SLZ1Color As Color

  ''' <summary>
  ''' Eigenschaft für die Registerkarte Schneelastzone
  ''' </summary>
  Private m_SLZBackGround As Color

  ''' <summary>
  ''' Eigenschaft für die Registerkarte Windlastzone
  ''' </summary>
  Private m_WLZ1Color As Color

  ''' <summary>
  ''' Eigenschaft für die Registerkarte Windlastzone
  ''' </summary>
  Private m_WLZ2Color As Color

  ''' <summary>
  ''' Eigenschaft für die Registerkarte Windlastzone
  ''' </summary>
  Private m_WLZ3Color As Color

  ''' <summary>
  ''' Eigenschaft für die Registerkarte Windlastzone
  ''' </summary>
  Private m_WLZBackGround As Color

#End Region

#Region "Constructor"

#Region "Methods"

  ''' <summary>
  ''' Initialisiert die Registerkarte.
  ''' </summary>
  Private Sub initRegisterkarte()
    ' Registerkarte Standort
    userRegisterkarten.addRegisterkarte("Schneelastzone", "pSchneelastzonenKarteNL")
    ' The second argument is the tab's ID; userRegisterkarten_Click switches on it, so it must
    ' match the Case strings there.
    userRegisterkarten.addRegisterkarte("Windlastzone", "pWindlastzonenKarteNL")
  End Sub


#End Region

#Region "Events"

  Private Sub userRegisterkarten_Click(sender As System.Object, e As System.EventArgs) Handles userRegisterkarten.Click

    ' An ID matching neither Case, including Nothing, leaves both maps as they are.
    Dim selected As String = userRegisterkarten.SelectedID

    Select Case selected

      Case "pSchneelastzonenKarteNL"
        ' Both maps start hidden and are never hidden again. Once both have been shown, only
        ' BringToFront decides which one is on top.
        pSchneelastzonenKarteNL.Visible = True
        pSchneelastzonenKarteNL.BringToFront()

      Case "pWindlastzonenKarteNL"
        pWindlastzonenKarteNL.Visible = True
        pWindlastzonenKarteNL.BringToFront()
    End Select

  End Sub

#End Region

#End Region

#Region "Properties"

  ''' <summary>
  ''' Initialisiert die Anleitung und Hilfestellungen für die Registerkarte Schneelastzone.
  ''' </summary>
  Private Sub initSchneelast()
    labAktuelleZone.Text = String.Empty
  End Sub

#Region "Events"

  Public Event SchneelastzoneChanged(ByVal sender As Object, ByVal p_Schneelastzone As Galnelio.Standort.Typ.Schneelastzone)

  ''' <summary>
  ''' Die Maus wurde über der Schneelastzonenkarte bewegt, die Zone unter dem Mauszeiger wird angezeigt.
  ''' </summary>
  ''' <param name="sender">das Objekt Pictureninstanz wurde übergeben</param>
  ''' <param name="e">Attribute der Bewegung</param>
  Private Sub pSchneelastzonenKarte_MouseMove(ByVal sender As Object, ByVal e As MouseEventArgs) Handles pSchneelastzonenKarteNL.MouseMove
    Try
      ' The implicit conversion needs the background image to be a Bitmap. If there is no image,
      ' GetPixel throws and the Catch only logs.
      Dim bitmap As Bitmap = pSchneelastzonenKarteNL.BackgroundImage
      Dim color As Color
      Dim zoneFound As Integer


      ' With ImageLayout.None the image is drawn unscaled at the control's origin, so mouse
      ' coordinates are pixel coordinates. A point beyond the image throws and the label keeps its
      ' old text.
      color = bitmap.GetPixel(e.X, e.Y)
      Console.WriteLine(color.R & ", " & color.G & ", " & color.B)

      ' Exact matches are handled first, so the neighbour scan only runs on pixels that are
      ' neither zone nor background colour, such as borders. Color.Equals also compares the
      ' colour's name state, and GetPixel returns unnamed colours, so the fields must be built
      ' from ARGB values to match.
      If color.Equals(m_SLZ1Color) Then
        Cursor = Cursors.Hand
        ' Text 14 is used as a format string; the zone name fills its first placeholder.
        labAktuelleZone.Text = String.Format(PVscout.Sprache.Sprache.getText(14), Galnelio.Standort.Typ.Schneelastzone.SLZ_NL_1.ToString)
        Return
      ElseIf color.Equals(m_SLZBackGround) Then
        ' Im Registerkarten-Hintergrund
        Cursor = Cursors.Default
        labAktuelleZone.Text = String.Format(PVscout.Sprache.Sprache.getText(14), Galnelio.Standort.Typ.Schneelastzone.SLZ_NL_UNBEKANNT.ToString)
        Return
      End If

      zoneFound = sucheBekannteFarbeSchneeLast(bitmap, e.X, e.Y)
      Select Case zoneFound
        Case Is < 1
          labAktuelleZone.Text = String.Format(PVscout.Sprache.Sprache.getText(14), Galnelio.Standort.Typ.Schneelastzone.SLZ_NL_UNBEKANNT.ToString)
        Case 1
          labAktuelleZone.Text = String.Format(PVscout.Sprache.Sprache.getText(14), Galnelio.Standort.Typ.Schneelastzone.SLZ_NL_1.ToString)
      End Select

      ' The scan returns only 1 or -1, so the hand cursor shows exactly when zone 1 was found
      ' nearby.
      If Not zoneFound = -1 Then
        Cursor = Cursors.Hand
      Else
        Cursor = Cursors.Default
      End If

    Catch Ex As Exception
      Console.WriteLine(Ex.Message & " " & Ex.StackTrace)
    End Try
  End Sub

  ''' <summary>
  ''' Die Maustaste wurde über der Schneelastzonenkarte losgelassen, die gewählte Zone wird gemeldet.
  ''' </summary>
  ''' <param name="sender">das Objekt Pictureninstanz wurde übergeben</param>
  ''' <param name="e">Attribute der Mausaktion</param>
  Private Sub pSchneelastzonenKarte_MouseUp(ByVal sender As Object, ByVal e As MouseEventArgs) Handles pSchneelastzonenKarteNL.MouseUp
    Try
      Dim bitmap As Bitmap = pSchneelastzonenKarteNL.BackgroundImage
      Dim color As Color

      ' If the button is released outside the image, for example after dragging off the map,
      ' GetPixel throws and no event is raised.
      color = bitmap.GetPixel(e.X, e.Y)

      If color.Equals(m_SLZ1Color) Then
        ' This is raised for any mouse button.
        RaiseEvent SchneelastzoneChanged(sender, Galnelio.Standort.Typ.Schneelastzone.SLZ_NL_1)
      Else
        Select Case sucheBekannteFarbeSchneeLast(bitmap, e.X, e.Y)
          Case 1
            RaiseEvent SchneelastzoneChanged(sender, Galnelio.Standort.Typ.Schneelastzone.SLZ_NL_1)
          Case Else
            ' A release on background or an unrecognised colour still raises the event, with
            ' SLZ_NL_UNBEKANNT.
            RaiseEvent SchneelastzoneChanged(sender, Galnelio.Standort.Typ.Schneelastzone.SLZ_NL_UNBEKANNT)
        End Select
      End If

    Catch ex As Exception
      Console.WriteLine(ex.Message & " " & ex.StackTrace)
    End Try
  End Sub

  ''' <summary>
  ''' Checks if Schneelastzone color is still known.
  ''' Run content of given color x -100 to x + 100
  ''' </summary>
  ''' <param name="bmp">Bitmap image</param>
  ''' <param name="x">coordinate x</param>
  ''' <param name="y">coordinate y</param>
  ''' <returns>1 if found, -1 if not found</returns>
  Private Function sucheBekannteFarbeSchneeLast(ByVal bmp As System.Drawing.Bitmap, ByVal x As Integer, ByVal y As Integer) As Integer
    Dim found As Integer
    Dim color As Color
    ' This is a horizontal reach along row y only. For x = 200 the scan checks columns 200 to 299,
    ' then 200 down to 101.
    Const maxHeight As Integer = 100
    Dim newx As Integer = x
    Try
      ' Runs the bitmap from x position to x + 100
      While newx < bmp.Width AndAlso newx < x + maxHeight
        color = bmp.GetPixel(newx, y)

        ' Schneelastzone SLZ L1
        If color.Equals(m_SLZ1Color) Then
          found = 1
          ' Exit Try jumps past End Try, so the 1 is returned at the end.
          Exit Try
        End If
        newx += 1
      End While
      newx = x

      ' Runs the bitmap from x position to x - 100
      While newx > 0 AndAlso newx > x - maxHeight
        color = bmp.GetPixel(newx, y)

        ' Schneelastzone SLZ L1
        If color.Equals(m_SLZ1Color) Then
          found = 1
          Exit Try
        End If
        newx -= 1
      End While
      Return -1

    Catch ex As Exception
      ' A row outside the image, or any other failure, is reported as no zone.
      found = -1
    End Try
    Return found
  End Function

  Public Event WindlastzoneChanged(ByVal sender As Object, ByVal p_Windlastzone As Galnelio.Standort.Typ.Windlastzone)

  ''' <summary>
  ''' Die Maus wurde über der Windlastzonenkarte bewegt, die Zone unter dem Mauszeiger wird angezeigt.
  ''' </summary>
  ''' <param name="sender">das Objekt Pictureninstanz wurde übergeben</param>
  ''' <param name="e">Attribute der Bewegung</param>
  Private Sub pWindlastzonenKarte_MouseMove(ByVal sender As Object, ByVal e As MouseEventArgs) Handles pWindlastzonenKarteNL.MouseMove
    Try

      Dim bitmap As Bitmap = pWindlastzonenKarteNL.BackgroundImage
      Dim color As Color
      Dim zoneFound As Integer

      ' Holt die Pixelfarbe.
      color = bitmap.GetPixel(e.X, e.Y)
      Console.WriteLine(color.R & ", " & color.G & ", " & color.B)

      If color.Equals(m_WLZ1Color) Then
        Cursor = Cursors.Hand
        ' Text 13 is the wind-load format string; the zone name fills its first placeholder.
        labAktuelleZone.Text = String.Format(PVscout.Sprache.Sprache.getText(13), Galnelio.Standort.Typ.Windlastzone.WLZ_NL_1.ToString)
        Exit Sub
      ElseIf color.Equals(m_WLZ2Color) Then
        Cursor = Cursors.Hand
        labAktuelleZone.Text = String.Format(PVscout.Sprache.Sprache.getText(13), Galnelio.Standort.Typ.Windlastzone.WLZ_NL_2.ToString)
        Exit Sub
      ElseIf color.Equals(m_WLZ3Color) Then
        Cursor = Cursors.Hand
        labAktuelleZone.Text = String.Format(PVscout.Sprache.Sprache.getText(13), Galnelio.Standort.Typ.Windlastzone.WLZ_NL_3.ToString)
        Exit Sub
      ElseIf color.Equals(m_WLZBackGround) Then
        'Im Registerkarten-Hintergrund
        Cursor = Cursors.Default
        labAktuelleZone.Text = String.Format(PVscout.Sprache.Sprache.getText(13), Galnelio.Standort.Typ.Windlastzone.WLZ_NL_UNBEKANNT.ToString)
        Exit Sub
      End If

      zoneFound = sucheBekannteFarbeWindLast(bitmap, e.X, e.Y)
      Select Case zoneFound
        Case Is < 1
          labAktuelleZone.Text = String.Format(PVscout.Sprache.Sprache.getText(13), Galnelio.Standort.Typ.Windlastzone.WLZ_NL_UNBEKANNT.ToString)
        Case 1
          labAktuelleZone.Text = String.Format(PVscout.Sprache.Sprache.getText(13), Galnelio.Standort.Typ.Windlastzone.WLZ_NL_1.ToString)
        Case 2
          labAktuelleZone.Text = String.Format(PVscout.Sprache.Sprache.getText(13), Galnelio.Standort.Typ.Windlastzone.WLZ_NL_2.ToString)
        Case 3
          labAktuelleZone.Text = String.Format(PVscout.Sprache.Sprache.getText(13), Galnelio.Standort.Typ.Windlastzone.WLZ_NL_3.ToString)
      End Select

      If Not zoneFound = -1 Then
        Cursor = Cursors.Hand
      Else
        Cursor = Cursors.Default
      End If

    Catch ex As Exception
      Console.WriteLine(ex.Message & " " & ex.StackTrace)
    End Try

  End Sub

  ''' <summary>
  ''' Die Maustaste wurde über der Windlastzonenkarte losgelassen, die gewählte Zone wird gemeldet.
  ''' </summary>
  ''' <param name="sender">das Objekt Pictureninstanz wurde übergeben</param>
  ''' <param name="e">Attribute der Mausaktion</param>
  Private Sub pWindlastzonenKarte_MouseUp(ByVal sender As Object, ByVal e As MouseEventArgs) Handles pWindlastzonenKarteNL.MouseUp
    Try
      Dim bitmap As Bitmap = pWindlastzonenKarteNL.BackgroundImage
      Dim color As Color

      ' A release outside the image throws here and no event is raised.
      color = bitmap.GetPixel(e.X, e.Y)

      If color.Equals(m_WLZ1Color) Then
        RaiseEvent WindlastzoneChanged(sender, Galnelio.Standort.Typ.Windlastzone.WLZ_NL_1)
      ElseIf color.Equals(m_WLZ2Color) Then
        RaiseEvent WindlastzoneChanged(sender, Galnelio.Standort.Typ.Windlastzone.WLZ_NL_2)
      ElseIf color.Equals(m_WLZ3Color) Then
        RaiseEvent WindlastzoneChanged(sender, Galnelio.Standort.Typ.Windlastzone.WLZ_NL_3)
      Else
        Select Case sucheBekannteFarbeWindLast(bitmap, e.X, e.Y)
          Case 1
            RaiseEvent WindlastzoneChanged(sender, Galnelio.Standort.Typ.Windlastzone.WLZ_NL_1)
          Case 2
            RaiseEvent WindlastzoneChanged(sender, Galnelio.Standort.Typ.Windlastzone.WLZ_NL_2)
          Case 3
            RaiseEvent WindlastzoneChanged(sender, Galnelio.Standort.Typ.Windlastzone.WLZ_NL_3)
          Case Else
            RaiseEvent WindlastzoneChanged(sender, Galnelio.Standort.Typ.Windlastzone.WLZ_NL_UNBEKANNT)
        End Select
      End If

    Catch ex As Exception
      Console.WriteLine(ex.Message & " " & ex.StackTrace)
    End Try
  End Sub

  ''' <summary>
  ''' Checks if Windlastzone color is still known.
  ''' Run content of given color x -30 to x + 30
  ''' </summary>
  ''' <param name="bmp">Bitmap image</param>
  ''' <param name="x">coordinate x</param>
  ''' <param name="y">coordinate y</param>
  ''' <returns>1, 2 or 3 for the zone found, -1 if not found</returns>
  Private Function sucheBekannteFarbeWindLast(ByVal bmp As System.Drawing.Bitmap, ByVal x As Integer, ByVal y As Integer) As Integer
    Dim color As Color
    Dim newx As Integer = Math.Max(x, 1)
    ' For x = 50 the scan checks columns 50 to 79, then 50 down to 21.
    Dim maxHeight As Integer = 30

    ' Runs the bitmap from x position to x + 30
    While newx < bmp.Width AndAlso newx < x + maxHeight

      color = bmp.GetPixel(newx, y)
      ' newx starts at column 1 or more, so column newx - 1 always exists.
      Dim left As Color = bmp.GetPixel(newx - 1, y)

      ' A pixel only counts if it equals its left neighbour, so a single zone-coloured pixel at an
      ' edge is skipped. A run of at least two equal pixels is needed.
      If color <> left Then
        newx += 1
        Continue While
      End If

      ' Windlastzone 1 NL
      If color.Equals(m_WLZ1Color) Then
        Return 1
      ElseIf color.Equals(m_WLZ2Color) Then
        Return 2
      ElseIf color.Equals(m_WLZ3Color) Then
        Return 3
      End If
      newx += 1
    End While

    newx = x

    ' Runs the bitmap from x position to x - 30
    While newx > 0 AndAlso newx > x - maxHeight

      color = bmp.GetPixel(newx, y)
      Dim left2 As Color = bmp.GetPixel(newx - 1, y)

      If color <> left2 Then
        newx -= 1
        Continue While
      End If

      ' Windlastzone 1 NL
      If color.Equals(m_WLZ1Color) Then
        Return 1
      ElseIf color.Equals(m_WLZ2Color) Then
        Return 2
      ElseIf color.Equals(m_WLZ3Color) Then
        Return 3
      End If
      newx -= 1

    End While
    ' No zone colour was found nearby, so -1 is returned.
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
        initRegisterkarte()
        Me.Owner = p_Owner
        Me.Title = p_Titel
    End Sub

End Class
