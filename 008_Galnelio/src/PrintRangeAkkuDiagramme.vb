' Prints the battery storage diagram pictures as a portrait print range of at most four pages.
' Each page gets a header frame and subheadline, then a block of captioned pictures in one or two
' columns, then a legend image at a fixed height. hasMorePages and print share the four page
' flags, and anzahlSeiten estimates from the picture count whether a further page follows.
' m_lastPic carries the last printed picture index from page to page so each page resumes after
' it, and reset restores the flags and this index before a new run.
Imports Galnelio.PVscout
Imports Galnelio.Druck
Imports Galnelio.Sprache

Public Class PrintRangeAkkuDiagramme
    Inherits Galnelio.Druck.PrintRange

    ''' <summary>
    ''' One flag per page, True while that page is still to be printed; print clears them in order
    ''' and reset sets them again, so no more than four pages can come out.
    ''' </summary>
    Private m_Seite1 As Boolean
    Private m_Seite2 As Boolean
    Private m_Seite3 As Boolean
    Private m_Seite4 As Boolean

    Private m_einspaltig As Boolean
    Private m_ScharzWeiß As Boolean

    ''' <summary>
    ''' Index of the last printed picture, kept across pages; 0 makes doPrintBilder start from the
    ''' first picture.
    ''' </summary>
    Private m_lastPic As Integer
    ''' <summary>
    ''' Loaded once in the constructor; Bilderliste and Bildertextliste are read with the same
    ''' index, so the text list must hold at least as many entries as the picture list.
    ''' </summary>
    Private m_druckdaten As DruckdatenEigeneSeiten

    Public ReadOnly Property PrintEngine As Galnelio.PVscout.PrintEngine
        Get
            Return m_PrintEngine
        End Get
    End Property

    ''' <summary>
    ''' Page 1 is always reported, even with no pictures; later pages only while their flag is set
    ''' and the estimate allows them, e.g. 12 pictures in two columns give 2 pages, so page 3 is
    ''' never reported.
    ''' </summary>
    Public Overrides Function hasMorePages() As Boolean
        If m_Seite1 Then
            Return True
        End If
        If m_Seite2 Then
            If anzahlSeiten() > 1 Then
                Return True
            End If
        End If
        If m_Seite3 Then
            If anzahlSeiten() > 2 Then
                Return True
            End If
        End If
        If m_Seite4 Then
            If anzahlSeiten() > 3 Then
                Return True
            End If
        End If

        Return False
    End Function

    Public Overrides Function Landscape() As Boolean
        Return False
    End Function

    Public Overrides Sub Border(ByRef r_borderLeft_mm As Single, ByRef r_borderTop_mm As Single, ByRef r_borderRight_mm As Single, ByRef r_borderBottom_mm As Single)
        m_PrintEngine.DefaultBorder_mm(r_borderLeft_mm, r_borderTop_mm, r_borderRight_mm, r_borderBottom_mm)
    End Sub

    ''' <summary>
    ''' Estimate only: 3 pictures per page in one column, 10 in two; e.g. 7 pictures give 3 pages
    ''' single-column and 1 page two-column; missing data gives 0.
    ''' </summary>
    Private Function anzahlSeiten() As Integer
        If m_druckdaten Is Nothing Then
            Return 0
        End If
        If m_druckdaten.Bilderliste Is Nothing Then
            Return 0
        End If
        If einspaltig() Then
            Return CInt(Math.Ceiling(m_druckdaten.Bilderliste.Count / CDbl(3)))
        Else
            If Not einspaltig() Then
                Return CInt(Math.Ceiling(m_druckdaten.Bilderliste.Count / CDbl(10)))
            End If
        End If
        Return 1
    End Function

    ''' <summary>
    ''' Prints the first pending page and returns False while the estimate shows a further page,
    ''' True on the last one.
    ''' </summary>
    Public Overrides Function print() As Boolean
        Dim rect As RectangleF

        ' -------------------------------------------
        ' Das Layout der Kopfzeile kann hier sehr Einfach angepasst werden.
        ' Es wird nur definiert, was im Kopf stehen soll.
        ' Der Rest wird von der Druckfunktion organisiert.
        ' -------------------------------------------
        rect = PrintEngine.doPrintFrame(True, PrintEngine.isCurrentPageFirstPageInRage, Galnelio.PVscout.PrintEngine.getHauptUeberschriftBySeite(Sprache.getText(25118), PrintEngine.isCurrentPageFirstPageInRage), False, False, Nothing)
        rect.X = PrintEngine.PrintingArea.X
        rect.Width = PrintEngine.PrintingArea.Width
        PrintEngine.doPrintHeadlineSub(True, rect, Sprache.getText(25118))
        ' Leaves 5 units between the subheadline and the first picture.
        rect.Y = rect.Y + 5

        ' -------------------------------------------
        ' BILDER
        ' -------------------------------------------
        If m_Seite1 Then
            ' doPrintFotosSeite returns True every time, so the page flag is cleared after every
            ' printed page.
            If doPrintFotosSeite(rect) Then
                m_Seite1 = False
            End If
            If anzahlSeiten() > 1 Then
                Return False
            Else
                Return True
            End If
        ElseIf m_Seite2 AndAlso anzahlSeiten() > 1 Then
            If doPrintFotosSeite(rect) Then
                m_Seite2 = False
            End If
            If anzahlSeiten() > 2 Then
                Return False
            Else
                Return True
            End If
        ElseIf m_Seite3 AndAlso anzahlSeiten() > 2 Then
            If doPrintFotosSeite(rect) Then
                m_Seite3 = False
            End If
            If anzahlSeiten() > 3 Then
                Return False
            Else
                Return True
            End If
        ElseIf m_Seite4 AndAlso anzahlSeiten() > 3 Then
            If doPrintFotosSeite(rect) Then
                m_Seite4 = False
            End If
            ' Page 4 always ends the range; pictures that did not fit by then are not printed.
            Return True
        End If

        Return False
    End Function

    ''' <summary>
    ''' Must run before the range is printed again, otherwise the cleared flags and the stored
    ''' picture index would carry over.
    ''' </summary>
    Public Overrides Sub reset()
        ' Die in print() modifizierten Zustände wiederherstellen.
        m_Seite1 = True
        m_Seite2 = True
        m_Seite3 = True
        m_Seite4 = True
        m_lastPic = 0
    End Sub

    Public Sub New(ByVal p_ScharzWeiß As Boolean, ByVal p_einspaltig As Boolean)
        MyBase.New()

        m_ScharzWeiß = p_ScharzWeiß

        m_druckdaten = getDruckdatenAkkuDiagramm()

        m_einspaltig = p_einspaltig
    End Sub

    ''' <summary>
    ''' RectangleF is a structure passed ByVal, so the position changes here stay local to this
    ''' page.
    ''' </summary>
    Private Function doPrintFotosSeite(ByVal p_printingArea As RectangleF) As Boolean
        p_printingArea.Y = p_printingArea.Y + 2
        p_printingArea = doPrintBilder(p_printingArea, p_printingArea.Bottom)
        ' The legend is placed at the absolute Y 250, regardless of how far the pictures reached.
        p_printingArea.Y = 250
        ' m_Seite1 is only cleared after this function returns, so the first page keeps Y 250 and
        ' later pages get 252.
        If Not m_Seite1 Then
            p_printingArea.Y = p_printingArea.Y + 2
        End If
        doPrintLegende(p_printingArea, p_printingArea.Bottom)
        Return True
    End Function

    Private Sub doPrintLegende(ByVal p_printingArea As RectangleF, ByVal p_ende As Single)
        Dim legend As Object, dif As Object
        Dim rectLegende As RectangleF

        ' The English legend is the default; only a German UI culture selects the German one.
        legend = My.Resources.PVSpeicherLegende_EN
        If Application.CurrentCulture.TwoLetterISOLanguageName.ToUpper() = "DE" Then
            legend = My.Resources.PVSpeicherLegende_DE
        End If

        ' Scales the legend to the full area width with its aspect ratio kept, e.g. a 400 by 100
        ' image in a width of 170 becomes 170 by 42.5.
        dif = p_printingArea.Width / legend.Width

        ' IIf evaluates both branches, so the black-and-white conversion is computed even when the
        ' colour image is printed.
        rectLegende = New RectangleF(p_printingArea.X, p_printingArea.Y,
                               CSng(dif * legend.Width),
                               CSng(dif * legend.Height))

        ' Sw-Drucker erkennung auf eigene Textbilder
        PrintEngine.doPrintImage(rectLegende,
                                  IIf(ModDruck.AusdruckSW, PrintEngine.getSchwarzWeisBild(legend), legend),
                                  Galnelio.Druck.PrintEngine.Alignment.TopHorizontalCenter, 0)
        rectLegende.Y = rectLegende.Y + (legend.Height / 2 + 3)
    End Sub

    Private Function einspaltig() As Boolean
        Return m_einspaltig
    End Function


    ''' <summary>
    ''' Prints pictures from the one after m_lastPic onward until space runs out and returns the
    ''' area with Y moved below the last full row.
    ''' </summary>
    Private Function doPrintBilder(ByVal p_printingArea As RectangleF, ByVal p_ende As Single) As RectangleF
        Dim imagesMaxWidth As Decimal
        Dim left As Boolean
        Dim x As Integer
        Dim linksStart As Single
        Dim platzFrei As Boolean

        linksStart = p_printingArea.Top
        imagesMaxWidth = Decimal.MinValue
        left = True
        p_printingArea.Y = linksStart

        ' Wie werden sie gebraucht
        If Landscape() Then
            imagesMaxWidth = p_printingArea.Width / 2 - 2.5
        ElseIf einspaltig() Then
            ' 3 in einer spalte
            imagesMaxWidth = p_printingArea.Width
        Else
            ' Two columns share the width with a 5 unit gap, e.g. a width of 170 gives pictures
            ' 82.5 wide.
            imagesMaxWidth = p_printingArea.Width / 2 - 2.5
        End If
        platzFrei = True

        If m_druckdaten Is Nothing Then Return p_printingArea
        If m_druckdaten.Bilderliste Is Nothing Then Return p_printingArea

        For x = 0 To m_druckdaten.Bilderliste.Count - 1
            ' Resumes after the stored index, e.g. with m_lastPic = 5 the loop starts printing at
            ' x = 6.
            If x >= m_lastPic + 1 OrElse m_lastPic = 0 Then
                If m_druckdaten.Bilderliste(x) IsNot Nothing Then
                    ' The space check happens before the next picture, so m_lastPic still names
                    ' the last picture actually printed.
                    If Not platzFrei Then Exit For

                    If einspaltig() Then
                        p_printingArea.Y = p_printingArea.Y + ResizeBildundDruckenLinkesBild(imagesMaxWidth,
                                                                             p_printingArea,
                                                                             m_druckdaten.Bilderliste(x),
                                                                             m_druckdaten.Bildertextliste(x))
                        p_printingArea.Y = p_printingArea.Y + 8
                        ' Stops the page when fewer than 70 units would remain above p_ende for
                        ' another row.
                        If p_printingArea.Y + 70 > p_ende Then
                            platzFrei = False
                        End If
                    ElseIf left Then
                        ' The left picture does not move Y; the row height is taken from the right
                        ' picture alone, and a trailing left picture leaves Y unchanged.
                        ResizeBildundDruckenLinkesBild(imagesMaxWidth,
                                                       p_printingArea,
                                                       m_druckdaten.Bilderliste(x),
                                                       m_druckdaten.Bildertextliste(x))
                        left = False
                    Else
                        p_printingArea.Y = p_printingArea.Y + ResizeBildundDruckenRechtesBild(imagesMaxWidth,
                                                                             p_printingArea,
                                                                             m_druckdaten.Bilderliste(x),
                                                                             m_druckdaten.Bildertextliste(x))
                        left = True
                        p_printingArea.Y = p_printingArea.Y + 8
                        If p_printingArea.Y + 70 > p_ende Then
                            platzFrei = False
                        End If
                    End If

                    m_lastPic = x
                End If
            End If
        Next

        Return p_printingArea
    End Function


    ''' <summary>
    ''' Prints one picture at the area's left edge, scaled to p_maxWidth, with its caption, and
    ''' returns the scaled height; the image must be a Bitmap for the cast below.
    ''' </summary>
    Private Function ResizeBildundDruckenLinkesBild(ByVal p_maxWidth As Decimal, ByVal p_printingArea As RectangleF, ByVal p_Bild As Image, ByVal p_BildText As String) As Single
        Dim bmp As Bitmap
        Dim dif As Object
        Dim rect As RectangleF

        ' Bilder vorskalieren, um x und y verhältnis zu erhalten
        If p_Bild Is Nothing Then
            Return 0
        End If

        Dim myimage As Bitmap = CType(p_Bild, Bitmap)


        ' Crops off the bottom 5% of the picture, e.g. 800 by 600 becomes 800 by 570.
        Dim irect2 = New Rectangle(0, 0, p_Bild.Width, CInt(p_Bild.Height * 0.95))
        bmp = DirectCast(myimage.Clone(irect2, Imaging.PixelFormat.DontCare), Bitmap)

        ' With p_maxWidth 85 and an 800 pixel clip, dif is 0.10625, giving 85 by about 60.6.
        dif = p_maxWidth / bmp.Width
        ' Setup the new area.
        ' Pass the calculated values.
        rect = New RectangleF(p_printingArea.X, p_printingArea.Y, CSng(dif * bmp.Width), CSng(dif * bmp.Height))

        ' Füge das Bild in das gegebene Rechteck ein.
        ' Das Bild wird genau in das Rechteck eingepasst und korrekt werden
        ' die Überschrift gesetzt.
        PrintEngine.doPrintImage(rect, IIf(ModDruck.AusdruckSW, PrintEngine.getSchwarzWeisBild(bmp), bmp), Galnelio.Druck.PrintEngine.Alignment.TopHorizontalCenter, 0)

        ' The caption rectangle starts half the scaled picture height plus 3 below the picture's
        ' top.
        rect.Y = CSng(rect.Y + (dif * bmp.Height / 2 + 3))

        PrintEngine.doPrintText(p_BildText, Style.Font.Druck.getArial10Regular, rect, Galnelio.Druck.PrintEngine.Alignment.TopHorizontalCenter)

        Dim hoehe As Single = CSng(dif * bmp.Height)
        ' The cropped clone belongs to this method and is disposed only after image and caption
        ' are printed.
        bmp.Dispose()
        Return hoehe
    End Function

    ''' <summary>
    ''' Same scaling, cropping and caption as the left picture, but placed in the right column.
    ''' </summary>
    Private Function ResizeBildundDruckenRechtesBild(ByVal p_maxWidth As Decimal, ByVal p_printingArea As RectangleF, ByVal p_Bild As Image, ByVal p_BildText As String) As Single
        Dim bmp As Bitmap
        Dim dif As Object
        Dim rect As RectangleF

        ' Bilder vorskalieren, um x und y verhältnis zu erhalten
        If p_Bild Is Nothing Then
            Return 0
        End If

        Dim myimage As Bitmap = CType(p_Bild, Bitmap)


        Dim irect = New Rectangle(0, 0, p_Bild.Width, CInt(p_Bild.Height * 0.95))
        bmp = DirectCast(myimage.Clone(irect, Imaging.PixelFormat.DontCare), Bitmap)

        ' The right column's X is p_maxWidth + 25 and does not depend on the area's X, e.g. 82.5
        ' gives X = 107.5.
        dif = p_maxWidth / bmp.Width
        ' Setup the new area.
        ' Pass the calculated values.
        rect = New RectangleF(CSng(dif * bmp.Width + 25), p_printingArea.Y, CSng(dif * bmp.Width), CSng(dif * bmp.Height))

        ' Füge das Bild in das gegebene Rechteck ein.
        ' Das Bild wird genau in das Rechteck eingepasst und korrekt werden
        ' die Überschrift gesetzt.
        PrintEngine.doPrintImage(rect, IIf(ModDruck.AusdruckSW, PrintEngine.getSchwarzWeisBild(bmp), bmp), Galnelio.Druck.PrintEngine.Alignment.TopHorizontalCenter, 0)

        rect.Y = CSng(rect.Y + (dif * bmp.Height / 2 + 3))

        PrintEngine.doPrintText(p_BildText, Style.Font.Druck.getArial10Regular, rect, Galnelio.Druck.PrintEngine.Alignment.TopHorizontalCenter)

        Dim hoehe As Single = CSng(dif * bmp.Height)
        bmp.Dispose()
        Return hoehe
    End Function


End Class
