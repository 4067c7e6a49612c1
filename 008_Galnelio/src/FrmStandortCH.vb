' Lets the user pick a snow-load or wind-load zone by pointing at a colored map. Two tabs bring
' one of two map panels to the front. On each panel, a mouse move reads the background bitmap's
' pixel under the pointer, compares it with the per-zone color fields, and updates the cursor and
' labAktuelleZone. A mouse-up raises SchneelastzoneChanged or WindlastzoneChanged with the zone
' found. When the pixel matches no zone color, a search along the same pixel row looks for a zone
' color first to the right, then to the left.
Imports WelroNo.Sprache
Imports WelroNo.Style.Font
Imports WelroNo.Style.Color
Imports Galnelio.Standort

Partial Public Class FrmStandortCH


#Region "Registerkarten"
  ''' <summary>
  ''' Hier werden die jeweiligen Zonen definiert.
  ''' es ist Möglich weitere zu Registerkarten hinzu zu fügen,
  ''' diese müssen aber nach folgendem Muster geschehen:
  '''   - alle Schneelastzonen = REG_NAME_SLZ
  '''   - alle Windlastzonen   = REG_NAME_WLZ
  ''' </summary>
  Private Sub initRegisterkarte()
    ' The second argument is the ID that SelectedID returns on a click, so
    ' userRegisterkarten_Click compares against these same REG_NAME constants; a further tab also
    ' needs its own branch there before it shows any panel.
    Me.userRegisterkarten.addRegisterkarte(REG_TEXTKEY_SLZ, REG_NAME_SLZ)
    Me.userRegisterkarten.addRegisterkarte(REG_TEXTKEY_WLZ, REG_NAME_WLZ)
  End Sub

  ''' <summary>
  ''' Only the panel for the selected ID is made visible and brought to the front; the other panel
  ''' is not hidden, just covered, so whichever panel is front-most is the one the user sees and
  ''' hovers. An ID matching neither constant changes nothing.
  ''' </summary>
  Private Sub userRegisterkarten_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles userRegisterkarten.Click
    Dim ausgewaehlteRegisterkarte As String

    ausgewaehlteRegisterkarte = Me.userRegisterkarten.SelectedID

    If (ausgewaehlteRegisterkarte = REG_NAME_SLZ) Then
      'zeige die entsprechende Karte
      Me.pSchneelastzonenKarteCH.Visible = True

      Me.pSchneelastzonenKarteCH.BringToFront()

    ElseIf (ausgewaehlteRegisterkarte = REG_NAME_WLZ) Then
      'zeige die entsprechende Karte
      Me.pWindlastzonenKarteCH.Visible = True

      Me.pWindlastzonenKarteCH.BringToFront()
    End If

  End Sub

#End Region

