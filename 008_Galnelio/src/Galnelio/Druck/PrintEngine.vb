Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports System.Drawing.Printing

Namespace Galnelio.Druck

  ''' <summary>
  ''' Grundlage des Druckes: hält die Liste der Druckbereiche (PrintRange), führt Seite für Seite
  ''' durch sie hindurch und zeichnet in Millimetern auf die Graphics der aktuellen Seite (Drucker,
  ''' Vorschau oder Seitenbild für die PDF-Ausgabe).
  ''' </summary>
  Public MustInherit Class PrintEngine

    ''' <summary>
    ''' Lage eines Textes oder Bildes im Rechteck. Gleiche Lagen stehen unter mehreren Namen.
    ''' </summary>
    Public Enum Alignment
      LinksOben = 0
      MitteOben = 1
      RechtsOben = 2
      LinksMitte = 3
      Mitte = 4
      RechtsMitte = 5
      LinksUnten = 6
      MitteUnten = 7
      RechtsUnten = 8

      oben_links = LinksOben
      links = LinksOben
      Left = LinksOben
      TopLeft = LinksOben
      AlignLeft = LinksOben
      TopHorizontalCenter = MitteOben
      oben_rechts = RechtsOben
      Right = RechtsOben
      topRight = RechtsOben
      spalterechts = RechtsOben
      NachRechts = RechtsOben
      AlignRight = RechtsOben
      MiddleLeft = LinksMitte
      LeftMiddle = LinksMitte
      LEFT_VCENTER = LinksMitte
      Middle = Mitte
      MiddleCenter = Mitte
      Center = Mitte
      centerMiddle = Mitte
      Zentriert = Mitte
      CENTERED = Mitte
      MittezuMitte = Mitte
      AlignCenter = Mitte
      RIGHT_VCENTER = RechtsMitte
      unten_links = LinksUnten
      leftBottom = LinksUnten
      bottomLeft = LinksUnten
      AlignLeftBottom = LinksUnten
      AlignCenterBottom = MitteUnten
      BottomCenter = MitteUnten
      BottomRight = RechtsUnten
      RightBottom = RechtsUnten
    End Enum

    Public Delegate Function delegateGetTextByTextKey(ByVal p_TextKey As String) As String
    Public Delegate Function delegateGetTextByTextNumber(ByVal p_TextNumber As Integer) As String

    Protected m_funcGetTextByTextKey As delegateGetTextByTextKey
    Protected m_funcGetTextByTextNumber As delegateGetTextByTextNumber

    Private m_LicensedVersion As Boolean

    ''' <summary>Zeichenfläche der aktuellen Seite, Einheit Millimeter.</summary>
    Protected m_g As Graphics

    Protected m_currentPage As Integer
    Protected m_currentPageInRange As Integer
    Protected m_countPages As Integer

    Protected m_borderLeft_mm As Single
    Protected m_borderTop_mm As Single
    Protected m_borderRight_mm As Single
    Protected m_borderBottom_mm As Single
    Protected m_PaperSizeHorizontal_mm As Single = 210
    Protected m_PaperSizeVertical_mm As Single = 297

    Private m_ListPageRanges As New List(Of PrintRange)
    Private m_indexRange As Integer
    Private m_PrintInProgess As Boolean
    Private m_PrintToImage As PrintToImage

    ''' <summary>Auflösung der Seitenbilder für Seitenzählung und PDF.</summary>
    Private Const c_BildDpi As Single = 150

    Public Sub New(ByVal p_LicensedVersion As Boolean, ByVal p_funcGetTextByTextKey As delegateGetTextByTextKey, ByVal p_funcGetTextByTextNumber As delegateGetTextByTextNumber)
      m_LicensedVersion = p_LicensedVersion
      m_funcGetTextByTextKey = p_funcGetTextByTextKey
      m_funcGetTextByTextNumber = p_funcGetTextByTextNumber
      DefaultBorder_mm(m_borderLeft_mm, m_borderTop_mm, m_borderRight_mm, m_borderBottom_mm)
    End Sub

