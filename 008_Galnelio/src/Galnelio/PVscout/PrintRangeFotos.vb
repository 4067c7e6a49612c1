Option Explicit On
Option Infer Off
Imports System
Imports System.Linq
Imports System.Drawing
Imports Galnelio.Druck

Namespace Galnelio.PVscout

    Public Class PrintRangeFotos
        Inherits Galnelio.Druck.PrintRange

        ''' <summary>Textschlüssel der Überschrift der Fotoseiten.</summary>
        Private Const FRAGE_PRINT_TITEL As String = "FRAGE_PRINT_TITEL"
        Private m_Seite1 As Boolean
        Private m_ScharzWeiß As Boolean
        Private m_Seite2 As Boolean
        Private m_lastPic As Integer

        ''' <summary>
        ''' Interne Verweis auf das PrintEngine Objekt (Downcast)
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public ReadOnly Property PrintEngine() As PrintEngine
            Get
                Return m_PrintEngine
            End Get
        End Property

        ''' <summary>
        ''' Prüft, ob noch mindestens eine Seite fertig gestellt werden kann, sonst muss die print() Routine nicht mehr aufgerufen werden.
        ''' </summary>
        ''' <returns>true, wenn noch eine Seite gedruckt werden kann.</returns>
        ''' <remarks>Beim Zusammenbau des Dokuments (von vorn beginnend) wird vor jeder Seite zunächst diese Methode aufgerufen, um festzustellen ob Bereich gedruckt werden soll.
        ''' In dieser Routine können also entsprechende Prüfungen aufgerufen werden, um das "gut" zu machen."</remarks>
        Public Overrides Function hasMorePages() As Boolean
            ' True while page one or any overflow page is still pending.
            If m_Seite1 OrElse m_Seite2 Then
                Return True
            Else
                Return False
            End If
        End Function


        ''' <summary>
        ''' Gibt an, ob das Dokument im Querformat gedreht werden soll
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Overrides Function Landscape() As Boolean
            Return False
        End Function

        ''' <summary>
        ''' Ermittlung der Seitenränder
        ''' </summary>
        ''' <param name="r_borderLeft_mm"></param>
        ''' <param name="r_borderTop_mm"></param>
        ''' <param name="r_borderRight_mm"></param>
        ''' <param name="r_borderBottom_mm"></param>
        ''' <remarks></remarks>
        Public Overrides Sub Border(ByRef r_borderLeft_mm As Single, ByRef r_borderTop_mm As Single, ByRef r_borderRight_mm As Single, ByRef r_borderBottom_mm As Single)
            PrintEngine.DefaultBorder_mm(r_borderLeft_mm, r_borderTop_mm, r_borderRight_mm, r_borderBottom_mm)
        End Sub

        ''' <summary>
        ''' Einstellen der Fotos auf zwei Seiten
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Overrides Function print() As Boolean
            ' Im Printingrahmen kann gedruckt werden.
            Dim printingArea As System.Drawing.RectangleF = Nothing

            printingArea = PrintEngine.doPrintFrame(True, PrintEngine.isCurrentPageFirstPageInRage(), PrintEngine.getHauptUeberschriftBySeite(FRAGE_PRINT_TITEL, PrintEngine.isCurrentPageFirstPageInRage()), False, False, Nothing)
            ' Keeps the frame's vertical area below the heading but uses the engine's full width.
            printingArea.X = PrintEngine.PrintingArea.X
            printingArea.Width = PrintEngine.PrintingArea.Width

            ' Page one always finishes in a single call. Later pages stay in the Seite2 phase
            ' until doPrintFotosSeite2 reports that all pictures are printed.
            If m_Seite1 Then
                If Me.doPrintFotosSeite1(printingArea) Then
                    m_Seite1 = False
                End If
                Return True
            ElseIf m_Seite2 Then
                If Me.doPrintFotosSeite2(printingArea) Then
                    m_Seite2 = False
                End If
                Return True
            End If
            Return False
        End Function

        ''' <summary>
        ''' Alles auf Anfang
        ''' </summary>
        ''' <remarks></remarks>
        Public Overrides Sub reset()
            ' Printing always starts with page one. The overflow phase is only switched on when
            ' page one runs out of space.
            m_Seite1 = True
            m_Seite2 = False
            m_lastPic = 0
        End Sub

        ''' <summary>
        ''' Konstruktor
        ''' </summary>
        ''' <param name="p_ScharzWeiß"></param>
        ''' <remarks></remarks>
        Public Sub New(ByVal p_ScharzWeiß As Boolean)
            MyBase.New()
            m_ScharzWeiß = p_ScharzWeiß
        End Sub

        ''' <summary>
        ''' Einstellen der Fotos auf fertige Report Printing Seite
        ''' </summary>
        ''' <param name="p_printingArea"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Private Function doPrintFotosSeite1(ByVal p_printingArea As RectangleF) As Boolean

            ' Leaves a gap of 5 below the frame's top before the first row.
            p_printingArea.Y += 5

            p_printingArea = Me.doPrintBilder(p_printingArea, p_printingArea.Bottom)

            Return True

        End Function


        ''' <summary>
        ''' Einstellen der Bilder auf fertige Report Printing Seite
        ''' </summary>
        ''' <param name="p_printingArea"></param>
        ''' <param name="p_ende"></param>
        ''' <returns></returns>
        ''' <remarks>
        ''' Achtung, p_ende entspricht der Unterkante Bereich
        ''' </remarks>
        Private Function doPrintBilder(ByVal p_printingArea As RectangleF, ByVal p_ende As Single) As RectangleF
            Dim druckdatenEigeneSeiten As Druck.DruckdatenEigeneSeiten = CType(getDruckdatenEigeneSeiten(), Druck.DruckdatenEigeneSeiten)

            Dim oberkante As Single = p_printingArea.Top

            Dim maxWidth As Decimal = Decimal.MinValue

            Dim isLinks As Boolean = True
            p_printingArea.Y = oberkante

            If Me.Landscape() Then
                ' Two columns with a gap of 5 between them: a width of 180 gives 87.5 per picture.
                ' Both orientations use the same width.
                maxWidth = p_printingArea.Width / 2 - 2.5
            Else
                maxWidth = p_printingArea.Width / 2 - 2.5
            End If

            Dim hatPlatz As Boolean = True

            If druckdatenEigeneSeiten Is Nothing Then
                Return p_printingArea
            End If

            If druckdatenEigeneSeiten.Bilderliste Is Nothing Then
                Return p_printingArea
            End If

            For i As Integer = 0 To druckdatenEigeneSeiten.Bilderliste.Count - 1
                ' Empty entries are skipped without switching column. Bildertextliste is read with
                ' the same index, so it needs at least as many entries as Bilderliste.
                If Not druckdatenEigeneSeiten.Bilderliste(i) Is Nothing Then
                    ' On overflow, keep this picture's index so the next page resumes with it in
                    ' the left column.
                    If Not hatPlatz Then
                        m_lastPic = i
                        m_Seite2 = True
                        Return p_printingArea
                    End If

                    ' The left picture does not move Y down. The height returned for the right
                    ' picture advances the row, so a lone last left picture leaves Y unchanged.
                    If isLinks Then
                        PrintEngine.ResizeBildundDruckenLinkesBild(maxWidth, p_printingArea, druckdatenEigeneSeiten.Bilderliste(i), druckdatenEigeneSeiten.Bildertextliste(i))
                        isLinks = False
                    Else
                        p_printingArea.Y += PrintEngine.ResizeBildundDruckenRechtesBild(maxWidth, p_printingArea, druckdatenEigeneSeiten.Bilderliste(i), druckdatenEigeneSeiten.Bildertextliste(i))
                        isLinks = True
                        p_printingArea.Y += 5
                        ' Space is checked only after a full pair, and at least 60 must remain
                        ' below the new row. The break is deferred: it happens only when another
                        ' non-empty picture follows, so a full page with no pictures left starts
                        ' no extra page.
                        If p_printingArea.Y + 60 > p_ende Then
                            hatPlatz = False
                        End If
                    End If
                End If

            Next

            Return p_printingArea
        End Function

        ''' <summary>
        ''' Einstellen der Fotos auf fertige Report Printing Seite
        ''' </summary>
        ''' <param name="p_printingArea"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Private Function doPrintFotosSeite2(ByVal p_printingArea As RectangleF) As Boolean
            Dim druckdatenEigeneSeiten As Druck.DruckdatenEigeneSeiten
            Dim maxWidth As Decimal
            Dim isLinks As Boolean
            Dim hatPlatz As Boolean

            Dim top As Single = p_printingArea.Top + 10

            druckdatenEigeneSeiten = CType(getDruckdatenEigeneSeiten(), Druck.DruckdatenEigeneSeiten)

            Dim oberkante As Single = p_printingArea.Top

            maxWidth = Decimal.MinValue
            isLinks = True
            hatPlatz = True
            p_printingArea.Y = oberkante

            If Me.Landscape() Then
                maxWidth = p_printingArea.Width / 2 - 2.5
            Else
                maxWidth = p_printingArea.Width / 2 - 2.5
            End If

            ' The data is not checked for Nothing here, because m_Seite2 is only set after
            ' doPrintBilder has found a picture list.
            For i As Integer = m_lastPic To druckdatenEigeneSeiten.Bilderliste.Count - 1
                If Not druckdatenEigeneSeiten.Bilderliste(i) Is Nothing Then
                    ' Returning False keeps m_Seite2 set, so hasMorePages requests another page
                    ' that starts at m_lastPic.
                    If Not hatPlatz Then
                        m_lastPic = i
                        m_Seite2 = True
                        Return False
                    End If

                    If isLinks Then
                        PrintEngine.ResizeBildundDruckenLinkesBild(maxWidth, p_printingArea, druckdatenEigeneSeiten.Bilderliste(i), druckdatenEigeneSeiten.Bildertextliste(i))
                        isLinks = False
                    Else
                        p_printingArea.Y += PrintEngine.ResizeBildundDruckenRechtesBild(maxWidth, p_printingArea, druckdatenEigeneSeiten.Bilderliste(i), druckdatenEigeneSeiten.Bildertextliste(i))
                        isLinks = True
                        p_printingArea.Y += 5
                        ' Unlike page one, the limit here is the bottom of the engine's printing
                        ' area.
                        If p_printingArea.Y + 60 > PrintEngine.PrintingArea.Bottom Then
                            hatPlatz = False
                        End If
                    End If
                End If

            Next

            Return True

        End Function

    End Class
End Namespace