#Region "Schneelast"

  ''' <summary>
  ''' Raised once per mouse-up on the snow map, with SLZ_CH_UNBEKANNT when neither the clicked pixel
  ''' nor the row search yields a zone.
  ''' </summary>
  Public Event SchneelastzoneChanged(ByVal sender As Object, ByVal p_Schneelastzone As Galnelio.Standort.Typ.Schneelastzone)
  ''' <summary>
  ''' Compared with Color.Equals against GetPixel results; Equals also compares whether a Color is a
  ''' named color, so these fields must hold ARGB-built values (as from Color.FromArgb) to match the
  ''' unnamed colors GetPixel returns.
  ''' </summary>
  Private m_SLZ1Color As Color
  Private m_SLZ2Color As Color
  Private m_SLZ3Color As Color
  Private m_SLZ4Color As Color
  Private m_SLZ5Color As Color
  ''' <summary>
  ''' The background colors are only checked in the MouseMove handlers; the MouseUp handlers have no
  ''' background branch.
  ''' </summary>
  Private m_SLZBackGround As Color
  Private m_WLZ1Color As Color
  Private m_WLZ2Color As Color
  Private m_WLZ3Color As Color

  Private m_WLZBackGround As Color

  Private Sub initSchneelast()
    ' The label stays empty until the first hover over a map.
    labAktuelleZone.Text = String.Empty
  End Sub

  Private Sub pSchneelastzonenKarte_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pSchneelastzonenKarteCH.MouseMove
    Try

      ' The mouse coordinates are used directly as bitmap coordinates, so this relies on the image
      ' being drawn unscaled from the panel's top-left corner; a point outside the bitmap, or a
      ' missing image, throws inside the Try and is only logged.
      Dim bmp As Bitmap = pSchneelastzonenKarteCH.BackgroundImage

      Dim currentPointColor As Color
      currentPointColor = bmp.GetPixel(e.X, e.Y)

      'Schneelastzone ermitteln
      If currentPointColor.Equals(m_SLZ1Color) Then
        'Cursor Ändern
        Me.Cursor = Cursors.Hand
        'Entsprechende Beschriftung der aktuellen SLZ einsetzen
        labAktuelleZone.Text = String.Format(PVscout.Sprache.Sprache.getText(14), Galnelio.Standort.Typ.Schneelastzone.SLZ_CH_1.ToString)
      ElseIf currentPointColor.Equals(m_SLZ2Color) Then
        'Cursor Ändern
        Me.Cursor = Cursors.Hand
        'Entsprechende Beschriftung der aktuellen SLZ einsetzen
        labAktuelleZone.Text = String.Format(PVscout.Sprache.Sprache.getText(14), Galnelio.Standort.Typ.Schneelastzone.SLZ_CH_2.ToString)
      ElseIf currentPointColor.Equals(m_SLZ3Color) Then
        'Cursor Ändern
        Me.Cursor = Cursors.Hand
        'Entsprechende Beschriftung der aktuellen SLZ einsetzen
        labAktuelleZone.Text = String.Format(PVscout.Sprache.Sprache.getText(14), Galnelio.Standort.Typ.Schneelastzone.SLZ_CH_3.ToString)
      ElseIf currentPointColor.Equals(m_SLZ4Color) Then
        'Cursor Ändern
        Me.Cursor = Cursors.Hand
        'Entsprechende Beschriftung der aktuellen SLZ einsetzen
        labAktuelleZone.Text = String.Format(PVscout.Sprache.Sprache.getText(14), Galnelio.Standort.Typ.Schneelastzone.SLZ_CH_4.ToString)
      ElseIf currentPointColor.Equals(m_SLZ5Color) Then
        'Cursor Ändern
        Me.Cursor = Cursors.Hand
        'Entsprechende Beschriftung der aktuellen SLZ einsetzen
        labAktuelleZone.Text = String.Format(PVscout.Sprache.Sprache.getText(14), Galnelio.Standort.Typ.Schneelastzone.SLZ_CH_5.ToString)
      ElseIf currentPointColor.Equals(m_SLZBackGround) Then
        ' On the background the pointer gets no hand cursor and no row search is made, so nearby
        ' zone colors are ignored while hovering there.
        Me.Cursor = Cursors.Default
        labAktuelleZone.Text = String.Format(PVscout.Sprache.Sprache.getText(14), Galnelio.Standort.Typ.Schneelastzone.SLZ_CH_UNBEKANNT.ToString)

      Else
        'Hier wird die Farbe ermittelt, wenn der User in der Nähe eines bekannten Farbpunktes klickt
        Dim distance As Integer = sucheBekannteFarbeSchneeLast(bmp, e.X, e.Y)
        ' The search returns 1 to 5 for a zone or -1 for none, and Case Is < 1 turns -1 into the
        ' unknown label. Example: at x=200 on a border pixel, with the SLZ3 color at x=204 on that
        ' row, the search returns 3, the label shows zone 3 and the cursor becomes the hand.
        Select Case distance
          Case Is < 1
            labAktuelleZone.Text = String.Format(PVscout.Sprache.Sprache.getText(14), Galnelio.Standort.Typ.Schneelastzone.SLZ_CH_UNBEKANNT.ToString)
          Case 1
            labAktuelleZone.Text = String.Format(PVscout.Sprache.Sprache.getText(14), Galnelio.Standort.Typ.Schneelastzone.SLZ_CH_1.ToString)
          Case 2
            labAktuelleZone.Text = String.Format(PVscout.Sprache.Sprache.getText(14), Galnelio.Standort.Typ.Schneelastzone.SLZ_CH_2.ToString)
          Case 3
            labAktuelleZone.Text = String.Format(PVscout.Sprache.Sprache.getText(14), Galnelio.Standort.Typ.Schneelastzone.SLZ_CH_3.ToString)
          Case 4
            labAktuelleZone.Text = String.Format(PVscout.Sprache.Sprache.getText(14), Galnelio.Standort.Typ.Schneelastzone.SLZ_CH_4.ToString)
          Case 5
            labAktuelleZone.Text = String.Format(PVscout.Sprache.Sprache.getText(14), Galnelio.Standort.Typ.Schneelastzone.SLZ_CH_5.ToString)
        End Select
        '-1 wenn die Farbe nicht der letzten weiße kasten ist
        If (distance <> -1) Then
          Me.Cursor = Cursors.Hand
        Else
          Me.Cursor = Cursors.Default
        End If
      End If

    Catch ex As Exception
      ' Nothing else happens on failure, so the label and cursor keep what the previous move set.
      Console.WriteLine(ex.Message & " " & ex.StackTrace)
    End Try
  End Sub

  Private Sub pSchneelastzonenKarte_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pSchneelastzonenKarteCH.MouseUp
    Try
      ' Same lookup as the hover path, but it decides the zone reported by the event.
      Dim sbmp As Bitmap = pSchneelastzonenKarteCH.BackgroundImage
      Dim currentPointColor As Color

      'welche Position hat der User angeklickt?
      currentPointColor = sbmp.GetPixel(e.X, e.Y)
      'Schneelastzone ermitteln

      If currentPointColor.Equals(m_SLZ1Color) Then
        RaiseEvent SchneelastzoneChanged(sender, Galnelio.Standort.Typ.Schneelastzone.SLZ_CH_1)
      ElseIf currentPointColor.Equals(m_SLZ2Color) Then
        RaiseEvent SchneelastzoneChanged(sender, Galnelio.Standort.Typ.Schneelastzone.SLZ_CH_2)
      ElseIf currentPointColor.Equals(m_SLZ3Color) Then
        RaiseEvent SchneelastzoneChanged(sender, Galnelio.Standort.Typ.Schneelastzone.SLZ_CH_3)
      ElseIf currentPointColor.Equals(m_SLZ4Color) Then
        RaiseEvent SchneelastzoneChanged(sender, Galnelio.Standort.Typ.Schneelastzone.SLZ_CH_4)
      ElseIf currentPointColor.Equals(m_SLZ5Color) Then
        RaiseEvent SchneelastzoneChanged(sender, Galnelio.Standort.Typ.Schneelastzone.SLZ_CH_5)
      Else
        ' With no background branch before it, a click on a background pixel still runs the row
        ' search, so a zone color within 100 pixels on the same row selects that zone; -1 falls
        ' into Case Else.
        Select Case sucheBekannteFarbeSchneeLast(sbmp, e.X, e.Y)
          Case 1
            RaiseEvent SchneelastzoneChanged(sender, Galnelio.Standort.Typ.Schneelastzone.SLZ_CH_1)
          Case 2
            RaiseEvent SchneelastzoneChanged(sender, Galnelio.Standort.Typ.Schneelastzone.SLZ_CH_2)
          Case 3
            RaiseEvent SchneelastzoneChanged(sender, Galnelio.Standort.Typ.Schneelastzone.SLZ_CH_3)
          Case 4
            RaiseEvent SchneelastzoneChanged(sender, Galnelio.Standort.Typ.Schneelastzone.SLZ_CH_4)
          Case 5
            RaiseEvent SchneelastzoneChanged(sender, Galnelio.Standort.Typ.Schneelastzone.SLZ_CH_5)
          Case Else
            RaiseEvent SchneelastzoneChanged(sender, Galnelio.Standort.Typ.Schneelastzone.SLZ_CH_UNBEKANNT)
        End Select
      End If


      Exit Sub
    Catch ex As Exception
      Console.WriteLine(ex.Message & " " & ex.StackTrace)
    End Try
  End Sub

  ''' <summary>
  ''' Scans row y rightwards from x over at most 100 columns (x to x+99, stopping at the bitmap
  ''' width), then leftwards from x down to x-99 but never to column 0, returning 1 to 5 for the
  ''' first zone color met. A match on the right wins even when a left one is closer. Example x=50:
  ''' columns 50..149, then 50 down to 1.
  ''' </summary>
  Private Function sucheBekannteFarbeSchneeLast(ByVal bmp As Bitmap, ByVal x As Integer, ByVal y As Integer) As Integer
    Dim currentPointColor As Color
    Dim xCount As Integer = x
    Try
      While xCount < bmp.Width AndAlso xCount < x + 100
        currentPointColor = bmp.GetPixel(xCount, y)
        Select Case True
          Case currentPointColor.Equals(m_SLZ1Color)
            Return 1
          Case currentPointColor.Equals(m_SLZ2Color)
            Return 2
          Case currentPointColor.Equals(m_SLZ3Color)
            Return 3
          Case currentPointColor.Equals(m_SLZ4Color)
            Return 4
          Case currentPointColor.Equals(m_SLZ5Color)
            Return 5
          Case Else
            'weiter machen
            xCount = xCount + 1
        End Select
      End While
      xCount = x
      ' The condition xCount > 0 keeps column 0 out of the leftward scan, and column x itself is
      ' read a second time here.
      While xCount > 0 AndAlso xCount > x - 100
        currentPointColor = bmp.GetPixel(xCount, y)
        Select Case True
          Case currentPointColor.Equals(m_SLZ1Color)
            Return 1
          Case currentPointColor.Equals(m_SLZ2Color)
            Return 2
          Case currentPointColor.Equals(m_SLZ3Color)
            Return 3
          Case currentPointColor.Equals(m_SLZ4Color)
            Return 4
          Case currentPointColor.Equals(m_SLZ5Color)
            Return 5
          Case Else
            'weiter machen
            xCount = xCount - 1
        End Select
      End While
    Catch ex As Exception
      ' An out-of-range GetPixel, for example when y lies below the bitmap, ends the search as
      ' "not found", which callers show or report as unknown.
      Return -1
    End Try
    Return -1
  End Function

#End Region

#Region "WindLast"


  ''' <summary>
  ''' Raised once per mouse-up on the wind map, with WLZ_CH_UNBEKANNT when no zone is found.
  ''' </summary>
  Public Event WindlastzoneChanged(ByVal sender As Object, ByVal p_Windlastzone As Galnelio.Standort.Typ.Windlastzone)

  Private Sub pWindlastzonenKarte_MouseMove(ByVal sender As Object, ByVal e As MouseEventArgs) Handles pWindlastzonenKarteCH.MouseMove
    Try
      ' Same flow as the snow hover handler, but with three zone colors and the wind search.
      Dim bmp As Bitmap = pWindlastzonenKarteCH.BackgroundImage
      Dim availCol As Integer
      Dim currentPointColor As Color
      currentPointColor = bmp.GetPixel(e.X, e.Y)

      'Windlastzone ermitteln
      If (currentPointColor.Equals(m_WLZ1Color)) Then
        'Cursor Ändern
        Me.Cursor = Cursors.Hand
        'Entsprechende Beschriftung der aktuellen WLZ einsetzen
        labAktuelleZone.Text = String.Format(PVscout.Sprache.Sprache.getText(13), Galnelio.Standort.Typ.Windlastzone.WLZ_CH_1.ToString)
      ElseIf currentPointColor.Equals(m_WLZ2Color) Then
        'Cursor Ändern
        Me.Cursor = Cursors.Hand
        'Entsprechende Beschriftung der aktuellen WLZ einsetzen
        labAktuelleZone.Text = String.Format(PVscout.Sprache.Sprache.getText(13), Galnelio.Standort.Typ.Windlastzone.WLZ_CH_2.ToString)
      ElseIf currentPointColor.Equals(m_WLZ3Color) Then
        'Cursor Ändern
        Me.Cursor = Cursors.Hand
        'Entsprechende Beschriftung der aktuellen WLZ einsetzen
        labAktuelleZone.Text = String.Format(PVscout.Sprache.Sprache.getText(13), Galnelio.Standort.Typ.Windlastzone.WLZ_CH_3.ToString)
      ElseIf currentPointColor.Equals(m_WLZBackGround) Then
        Me.Cursor = Cursors.Default
        labAktuelleZone.Text = String.Format(PVscout.Sprache.Sprache.getText(14), Galnelio.Standort.Typ.Schneelastzone.SLZ_CH_UNBEKANNT.ToString)
      Else
        'Hier wird die Farbe ermittelt, wenn der User in der Nähe eines bekannten Farbpunktes klickt
        Dim distance As Integer = sucheBekannteFarbeWindLast(bmp, e.X, e.Y)
        availCol = distance
        ' Any result below 1, including the -1 of an unsuccessful search, shows the unknown wind
        ' zone.
        Select Case availCol
          Case Is < 1
            labAktuelleZone.Text = String.Format(PVscout.Sprache.Sprache.getText(13), Galnelio.Standort.Typ.Windlastzone.WLZ_CH_UNBEKANNT.ToString)
          Case 1
            labAktuelleZone.Text = String.Format(PVscout.Sprache.Sprache.getText(13), Galnelio.Standort.Typ.Windlastzone.WLZ_CH_1.ToString)
          Case 2
            labAktuelleZone.Text = String.Format(PVscout.Sprache.Sprache.getText(13), Galnelio.Standort.Typ.Windlastzone.WLZ_CH_2.ToString)
          Case 3
            labAktuelleZone.Text = String.Format(PVscout.Sprache.Sprache.getText(13), Galnelio.Standort.Typ.Windlastzone.WLZ_CH_3.ToString)
        End Select
        '-1 wenn die Farbe nicht der letzten weiße kasten ist
        If (distance <> -1) Then
          Me.Cursor = Cursors.Hand
        Else
          Me.Cursor = Cursors.Default
        End If
      End If
    Catch ex As Exception
      ' On failure the label and cursor keep the values from the previous move.
      Console.WriteLine(ex.Message & " " & ex.StackTrace)
    End Try
  End Sub

  Private Sub pWindlastzonenKarte_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pWindlastzonenKarteCH.MouseUp
    Try
      Dim sbmp As Bitmap = pWindlastzonenKarteCH.BackgroundImage
      Dim currentPointColor As Color

      'welche Position hat der User angeklickt?
      currentPointColor = sbmp.GetPixel(e.X, e.Y)
      If currentPointColor.Equals(m_WLZ1Color) Then
        RaiseEvent WindlastzoneChanged(sender, Typ.Windlastzone.WLZ_CH_1)
      ElseIf currentPointColor.Equals(m_WLZ2Color) Then
        RaiseEvent WindlastzoneChanged(sender, Typ.Windlastzone.WLZ_CH_2)
      ElseIf currentPointColor.Equals(m_WLZ3Color) Then
        RaiseEvent WindlastzoneChanged(sender, Typ.Windlastzone.WLZ_CH_3)
      Else
        ' As on the snow map, a background pixel reaches this search, so a zone color within reach
        ' on the row is selected.
        Select Case sucheBekannteFarbeWindLast(sbmp, e.X, e.Y)
          Case 1
            RaiseEvent WindlastzoneChanged(sender, Typ.Windlastzone.WLZ_CH_1)
          Case 2
            RaiseEvent WindlastzoneChanged(sender, Typ.Windlastzone.WLZ_CH_2)
          Case 3
            RaiseEvent WindlastzoneChanged(sender, Typ.Windlastzone.WLZ_CH_3)
          Case Else
            RaiseEvent WindlastzoneChanged(sender, Typ.Windlastzone.WLZ_CH_UNBEKANNT)
        End Select
      End If

      Exit Sub
    Catch ex As Exception
      Console.WriteLine(ex.Message & " " & ex.StackTrace)
    End Try
  End Sub

  ''' <summary>
  ''' Works like the snow search but with a 30-column reach, and a pixel only counts when the pixel
  ''' to its left has the same color, so a single isolated pixel of a zone color is passed over.
  ''' There is no Try here, so a GetPixel exception reaches the caller's Catch and the hover or
  ''' click has no effect. Example x=10: columns 10..39 rightwards, then 10 down to 1, each compared
  ''' with the column to its left.
  ''' </summary>
  Private Function sucheBekannteFarbeWindLast(ByVal bmp As Bitmap, ByVal x As Integer, ByVal y As Integer) As Integer
    Dim currentPointColor, newColor, newColorOld As Color
    ' Starting at column 1 or more keeps xCount - 1 inside the bitmap; for x=0 the rightward scan
    ' covers columns 1..29.
    Dim xCount As Integer = Math.Max(x, 1)
    Dim abstand As Integer = 30
    While xCount < bmp.Width AndAlso xCount < x + abstand
      currentPointColor = bmp.GetPixel(xCount, y)
      ' xCount starts at column 1 or more, so column xCount - 1 always exists.
      newColor = bmp.GetPixel(xCount - 1, y)
      If currentPointColor <> newColor Then
        xCount = xCount + 1
      Else
        Select Case True
          Case currentPointColor.Equals(m_WLZ1Color)
            Return 1
          Case currentPointColor.Equals(m_WLZ2Color)
            Return 2
          Case currentPointColor.Equals(m_WLZ3Color)
            Return 3
          Case Else
            'weiter machen
            xCount = xCount + 1
        End Select
      End If
    End While
    xCount = x
    ' The condition xCount > 0 keeps xCount - 1 at column 0 or above; for x=0 this loop does not
    ' run at all.
    While xCount > 0 AndAlso xCount > x - abstand
      currentPointColor = bmp.GetPixel(xCount, y)
      newColorOld = bmp.GetPixel(xCount - 1, y)
      ' Moving left, a pixel is only tested against the zone colors when it has the same color as
      ' its left neighbour, the same two-pixel rule as the rightward scan.
      If currentPointColor <> newColorOld Then
        xCount = xCount - 1
      Else
        Select Case True
          Case currentPointColor.Equals(m_WLZ1Color)
            Return 1
          Case currentPointColor.Equals(m_WLZ2Color)
            Return 2
          Case currentPointColor.Equals(m_WLZ3Color)
            Return 3
          Case Else
            'weiter machen
            xCount = xCount - 1
        End Select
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
        ' Must follow InitializeComponent, because that call creates userRegisterkarten, which the
        ' tabs are added to.
        initRegisterkarte()
        Me.Owner = p_Owner
        Me.Title = p_Titel
    End Sub

End Class