#Region "Eigenschaften"

    Public ReadOnly Property LicensedVersion() As Boolean
      Get
        Return m_LicensedVersion
      End Get
    End Property

    Public ReadOnly Property Graphics() As Graphics
      Get
        Return m_g
      End Get
    End Property

    Public ReadOnly Property PrintInProgess() As Boolean
      Get
        Return m_PrintInProgess
      End Get
    End Property

    Public Property PrintToImage() As PrintToImage
      Get
        Return m_PrintToImage
      End Get
      Set(ByVal value As PrintToImage)
        m_PrintToImage = value
      End Set
    End Property

    Public ReadOnly Property ListPageRages() As List(Of PrintRange)
      Get
        Return m_ListPageRanges
      End Get
    End Property

    ''' <summary>
    ''' Querformat des gerade druckenden Bereichs.
    ''' </summary>
    Public ReadOnly Property Landscape() As Boolean
      Get
        Return CurrentRange IsNot Nothing AndAlso CurrentRange.Landscape()
      End Get
    End Property

    ''' <summary>
    ''' Bedruckbarer Bereich der Seite in mm: Papier ohne die Ränder.
    ''' </summary>
    Public ReadOnly Property PrintingArea() As RectangleF
      Get
        Return New RectangleF(m_borderLeft_mm, m_borderTop_mm, PaperWidth_mm - m_borderLeft_mm - m_borderRight_mm, PaperHeight_mm - m_borderTop_mm - m_borderBottom_mm)
      End Get
    End Property

    Private ReadOnly Property PaperWidth_mm() As Single
      Get
        Return CSng(IIf(Landscape, m_PaperSizeVertical_mm, m_PaperSizeHorizontal_mm))
      End Get
    End Property

    Private ReadOnly Property PaperHeight_mm() As Single
      Get
        Return CSng(IIf(Landscape, m_PaperSizeHorizontal_mm, m_PaperSizeVertical_mm))
      End Get
    End Property

    Private ReadOnly Property CurrentRange() As PrintRange
      Get
        If m_indexRange >= 0 AndAlso m_indexRange < m_ListPageRanges.Count Then
          Return m_ListPageRanges(m_indexRange)
        End If
        Return Nothing
      End Get
    End Property

#End Region

