' Moves the data for the extra print pages between the shared object DruckdatenEigeneSeitenGlobal
' and this form's controls. initDaten copies the logo path, free text, images and image captions
' from the shared object into the controls, and leseWerte builds a new object from the controls
' and replaces the shared one. getPrintRange takes the logo path from the text box but checks for
' images in the shared object, so it sees images only as leseWerte last stored them. init attaches
' tooltips to the picture boxes, and resizeImage returns a scaled copy of an image.
Imports Galnelio.Druck

Partial Public Class FrmAusdruckErweiterung
  Inherits FrmBase

  ''' <summary>
  ''' Each tooltip uses ShowAlways so that it appears even while the form is not the active window.
  ''' </summary>
  Private Sub init()
    'tt1
    Me.tt1 = New System.Windows.Forms.ToolTip()
    Me.tt1.ShowAlways = True
    Me.tt1.SetToolTip(Me.Bild1, TextService.GetTranslation("Ntg", "Produkt"))
    'tt2
    Me.tt2 = New System.Windows.Forms.ToolTip()
    Me.tt2.ShowAlways = True
    Me.tt2.SetToolTip(Me.Bild2, TextService.GetTranslation("Ntg", "Produkt"))
    'tt3
    Me.tt3 = New System.Windows.Forms.ToolTip()
    Me.tt3.ShowAlways = True
    Me.tt3.SetToolTip(Me.Bild3, TextService.GetTranslation("Ntg", "Produkt"))
    'tt4
    Me.tt4 = New System.Windows.Forms.ToolTip()
    Me.tt4.ShowAlways = True
    Me.tt4.SetToolTip(Me.Bild4, TextService.GetTranslation("Ntg", "Produkt"))
    'tt5
    Me.tt5 = New System.Windows.Forms.ToolTip()
    Me.tt5.ShowAlways = True
    Me.tt5.SetToolTip(Me.Bild5, TextService.GetTranslation("Ntg", "Produkt"))
    'tt6
    Me.tt6 = New System.Windows.Forms.ToolTip()
    Me.tt6.ShowAlways = True
    Me.tt6.SetToolTip(Me.Bild6, TextService.GetTranslation("Ntg", "Produkt"))
    'tt7
    Me.tt7 = New System.Windows.Forms.ToolTip()
    Me.tt7.ShowAlways = True
    Me.tt7.SetToolTip(Me.Bild7, TextService.GetTranslation("Ntg", "Produkt"))
    'tt8
    Me.tt8 = New System.Windows.Forms.ToolTip()
    Me.tt8.ShowAlways = True
    Me.tt8.SetToolTip(Me.Bild8, TextService.GetTranslation("Ntg", "Produkt"))
    'tt9
    Me.tt9 = New System.Windows.Forms.ToolTip()
    Me.tt9.ShowAlways = True
    Me.tt9.SetToolTip(Me.Bild1, TextService.GetTranslation("Ntg", "Produkt"))
    'tt10
    Me.tt10 = New System.Windows.Forms.ToolTip()
    Me.tt10.ShowAlways = True
    Me.tt10.SetToolTip(Me.Bild1, TextService.GetTranslation("Ntg", "Produkt"))
    'tt11
    Me.tt11 = New System.Windows.Forms.ToolTip()
    Me.tt11.ShowAlways = True
    Me.tt11.SetToolTip(Me.Bild2, TextService.GetTranslation("Ntg", "Produkt"))
    'tt12
    Me.tt12 = New System.Windows.Forms.ToolTip()
    Me.tt12.ShowAlways = True
    Me.tt12.SetToolTip(Me.Bild3, TextService.GetTranslation("Ntg", "Produkt"))
    'tt13
    Me.tt13 = New System.Windows.Forms.ToolTip()
    Me.tt13.ShowAlways = True
    Me.tt13.SetToolTip(Me.Bild4, TextService.GetTranslation("Ntg", "Produkt"))
    'tt14
    Me.tt14 = New System.Windows.Forms.ToolTip()
    Me.tt14.ShowAlways = True
    Me.tt14.SetToolTip(Me.Bild5, TextService.GetTranslation("Ntg", "Produkt"))
    'tt15
    Me.tt15 = New System.Windows.Forms.ToolTip()
    Me.tt15.ShowAlways = True
    Me.tt15.SetToolTip(Me.Bild6, TextService.GetTranslation("Ntg", "Produkt"))
    'tt16
    Me.tt16 = New System.Windows.Forms.ToolTip()
    Me.tt16.ShowAlways = True
    Me.tt16.SetToolTip(Me.Bild7, TextService.GetTranslation("Ntg", "Produkt"))
  End Sub

#Region "Init"

  Private Sub initDaten()
    Dim I As Integer
    Dim l_daten As DruckdatenEigeneSeiten
    Dim pbBild As Galnelio.Controls.PictureBox
    Dim tbBilderText As Galnelio.Controls.TextBox

    l_daten = DruckdatenEigeneSeitenGlobal
    ' With no stored data the controls keep whatever values they already hold.
    If l_daten Is Nothing Then
      Return
    End If

    Me.tbLogoPfad.Text = l_daten.LogoPfad
    Me.tboBeschreibung.Text = l_daten.Freitext

    ' Slot numbers passed to getBild and getBilderText start at 1, matching the I + 1 numbering
    ' used in leseWerte.
    I = 1
    If l_daten.Bilderliste IsNot Nothing AndAlso l_daten.Bilderliste.Count > 0 Then

      For Each i_Bild As Bitmap In l_daten.Bilderliste
        pbBild = CType(Me.getBild(I), Galnelio.Controls.PictureBox)

        ' Images beyond the last picture box that getBild returns are ignored.
        If pbBild Is Nothing Then
          Exit For
        End If

        pbBild.Image = i_Bild
        ' A frame is drawn only around an empty slot, so the user can see where a picture is still
        ' missing.
        If i_Bild IsNot Nothing Then
          pbBild.BorderStyle = BorderStyle.None
        Else
          pbBild.BorderStyle = BorderStyle.FixedSingle
        End If
        I += 1
      Next
    End If

    ' Captions are counted separately from images. If the text box for a number is missing, that
    ' caption is skipped and the loop goes on.
    I = 1
    If l_daten.Bildertextliste IsNot Nothing AndAlso l_daten.Bildertextliste.Count > 0 Then
      For Each i_bildertext As String In l_daten.Bildertextliste
        tbBilderText = CType(Me.getBilderText(I), Galnelio.Controls.TextBox)
        If tbBilderText IsNot Nothing Then
          tbBilderText.Text = i_bildertext
        End If
        I += 1
      Next
    End If
  End Sub

  ''' <summary>
  ''' Liefert eine Liste mit enthaltenen PrintRanges
  ''' </summary>
  ''' <returns></returns>
  Public Function getPrintRange() As PrintRange()
    Dim l_liste As New List(Of PrintRange)

    ' A logo page is added only when a logo path has been entered.
    If Not String.IsNullOrEmpty(Me.tbLogoPfad.Text) Then
      l_liste.Add(New Galnelio.PVscout.PrintRangeEigeneSeite())
    End If

    Dim l_bildvorhanden As Boolean = False
    ' Without stored images the result holds at most the logo range, or is an empty array.
    If DruckdatenEigeneSeitenGlobal Is Nothing OrElse DruckdatenEigeneSeitenGlobal.Bilderliste Is Nothing Then
      Return l_liste.ToArray()
    End If
    ' A list that holds only Nothing entries adds no photo range. leseWerte produces such a list
    ' when every picture box is empty.
    For Each i_bild As Bitmap In DruckdatenEigeneSeitenGlobal.Bilderliste
      If Not i_bild Is Nothing Then
        l_bildvorhanden = True
        Exit For
      End If
    Next
    If Not l_bildvorhanden Then
      Return l_liste.ToArray()
    End If

    ' The photo range is built with the ModDruck.AusdruckSW setting. With a logo and one image the
    ' result has two elements.
    l_liste.Add(New Galnelio.PVscout.PrintRangeFotos(ModDruck.AusdruckSW))

    Return l_liste.ToArray()

  End Function

  ''' <summary>
  ''' Ändert die Größe eines Bildes und liefert das neue Bild zurück
  ''' </summary>
  ''' <param name="bild">Image</param>
  ''' <param name="p_zielBreite_px">neue Breite in Pixel</param>
  ''' <param name="p_zielHoehe_px">neue Höhe in Pixel</param>
  ''' <returns></returns>
  Public Function resizeImage(ByVal bild As System.Drawing.Image, ByVal p_zielBreite_px As Integer, ByVal p_zielHoehe_px As Integer) As Bitmap
    ' The whole source image is stretched into the target rectangle, so the aspect ratio is not
    ' kept. For example, 400x200 scaled to 100x100 shrinks the width by 4 and the height by 2.
    Dim retBitmap As New Bitmap(p_zielBreite_px, p_zielHoehe_px)

    Dim retGraphics As Graphics = Graphics.FromImage(retBitmap)
    retGraphics.InterpolationMode = Drawing2D.InterpolationMode.HighQualityBicubic
    retGraphics.SmoothingMode = Drawing2D.SmoothingMode.HighQuality
    retGraphics.PixelOffsetMode = Drawing2D.PixelOffsetMode.HighQuality
    retGraphics.CompositingQuality = Drawing2D.CompositingQuality.HighQuality
    Dim destRect As New Rectangle(0, 0, p_zielBreite_px, p_zielHoehe_px)
    retGraphics.DrawImage(bild, destRect, 0, 0, bild.Width, bild.Height, GraphicsUnit.Pixel)
    ' Only the Graphics object is disposed here. The source image is left alone, and the caller
    ' owns the returned bitmap.
    retGraphics.Dispose()
    Return retBitmap
  End Function
