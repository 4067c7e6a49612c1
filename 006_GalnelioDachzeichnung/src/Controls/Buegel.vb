' Represents a rectangular roof bracket whose position and size are kept in centimetres and turned
' into a pixel location, a size and a pattern-filled image for display. Setting positionInCM or
' BuegelSize recomputes the on-screen placement through the parent roof elements' scale factors
' and offsets, and a size change redraws the image through updateImage and RedrawImage. The same
' centimetre data is also converted into a corner list in metres, relative to the roof's lower
' left point, and into a millimetre GraphicsPath. These conversion methods throw
' InvalidOperationException when parentRoofElemente is not set.
Imports System.ComponentModel
Imports System.Drawing.Drawing2D
Imports System.Windows.Forms


Namespace Controls
  ''' <summary>
  ''' 
  ''' Die Bügel werden auch POI(Point of Interrest) genannt. Es werden Begrenzungspunkte und
  ''' Dachflächen berechnet. Die sind dann aber anders gezeichnet als die freiprogrammierten.
  ''' 
  ''' Da Bügel Items sind, werden tlw. bereits vorhandene Methoden und Eigenschaften von den 
  ''' Item-Klasse verwendet. Siehe auch Bemerkung bei Item-Klasse.
  ''' 
  ''' </summary>
  Public Class Buegel
    Inherits Item

#Region "Variablen"

    ''' <summary>
    ''' Unscaled bracket size in centimetres; scaleObject and the edge properties read it, while the
    ''' pixel size lives in Size_cm.
    ''' </summary>
    Private m_Size As System.Drawing.SizeF


    Private m_positionInCM As PointF
    Private m_ArtDesBuegels As BuegelVariante

#End Region

#Region "ContextMenu"

    ''' <summary>
    ''' Each call replaces the menu with a fresh one that holds only the items common to all Item
    ''' objects.
    ''' </summary>
    Public Overrides Sub buildContextMenu()
      Dim contextMenueBG As ContextMenu = New ContextMenu

      Me.ContextMenu = contextMenueBG
      Me.addCommonContextMenuItems(Me.ContextMenu)
    End Sub

#End Region

#Region "Variantenspezifische Eigenschaften"

    Public Overrides Sub scaleObject(ByVal factorX As Single, ByVal factorY As Single, ByVal offsetx As Single, ByVal offsetY As Single)
      ' Location is the centimetre position times the factor plus the offset, so position (100,
      ' 50) with factor 2 and offset 10 gives pixel (210, 110).
      Me.Location = New Point(CInt(Me.positionInCM.X * factorX + offsetx), CInt(Me.positionInCM.Y * factorY + offsetY))

      Me.Size_cm = New Size(CInt(m_Size.Width * factorX), CInt(m_Size.Height * factorY))

      Me.updateImage()
    End Sub

#End Region

#Region "Events/Eventhandler"

    Public Overrides Sub setContextMenuBySelctionChanged()

    End Sub

#End Region

#Region "Öffentliche Methoden"

    ''' <summary>
    ''' Methode zum Erstellen des Icons aus den Text, Bild und Größenangaben. 
    ''' Die gerendert werden.
    ''' </summary>
    Public Overrides Sub updateImage()
      Try
        ' Any drawing error is swallowed here, so the control keeps its previous image.
        Me.RedrawImage()

      Catch ex As System.Exception
      End Try
    End Sub
#End Region

#Region "private Hilfsfunktionen"
    Protected Sub InitializeComponent()

    End Sub
#End Region

#Region "Properties"

    ''' <summary>
    ''' Die IconSize muss in Pixel gerechnet werden. Als Eigenschaft wird die IconSize_cm verwendet!
    ''' </summary>
    Public Property BuegelSize() As SizeF
      Get
        Return m_Size
      End Get
      Set(ByVal value As System.Drawing.SizeF)
        ' Without a parent there is no scale factor, so the size is only stored and no pixel size
        ' or image is computed.
        If Me.parentRoofElemente Is Nothing Then
          m_Size = value
          Exit Property
        End If

        m_Size = value
        Try
          ' The pixel size is the centimetre size times the parent's factor, rounded by CInt; if
          ' this fails, the image is still redrawn with the old Size_cm.
          Me.Size_cm = New Size(CInt(value.Width * Me.parentRoofElemente.GetFactor()), _
                                CInt(value.Height * Me.parentRoofElemente.GetFactor()))
        Catch ex As System.Exception
        End Try
        Me.updateImage()

      End Set
    End Property

    Public Property positionInCM() As PointF
      Get
        Return m_positionInCM
      End Get
      Set(ByVal value As PointF)
        m_positionInCM = value

        ' Ratio of the element scale to the roof scale; it converts centimetres to pixels before
        ' half a roof point and the temporary offsets are added.
        Dim faktorPx As Decimal = Me.parentRoofElemente.ScaleFactor / Me.parentRoofElemente.parentRoof.ScaleFactor

        Me.Location = New Point(CInt(Me.positionInCM.X * CSng(faktorPx) + Me.parentRoofElemente.RoofpointSize_cm / 2 + Me.parentRoofElemente.OffsetXTemp_cm), _
                CInt(Me.positionInCM.Y * CSng(faktorPx) + Me.parentRoofElemente.RoofpointSize_cm / 2 + Me.parentRoofElemente.OffsetYTemp_cm))
      End Set
    End Property

    Public Property ArtDeBuegels() As BuegelVariante
      Get
        Return Me.m_ArtDesBuegels
      End Get
      Set(ByVal value As BuegelVariante)
        Me.m_ArtDesBuegels = value
      End Set
    End Property

    Public ReadOnly Property Left_cm As Single
      Get
        Return Me.positionInCM.X
      End Get
    End Property
    Public ReadOnly Property Right_cm As Single
      Get
        ' Right and bottom edges are the position plus the unscaled centimetre size.
        Return Me.Left_cm + Me.BuegelSize.Width
      End Get
    End Property
    Public ReadOnly Property Top_cm As Single
      Get
        Return Me.positionInCM.Y
      End Get
    End Property
    Public ReadOnly Property Bottom_cm As Single
      Get
        Return Me.Top_cm + Me.BuegelSize.Height
      End Get
    End Property

    Public ReadOnly Property Laenge_m As Single
      Get
        ' The longer side is taken as the length, so a 250 by 40 cm bracket gives 2.5 m.
        Dim größeSeite As Single = Math.Max(Me.BuegelSize.Width, Me.BuegelSize.Height)
        Return größeSeite / 100
      End Get
    End Property