#Region "Seiten und Bereiche"

    Public Sub addPrintRage(ByVal p_PrintRange As PrintRange)
      If p_PrintRange Is Nothing Then Return
      p_PrintRange.setPrintEngine(Me)
      m_ListPageRanges.Add(p_PrintRange)
    End Sub

    Public Sub addPrintRage(ByVal p_PrintRanges() As PrintRange)
      If p_PrintRanges Is Nothing Then Return
      For Each range As PrintRange In p_PrintRanges
        addPrintRage(range)
      Next
    End Sub

    Public Sub setPrintRange(ByVal p_PrintRanges() As PrintRange)
      m_ListPageRanges.Clear()
      For Each range As PrintRange In p_PrintRanges
        addPrintRage(range)
      Next
    End Sub

    Public Function getCurrentPage() As Integer
      Return m_currentPage
    End Function

    Public Function getCurrentPageInRage() As Integer
      Return m_currentPageInRange
    End Function

    Public Function isCurrentPageFirstPageInRage() As Boolean
      Return m_currentPageInRange = 1
    End Function

    ''' <summary>
    ''' Anzahl aller Seiten des Auftrags (vor dem Druck gezählt).
    ''' </summary>
    Public ReadOnly Property TotalPages() As Integer
      Get
        Return m_countPages
      End Get
    End Property

    Protected Sub substractCurrentPage()
      m_currentPage = m_currentPage - 1
    End Sub

    Protected Sub substractCurrentPageInRange()
      m_currentPageInRange = m_currentPageInRange - 1
    End Sub

    ''' <summary>
    ''' Standardränder einer Seite in mm.
    ''' </summary>
    Public Sub DefaultBorder_mm(ByRef r_borderLeft_mm As Single, ByRef r_borderTop_mm As Single, ByRef r_borderRight_mm As Single, ByRef r_borderBottom_mm As Single)
      r_borderLeft_mm = 20
      r_borderTop_mm = 10
      r_borderRight_mm = 10
      r_borderBottom_mm = 10
    End Sub

    ''' <summary>
    ''' Beginnt den Auftrag: erster Bereich mit Seiten, Zähler auf 0.
    ''' </summary>
    Private Sub beginneAuftrag()
      m_currentPage = 0
      m_indexRange = 0
      m_currentPageInRange = 0
      If m_ListPageRanges.Count > 0 Then m_ListPageRanges(0).reset()
      sucheBereichMitSeiten()
    End Sub

    ''' <summary>
    ''' Geht zum nächsten Bereich, solange der aktuelle keine Seiten mehr hat. Jeder neue Bereich
    ''' wird zurückgesetzt und beginnt mit Seite 1.
    ''' </summary>
    Private Sub sucheBereichMitSeiten()
      While m_indexRange < m_ListPageRanges.Count AndAlso Not m_ListPageRanges(m_indexRange).hasMorePages()
        m_indexRange = m_indexRange + 1
        m_currentPageInRange = 0
        If m_indexRange < m_ListPageRanges.Count Then m_ListPageRanges(m_indexRange).reset()
      End While
    End Sub

    Private Function hatNochSeiten() As Boolean
      Return m_indexRange < m_ListPageRanges.Count
    End Function

    ''' <summary>
    ''' Druckt eine Seite des aktuellen Bereichs auf p_g (Einheit wird auf mm gesetzt) und gibt
    ''' zurück, ob weitere Seiten folgen.
    ''' </summary>
    Private Function druckeSeite(ByVal p_g As Graphics) As Boolean
      Dim range As PrintRange = CurrentRange
      If range Is Nothing Then Return False

      m_g = p_g
      m_g.PageUnit = GraphicsUnit.Millimeter
      m_g.SmoothingMode = SmoothingMode.AntiAlias
      range.Border(m_borderLeft_mm, m_borderTop_mm, m_borderRight_mm, m_borderBottom_mm)
      m_currentPage = m_currentPage + 1
      m_currentPageInRange = m_currentPageInRange + 1

      ' Ob weitere Seiten folgen, meldet der Bereich über hasMorePages, nicht über print().
      range.print()
      If range.shouldPrintInformationOnTheLeftBottom() Then
        printInformationOnLeftBottom(Nothing, range.addInformationOnTheLeftBottom())
      End If
      m_g.ResetTransform()

      sucheBereichMitSeiten()
      Return hatNochSeiten()
    End Function

    ''' <summary>
    ''' Neues leeres Seitenbild in der Größe der nächsten Seite (weiß, 150 dpi).
    ''' </summary>
    Private Function erzeugeSeitenbild() As Bitmap
      Dim bmp As New Bitmap(CInt(PaperWidth_mm / 25.4F * c_BildDpi), CInt(PaperHeight_mm / 25.4F * c_BildDpi))
      bmp.SetResolution(c_BildDpi, c_BildDpi)
      Using g As Graphics = System.Drawing.Graphics.FromImage(bmp)
        g.Clear(Color.White)
      End Using
      Return bmp
    End Function

    ''' <summary>
    ''' Druckt den ganzen Auftrag in Seitenbilder. Mit p_Behalten werden die Bilder zurückgegeben,
    ''' sonst nur gezählt.
    ''' </summary>
    Private Function druckeInBilder(ByVal p_Behalten As Boolean) As List(Of Image)
      Dim bilder As New List(Of Image)
      Dim weiter As Boolean
      beginneAuftrag()
      weiter = hatNochSeiten()
      While weiter
        Dim bmp As Bitmap = erzeugeSeitenbild()
        Using g As Graphics = System.Drawing.Graphics.FromImage(bmp)
          weiter = druckeSeite(g)
        End Using
        If p_Behalten Then
          bilder.Add(bmp)
        Else
          bilder.Add(Nothing)
          bmp.Dispose()
        End If
      End While
      m_g = Nothing
      Return bilder
    End Function

    ''' <summary>
    ''' Zählt die Seiten des Auftrags, indem er einmal in Seitenbilder gedruckt wird.
    ''' </summary>
    Private Sub zaehleSeiten()
      m_countPages = druckeInBilder(False).Count
    End Sub

    ''' <summary>
    ''' Druckt die Bereiche als Seitenbilder in PrintToImage (für die PDF-Ausgabe). Gibt den
    ''' Druckernamen zurück.
    ''' </summary>
    Public Function startPrintingPDF(ByVal p_Icon As Object, ByVal p_DocumentName As String, ByVal p_checkVorschau As Boolean, ByVal p_Preview As Boolean, ByVal p_Printer As String, ByVal p_InvertScrolling As Boolean, ByVal p_PrintDialog As Boolean) As Object
      m_PrintInProgess = True
      Try
        zaehleSeiten()
        If m_PrintToImage Is Nothing Then m_PrintToImage = New PrintToImage()
        m_PrintToImage.BilderListe.AddRange(druckeInBilder(True))
      Finally
        m_PrintInProgess = False
      End Try
      Return p_Printer
    End Function

    ''' <summary>
    ''' Druckt die Bereiche über ein PrintDocument: mit p_Preview in die Seitenvorschau, sonst auf
    ''' den Drucker p_Printer (Nothing: Standarddrucker). Gibt den Druckernamen zurück.
    ''' </summary>
    Public Function startPrinting(ByVal p_Icon As Object, ByVal p_DocumentName As String, ByVal p_checkVorschau As Boolean, ByVal p_Preview As Boolean, ByVal p_Printer As String, ByVal p_InvertScrolling As Boolean, ByVal p_PrintDialog As Boolean) As Object
      Dim doc As New PrintDocument()
      Dim druckerName As String = p_Printer

      doc.DocumentName = p_DocumentName
      If Not String.IsNullOrEmpty(p_Printer) Then doc.PrinterSettings.PrinterName = p_Printer

      AddHandler doc.BeginPrint, Sub(sender As Object, e As PrintEventArgs)
                                   m_PrintInProgess = True
                                   zaehleSeiten()
                                   beginneAuftrag()
                                 End Sub
      AddHandler doc.QueryPageSettings, Sub(sender As Object, e As QueryPageSettingsEventArgs)
                                          e.PageSettings.Landscape = Landscape
                                        End Sub
      AddHandler doc.PrintPage, Sub(sender As Object, e As PrintPageEventArgs)
                                  e.HasMorePages = druckeSeite(e.Graphics)
                                End Sub
      AddHandler doc.EndPrint, Sub(sender As Object, e As PrintEventArgs)
                                 m_PrintInProgess = False
                                 m_g = Nothing
                               End Sub

      If p_Preview Then
        Using dlg As New PrintPreviewDialog()
          dlg.Document = doc
          If TypeOf p_Icon Is Icon Then dlg.Icon = DirectCast(p_Icon, Icon)
          dlg.ShowDialog()
        End Using
      Else
        doc.Print()
      End If
      druckerName = doc.PrinterSettings.PrinterName
      Return druckerName
    End Function

    ''' <summary>
    ''' Startet den Druck der gesetzten Bereiche (Vorschau oder Drucker).
    ''' </summary>
    Public Function Start(ByVal p_Icon As Object, ByVal p_Printer As String, ByVal p_checkVorschau As Boolean, ByVal p_Preview As Boolean, ByVal p_PrintDialog As Boolean, ByVal p_LastPageSettings As Boolean, ByVal p_x As Boolean) As Object
      Return startPrinting(p_Icon, String.Empty, p_checkVorschau, p_Preview, p_Printer, False, p_PrintDialog)
    End Function