#End Region


#Region "Daten exportieren"
  ''' <summary>
  ''' Liest die Daten ein
  ''' </summary>
  ''' <remarks></remarks>
  Private Sub leseWerte()
    ' A new object is filled, so the previous shared data is not changed until the assignment at
    ' the end.
    Dim l_daten As New DruckdatenEigeneSeiten
    Dim I As Integer
    Dim l_bild As Bitmap
    Dim l_pbbild As Galnelio.Controls.PictureBox
    Dim l_text As String
    Dim tbBilderText As Galnelio.Controls.TextBox

    l_daten.LogoPfad = Me.tbLogoPfad.Text
    l_daten.Freitext = Me.tboBeschreibung.Text
    l_daten.Bilderliste = New List(Of Image)
    l_daten.Bildertextliste = New List(Of String)

    ' Reads up to 16 slots, numbered 1 to 16.
    For I = 0 To 15
      l_pbbild = CType(Me.getBild(I + 1), Galnelio.Controls.PictureBox)
      tbBilderText = CType(Me.getBilderText(I + 1), Galnelio.Controls.TextBox)

      If l_pbbild Is Nothing Then
        Exit For
      End If

      l_bild = Nothing
      If l_pbbild IsNot Nothing Then
        l_bild = l_pbbild.Image
      End If

      ' Empty slots are stored as Nothing so that list positions stay aligned with slot numbers.
      ' This lets initDaten put each image back into the same box.
      l_daten.Bilderliste.Add(l_bild)
      ' A missing caption box stores an empty string, which keeps Bildertextliste the same length
      ' as Bilderliste.
      l_text = String.Empty
      If Not tbBilderText Is Nothing Then
        l_text = tbBilderText.Text
      End If

      l_daten.Bildertextliste.Add(l_text)

    Next

    ' From here on, getPrintRange and initDaten work with the values just read.
    DruckdatenEigeneSeitenGlobal = l_daten

  End Sub
#End Region
End Class