#End Region
#Region "Privates"
    Public Sub RedrawImage()

      Try
        ' Width and height are clamped to at least 1 because a Bitmap cannot be created with a
        ' zero dimension.
        Dim nBit As New Bitmap(Math.Max(Me.Width, 1), Math.Max(Me.Height, 1))
        Using g As Graphics = Graphics.FromImage(nBit)

          '--  Hindergrundfarbe mit Muster füllen
          g.FillRectangle(Me.parentRoofElemente.parentRoof.getBrushBuegel(Me.ArtDeBuegels), New RectangleF(New Point(0, 0), Me.Size_cm))
        End Using

        Me.setImage(nBit)

      Catch ex As System.Exception

      End Try

    End Sub

#End Region
#Region "Berechnung der Eckpunkte im Metermaßstab"
    ''' <summary>
    ''' Liste der x,y - Koordinaten (in Meter!) 
    ''' </summary>
    Public Function getEckpunkte_m() As List(Of PointF)
      If Me.parentRoofElemente Is Nothing Then
        Throw New System.InvalidOperationException
      End If

      Dim dachUntenLinks As PointF = Me.parentRoofElemente.getPunktDesDachesUntenLinks_m


      Dim eckpunkte As New List(Of PointF)

      ' X is turned into millimetres, shifted by the roof's lower left X and divided by 1000,
      ' while Y is subtracted from the roof's lower left Y so that it grows upward; with position
      ' (150, 200) cm, size 100 by 50 and lower left (0, 5) the corners are (1.5, 3), (2.5, 3),
      ' (2.5, 2.5), (1.5, 2.5).
      eckpunkte.Add(New PointF((Me.positionInCM.X * 10 - dachUntenLinks.X) / 1000, (dachUntenLinks.Y - Me.positionInCM.Y / 100)))

      eckpunkte.Add(New PointF(((Me.positionInCM.X * 10) + (Me.BuegelSize.Width * 10) - dachUntenLinks.X) / 1000, _
                               (dachUntenLinks.Y - (Me.positionInCM.Y / 100))))

      eckpunkte.Add(New PointF(((Me.positionInCM.X * 10) + (Me.BuegelSize.Width * 10) - dachUntenLinks.X) / 1000, (dachUntenLinks.Y - ((Me.positionInCM.Y / 100) + (Me.BuegelSize.Height / 100)))))

      eckpunkte.Add(New PointF((Me.positionInCM.X * 10 - dachUntenLinks.X) / 1000, (dachUntenLinks.Y - ((Me.positionInCM.Y / 100) + (Me.BuegelSize.Height / 100)))))

      Return eckpunkte
    End Function

    Public Function getPosition_mm() As PointF
      If Me.parentRoofElemente Is Nothing Then
        Throw New System.InvalidOperationException
      End If

      ' Centimetres times 10; the parent check keeps this consistent with getEckpunkte_m even
      ' though the result does not use the parent.
      Return New PointF(Me.positionInCM.X * 10, Me.positionInCM.Y * 10)
    End Function

    Public Function GetGraphicsPath_mm() As GraphicsPath
      Dim p As GraphicsPath
      Dim eckpunkte As List(Of PointF)

      p = New GraphicsPath(FillMode.Winding)

      eckpunkte = New List(Of PointF)

      ' Corners run top-left, bottom-left, bottom-right, top-right in millimetres, the reverse
      ' order of getEckpunkte_m.
      eckpunkte.Add(Me.getPosition_mm)

      eckpunkte.Add(New PointF(Me.getPosition_mm.X, Me.getPosition_mm.Y + (Me.BuegelSize.Height * 10)))

      eckpunkte.Add(New PointF(Me.getPosition_mm.X + (Me.BuegelSize.Width * 10), Me.getPosition_mm.Y + (Me.BuegelSize.Height * 10)))

      eckpunkte.Add(New PointF(Me.getPosition_mm.X + (Me.BuegelSize.Width * 10), Me.getPosition_mm.Y))

      p.AddPolygon(eckpunkte.ToArray())

      Return p
    End Function
#End Region


#Region "Handler"
    Private Sub Buegel_SelectionChanged(ByVal p_sender As Object, ByVal p_value As Boolean)
      If Me.parentRoofElemente Is Nothing Then Exit Sub
      If Selected Then
      End If
    End Sub


    Private Sub Buegel_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs)
      Try
        Me.updateImage()
      Catch ex As System.Exception

      End Try
    End Sub

    Private Sub Buegel_DoubleClick(ByVal sender As Object, ByVal e As EventArgs)
      If Me.Enabled Then
        If Me.parentRoofElemente Is Nothing Then Exit Sub

        ' Double-click toggles the selection, then the parent is told about the manual change and
        ' all roof elements are refreshed.
        If Not Me.Selected Then
          Me.Selected = True
        Else
          Me.Selected = False
        End If

        Me.parentRoofElemente.zeigeMeldungStatikWurdeManuelGeaender(Me, e)
        Me.parentRoofElemente.UpdateRoofElemente()

      End If
    End Sub

    Private Sub DeleteItem_Click(ByVal sender As Object, ByVal e As System.EventArgs)

    End Sub
#End Region

  End Class

End Namespace