#End Region

#Region "Texte"

    ''' <summary>
    ''' Text zum Textschlüssel über die Sprachfunktion; ohne sie der Schlüssel selbst.
    ''' </summary>
    Public Overridable Function getText(ByVal p_TextKey As String) As String
      If m_funcGetTextByTextKey Is Nothing Then Return p_TextKey
      Return m_funcGetTextByTextKey(p_TextKey)
    End Function

    ''' <summary>
    ''' Text zur Textnummer über die Sprachfunktion; ohne sie die Nummer als Text.
    ''' </summary>
    Public Overridable Function getText(ByVal p_TextNumber As Integer) As String
      If m_funcGetTextByTextNumber Is Nothing Then Return p_TextNumber.ToString
      Return m_funcGetTextByTextNumber(p_TextNumber)
    End Function

#End Region

#Region "Rahmen (von den Ableitungen bestimmt)"

    Public MustOverride Function doPrintFrame(ByVal p_auchDrucken As Boolean, ByVal p_DruckeAuchAnwenderInformationen As Boolean, _
        Optional ByVal p_HauptUeberschrift As String = "", Optional ByVal p_ExtraInfos As Boolean = False, Optional ByVal p_ForceBanner As Boolean = False, _
            Optional ByVal p_akutelleDZ As Global.Galnelio.Dachzeichnung.Data.Dachzeichnung = Nothing) As RectangleF

    Public Overridable Function doPrintFooter(Optional ByVal p_WirtDiagramm As Boolean = False) As RectangleF
      Return PrintingArea
    End Function

    ''' <summary>
    ''' Schreibt Angaben in den linken Rand; die Grundlage schreibt nichts.
    ''' </summary>
    Public Overridable Sub printInformationOnLeftBottom(ByVal p_strInformation As String, ByVal p_add As Boolean)
    End Sub

#End Region

#Region "Zeichnen"

    ''' <summary>
    ''' Zeichenformat zur Lage: waagrecht und senkrecht.
    ''' </summary>
    Public Shared Function getStringFormat(ByVal p_Alignment As Alignment) As StringFormat
      Dim format As New StringFormat()
      Dim wert As Integer = CInt(p_Alignment)
      Select Case wert Mod 3
        Case 0 : format.Alignment = StringAlignment.Near
        Case 1 : format.Alignment = StringAlignment.Center
        Case Else : format.Alignment = StringAlignment.Far
      End Select
      Select Case wert \ 3
        Case 0 : format.LineAlignment = StringAlignment.Near
        Case 1 : format.LineAlignment = StringAlignment.Center
        Case Else : format.LineAlignment = StringAlignment.Far
      End Select
      Return format
    End Function

    ''' <summary>
    ''' Rechteck zum Text: ein Rechteck der Höhe 0 wächst mit dem Text nach unten.
    ''' </summary>
    Private Function textRechteck(ByVal p_text As String, ByVal p_font As Font, ByVal p_rect As RectangleF) As RectangleF
      If p_rect.Height <= 0 Then
        p_rect.Height = MeasureString(p_text, p_font, p_rect.Width).Height
      End If
      Return p_rect
    End Function

    Public Sub doPrintText(ByVal p_text As String, ByVal p_font As Font, ByVal p_rect As RectangleF, ByVal p_Alignment As Alignment)
      doPrintText(p_text, p_font, Brushes.Black, p_rect, p_Alignment)
    End Sub

    Public Sub doPrintText(ByVal p_text As String, ByVal p_font As Font, ByVal p_brush As Brush, ByVal p_rect As RectangleF, ByVal p_Alignment As Alignment)
      If m_g Is Nothing OrElse String.IsNullOrEmpty(p_text) OrElse p_font Is Nothing Then Return
      zeichneText(p_text, p_font, p_brush, textRechteck(p_text, p_font, p_rect), getStringFormat(p_Alignment))
    End Sub

    Public Sub doPrintText(ByVal p_text As String, ByVal p_font As Font, ByVal p_rect As RectangleF, ByVal p_format As StringFormat)
      If m_g Is Nothing OrElse String.IsNullOrEmpty(p_text) OrElse p_font Is Nothing Then Return
      zeichneText(p_text, p_font, Brushes.Black, textRechteck(p_text, p_font, p_rect), p_format)
    End Sub

    Public Sub doPrintText(ByVal p_text As String, ByVal p_font As Font, ByVal p_brush As Brush, ByVal p_rect As RectangleF, ByVal p_format As StringFormat)
      If m_g Is Nothing OrElse String.IsNullOrEmpty(p_text) OrElse p_font Is Nothing Then Return
      zeichneText(p_text, p_font, p_brush, textRechteck(p_text, p_font, p_rect), p_format)
    End Sub

    ''' <summary>Schreibt p_text mit p_format in das Rechteck, wie doPrintText.</summary>
    Public Sub doPrintString(ByVal p_text As String, ByVal p_font As Font, ByVal p_rect As RectangleF, ByVal p_format As StringFormat)
      doPrintText(p_text, p_font, p_rect, p_format)
    End Sub

    ''' <summary>Die Größe, die p_text in p_font braucht, wie MeasureString.</summary>
    Public Function LineSize(ByVal p_text As String, ByVal p_font As Font) As SizeF
      Return MeasureString(p_text, p_font)
    End Function

    ''' <summary>
    ''' Druckt den Text und gibt seine Größe zurück.
    ''' </summary>
    Public Function doPrintTextAndMeasure(ByVal p_text As String, ByVal p_font As Font, ByVal p_brush As Brush, ByVal p_rect As RectangleF, ByVal p_Alignment As Alignment) As SizeF
      doPrintText(p_text, p_font, p_brush, p_rect, p_Alignment)
      Return MeasureString(p_text, p_font, p_rect.Width)
    End Function

    Public Function doPrintTextAndMeasure(ByVal p_text As String, ByVal p_font As Font, ByVal p_rect As RectangleF, ByVal p_format As StringFormat) As SizeF
      doPrintText(p_text, p_font, p_rect, p_format)
      Return MeasureString(p_text, p_font, p_rect.Width)
    End Function

    ''' <summary>
    ''' Größe des Textes in mm. Ohne Seite wird auf einer Hilfsfläche gemessen.
    ''' </summary>
    Public Function MeasureString(ByVal p_text As String, ByVal p_font As Font) As SizeF
      Return MeasureString(p_text, p_font, 0)
    End Function

    ''' <summary>
    ''' Größe des Textes in mm, umgebrochen auf p_width mm (0: ohne Umbruch).
    ''' </summary>
    Public Function MeasureString(ByVal p_text As String, ByVal p_font As Font, ByVal p_width As Single) As SizeF
      Dim groesse As SizeF
      If String.IsNullOrEmpty(p_text) OrElse p_font Is Nothing Then Return SizeF.Empty
      If m_g IsNot Nothing AndAlso Not (s_Mono AndAlso m_g.PageUnit = GraphicsUnit.Millimeter) Then
        Return misst(m_g, p_text, p_font, p_width)
      End If
      Using bmp As New Bitmap(1, 1)
        Using g As Graphics = System.Drawing.Graphics.FromImage(bmp)
          If s_Mono Then
            ' Mono misst nicht in der Seiteneinheit: gemessen wird mit einer Schrift, deren Pixel
            ' ein Zehntel Millimeter sind.
            g.PageUnit = GraphicsUnit.Pixel
            groesse = misst(g, p_text, schriftInMillimeter(p_font, 10), p_width * 10)
            Return New SizeF(groesse.Width / 10, groesse.Height / 10)
          End If
          g.PageUnit = GraphicsUnit.Millimeter
          Return misst(g, p_text, p_font, p_width)
        End Using
      End Using
    End Function

    ''' <summary>
    ''' Mono (libgdiplus) zeichnet Text ohne die Seiteneinheit mm: dort wird der Text in Pixeln
    ''' mit einer auf mm umgerechneten Schrift über die Welttransformation gezeichnet.
    ''' </summary>
    Private Shared ReadOnly s_Mono As Boolean = Type.GetType("Mono.Runtime") IsNot Nothing

    Private Shared Function schriftInMillimeter(ByVal p_font As Font, ByVal p_faktor As Single) As Font
      Return New Font(p_font.FontFamily, p_font.SizeInPoints * 25.4F / 72.0F * p_faktor, p_font.Style, GraphicsUnit.Pixel)
    End Function

    Private Sub zeichneText(ByVal p_text As String, ByVal p_font As Font, ByVal p_brush As Brush, ByVal p_rect As RectangleF, ByVal p_format As StringFormat)
      If Not (s_Mono AndAlso m_g.PageUnit = GraphicsUnit.Millimeter) Then
        m_g.DrawString(p_text, p_font, p_brush, p_rect, p_format)
        Return
      End If
      ' libgdiplus lays out nothing in a rectangle wider than its layout width can hold (the block print's
      ' 9999999 mm); such a width is drawn as no width, unbroken, as GDI+ draws it.
      If p_rect.Width > 10000 Then p_rect.Width = 0
      zeichneInPixeln(Sub() m_g.DrawString(p_text, schriftInMillimeter(p_font, 1), p_brush, p_rect, p_format))
    End Sub

    ''' <summary>Zeichnet unter Mono in Pixeln über die auf mm skalierte Welttransformation, danach wieder in mm.</summary>
    Private Sub zeichneInPixeln(ByVal p_zeichnen As Action)
      Dim state As Drawing2D.GraphicsState = m_g.Save()
      m_g.PageUnit = GraphicsUnit.Pixel
      m_g.ScaleTransform(m_g.DpiX / 25.4F, m_g.DpiY / 25.4F, MatrixOrder.Append)
      p_zeichnen()
      m_g.Restore(state)
      m_g.PageUnit = GraphicsUnit.Millimeter
    End Sub

    Private Shared Function misst(ByVal p_g As Graphics, ByVal p_text As String, ByVal p_font As Font, ByVal p_width As Single) As SizeF
      If p_width > 0 Then
        Return p_g.MeasureString(p_text, p_font, New SizeF(p_width, Single.MaxValue))
      End If
      Return p_g.MeasureString(p_text, p_font)
    End Function

    Public Sub doPrintLine(ByVal p_pen As Pen, ByVal p_x1 As Single, ByVal p_y1 As Single, ByVal p_x2 As Single, ByVal p_y2 As Single)
      If m_g Is Nothing Then Return
      m_g.DrawLine(p_pen, p_x1, p_y1, p_x2, p_y2)
    End Sub

    Public Sub doPrintLine(ByVal p_pen As Pen, ByVal p_pt1 As PointF, ByVal p_pt2 As PointF)
      doPrintLine(p_pen, p_pt1.X, p_pt1.Y, p_pt2.X, p_pt2.Y)
    End Sub

    Public Sub doPrintRectangle(ByVal p_pen As Pen, ByVal p_x As Single, ByVal p_y As Single, ByVal p_width As Single, ByVal p_height As Single)
      If m_g Is Nothing Then Return
      m_g.DrawRectangle(p_pen, p_x, p_y, p_width, p_height)
    End Sub

    Public Sub doPrintRectangle(ByVal p_pen As Pen, ByVal p_rect As RectangleF)
      doPrintRectangle(p_pen, p_rect.X, p_rect.Y, p_rect.Width, p_rect.Height)
    End Sub

    Public Sub doPrintRectangle(ByVal p_brush As Brush, ByVal p_x As Single, ByVal p_y As Single, ByVal p_width As Single, ByVal p_height As Single)
      If m_g Is Nothing Then Return
      m_g.FillRectangle(p_brush, p_x, p_y, p_width, p_height)
    End Sub

    Public Sub doPrintRectangle(ByVal p_brush As Brush, ByVal p_rect As RectangleF)
      doPrintRectangle(p_brush, p_rect.X, p_rect.Y, p_rect.Width, p_rect.Height)
    End Sub

    ''' <summary>Füllt das Rechteck mit p_brush und zieht seinen Rand mit p_pen.</summary>
    Public Sub doPrintRectangle(ByVal p_brush As Brush, ByVal p_pen As Pen, ByVal p_rect As RectangleF)
      doPrintRectangle(p_brush, p_rect)
      doPrintRectangle(p_pen, p_rect)
    End Sub

    Public Sub doPrintFillRectangle(ByVal p_brush As Brush, ByVal p_rect As RectangleF)
      doPrintRectangle(p_brush, p_rect)
    End Sub

    Public Sub doPrintEllipse(ByVal p_pen As Pen, ByVal p_x As Single, ByVal p_y As Single, ByVal p_width As Single, ByVal p_height As Single)
      If m_g Is Nothing Then Return
      m_g.DrawEllipse(p_pen, p_x, p_y, p_width, p_height)
    End Sub

    Public Sub doPrintEllipse(ByVal p_pen As Pen, ByVal p_rect As RectangleF)
      doPrintEllipse(p_pen, p_rect.X, p_rect.Y, p_rect.Width, p_rect.Height)
    End Sub

    Public Sub doPrintEllipse(ByVal p_brush As Brush, ByVal p_x As Single, ByVal p_y As Single, ByVal p_width As Single, ByVal p_height As Single)
      If m_g Is Nothing Then Return
      m_g.FillEllipse(p_brush, p_x, p_y, p_width, p_height)
    End Sub

    Public Sub doPrintEllipse(ByVal p_brush As Brush, ByVal p_rect As RectangleF)
      doPrintEllipse(p_brush, p_rect.X, p_rect.Y, p_rect.Width, p_rect.Height)
    End Sub

    Public Sub doPrintCircle(ByVal p_pen As Pen, ByVal p_x As Single, ByVal p_y As Single, ByVal p_width As Single, ByVal p_height As Single)
      doPrintEllipse(p_pen, p_x, p_y, p_width, p_height)
    End Sub

    Public Sub doPrintCircle(ByVal p_pen As Pen, ByVal p_rect As RectangleF)
      doPrintEllipse(p_pen, p_rect)
    End Sub

    Public Sub doFillCircle(ByVal p_brush As Brush, ByVal p_x As Single, ByVal p_y As Single, ByVal p_width As Single, ByVal p_height As Single)
      doPrintEllipse(p_brush, p_x, p_y, p_width, p_height)
    End Sub

    Public Sub doFillCircle(ByVal p_brush As Brush, ByVal p_rect As RectangleF)
      doPrintEllipse(p_brush, p_rect)
    End Sub

    Public Sub doPrintArc(ByVal p_pen As Pen, ByVal p_x As Single, ByVal p_y As Single, ByVal p_width As Single, ByVal p_height As Single, ByVal p_startAngle As Single, ByVal p_sweepAngle As Single)
      If m_g Is Nothing Then Return
      m_g.DrawArc(p_pen, p_x, p_y, p_width, p_height, p_startAngle, p_sweepAngle)
    End Sub

    Public Sub doPrintPolyGon(ByVal p_pen As Pen, ByVal p_points() As PointF)
      If m_g Is Nothing OrElse p_points Is Nothing OrElse p_points.Length < 2 Then Return
      m_g.DrawPolygon(p_pen, p_points)
    End Sub

    Public Sub doPrintPolyGon(ByVal p_brush As Brush, ByVal p_points() As PointF)
      If m_g Is Nothing OrElse p_points Is Nothing OrElse p_points.Length < 3 Then Return
      m_g.FillPolygon(p_brush, p_points)
    End Sub

    Public Sub doPrintCurve(ByVal p_pen As Pen, ByVal p_points() As PointF)
      If m_g Is Nothing OrElse p_points Is Nothing OrElse p_points.Length < 2 Then Return
      m_g.DrawCurve(p_pen, p_points)
    End Sub

    Public Sub DrawPath(ByVal p_pen As Pen, ByVal p_path As GraphicsPath)
      If m_g Is Nothing OrElse p_path Is Nothing Then Return
      m_g.DrawPath(p_pen, p_path)
    End Sub

    Public Sub FillPath(ByVal p_brush As Brush, ByVal p_path As GraphicsPath)
      If m_g Is Nothing OrElse p_path Is Nothing Then Return
      m_g.FillPath(p_brush, p_path)
    End Sub

    Public Sub FillRegion(ByVal p_brush As Brush, ByVal p_region As Region)
      If m_g Is Nothing OrElse p_region Is Nothing Then Return
      If Not (s_Mono AndAlso m_g.PageUnit = GraphicsUnit.Millimeter) Then
        m_g.FillRegion(p_brush, p_region)
        Return
      End If
      ' Mono füllt eine zusammengesetzte Region ohne die Seiteneinheit mm: in Pixeln über die Welttransformation, wie zeichneText.
      zeichneInPixeln(Sub() m_g.FillRegion(p_brush, p_region))
    End Sub

    Public Sub doPrintRegion(ByVal p_brush As Brush, ByVal p_region As Region)
      FillRegion(p_brush, p_region)
    End Sub

    ''' <summary>
    ''' Zeichnet das Bild in das Rechteck (mm), Seitenverhältnis gewahrt, nach der Lage ausgerichtet
    ''' und um p_Drehung Grad um die Mitte gedreht.
    ''' </summary>
    Public Sub doPrintImage(ByVal p_rect As RectangleF, ByVal p_image As Image, ByVal p_Alignment As Alignment, ByVal p_Drehung As Single)
      If m_g Is Nothing OrElse p_image Is Nothing OrElse p_image.Width = 0 OrElse p_image.Height = 0 Then Return
      Dim faktor As Single = Math.Min(p_rect.Width / p_image.Width, CSng(IIf(p_rect.Height > 0, p_rect.Height / p_image.Height, p_rect.Width / p_image.Width)))
      Dim breite As Single = p_image.Width * faktor
      Dim hoehe As Single = p_image.Height * faktor
      Dim freiHoehe As Single = CSng(IIf(p_rect.Height > 0, p_rect.Height, hoehe))
      Dim wert As Integer = CInt(p_Alignment)
      Dim x As Single = p_rect.X + (p_rect.Width - breite) * (wert Mod 3) / 2.0F
      Dim y As Single = p_rect.Y + (freiHoehe - hoehe) * (wert \ 3) / 2.0F
      Dim state As Drawing2D.GraphicsState = m_g.Save()
      If p_Drehung <> 0 Then
        m_g.TranslateTransform(x + breite / 2, y + hoehe / 2)
        m_g.RotateTransform(p_Drehung)
        m_g.TranslateTransform(-(x + breite / 2), -(y + hoehe / 2))
      End If
      m_g.DrawImage(p_image, x, y, breite, hoehe)
      m_g.Restore(state)
    End Sub

    ''' <summary>
    ''' Zeichnet das Bild in das Rechteck, Seitenverhältnis gewahrt, oben links.
    ''' </summary>
    Public Sub doPrintImage(ByVal p_image As Image, ByVal p_rect As RectangleF)
      doPrintImage(p_rect, p_image, Alignment.LinksOben, 0)
    End Sub

    Public Sub doPrintImage(ByVal p_image As Image, ByVal p_x As Single, ByVal p_y As Single, ByVal p_width As Single, ByVal p_height As Single)
      If m_g Is Nothing OrElse p_image Is Nothing Then Return
      m_g.DrawImage(p_image, p_x, p_y, p_width, p_height)
    End Sub

    Public Sub TranslateTransform(ByVal p_dx As Single, ByVal p_dy As Single)
      If m_g Is Nothing Then Return
      m_g.TranslateTransform(p_dx, p_dy)
    End Sub

    Public Sub RotateTransform(ByVal p_angle As Single)
      If m_g Is Nothing Then Return
      m_g.RotateTransform(p_angle)
    End Sub

    ''' <summary>Die Standardränder der Seite, wie DefaultBorder_mm.</summary>
    Public Sub doGetDefaultBorder(ByRef r_borderLeft_mm As Single, ByRef r_borderTop_mm As Single, ByRef r_borderRight_mm As Single, ByRef r_borderBottom_mm As Single)
      DefaultBorder_mm(r_borderLeft_mm, r_borderTop_mm, r_borderRight_mm, r_borderBottom_mm)
    End Sub

    ''' <summary>Der Bereich ohne das Gedruckte links/oben, wie transformRectangleF.</summary>
    Public Function verkleinereBereich(ByVal p_rect As RectangleF, ByVal p_dx As Single, ByVal p_dy As Single) As RectangleF
      Return transformRectangleF(p_rect, p_dx, p_dy)
    End Function

    ''' <summary>Schreibt p_text in der Farbe p_color in das Rechteck, wie doPrintText.</summary>
    Public Sub TextRectangle(ByVal p_text As String, ByVal p_font As Font, ByVal p_color As Color, ByVal p_rect As RectangleF, ByVal p_Alignment As Alignment)
      Using p_brush As New SolidBrush(p_color)
        doPrintText(p_text, p_font, p_brush, p_rect, p_Alignment)
      End Using
    End Sub

    ''' <summary>
    ''' Verschiebt das Rechteck um p_dx/p_dy nach rechts/unten und verkleinert es um dasselbe.
    ''' </summary>
    Public Function transformRectangleF(ByVal p_rect As RectangleF, ByVal p_dx As Single, ByVal p_dy As Single) As RectangleF
      Return New RectangleF(p_rect.X + p_dx, p_rect.Y + p_dy, p_rect.Width - p_dx, p_rect.Height - p_dy)
    End Function

#End Region

  End Class

  ''' <summary>
  ''' Sammelt die Seiten eines Druckauftrags als Bilder (eine Seite je Bild), z. B. für die
  ''' PDF-Ausgabe.
  ''' </summary>
  Public Class PrintToImage

    Private m_BilderListe As New List(Of Image)

    Public ReadOnly Property BilderListe() As List(Of Image)
      Get
        Return m_BilderListe
      End Get
    End Property

  End Class

End Namespace
