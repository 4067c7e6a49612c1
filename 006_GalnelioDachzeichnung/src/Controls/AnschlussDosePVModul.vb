Imports System.Drawing.Drawing2D
Imports Galnelio.Dachzeichnung.Controls
Imports Galnelio.Sprache

Namespace Controls
''' <summary>
''' Junction box of a PV module on the roof plan. The model values are in millimetres, and
''' scaleObject derives the drawn location, size and pole points from them.
''' </summary>
Public Class AnschlussDosePVModul
    Inherits Item


    Private m_PositionInMM As Point


    Private m_sizeInMM As SizeF


    Private m_PosPlusPol As Point

    Private m_PlusPolIDKabel As Integer
    Private m_PosMinusPol As Point

    Private m_MinusPolIDKabel As Integer

    ''' <summary>
    ''' gibt an, ob das Modul hochkant montiert wird oder nicht.
    ''' </summary>
    ''' <remarks></remarks>
    Private m_ModulMontageHochkant As Boolean


    Public Overrides Sub buildContextMenu()

    End Sub

    Public Overrides Sub setContextMenuBySelctionChanged()


    End Sub


    ''' <summary>
    ''' aendert die groesse auf skalierte form von mm nach scalierter form (verkleinert oder vergroessert)
    ''' </summary>
    ''' <param name="factorX"></param>
    ''' <param name="factorY"></param>
    ''' <remarks></remarks>
    Public Overrides Sub scaleObject(factorX As Single, factorY As Single, offsetx As Single, offsetY As Single)
        Dim Offsety_temp, Offsetx_temp As Decimal

        'Location setzen
        Me.Location = New Point(CInt(Me.PositionInMM.X * factorX / 10 + offsetx), CInt(Me.PositionInMM.Y * factorY / 10 + offsetY))

        'realsize speichern
        Me.Size_cm = New Size(CInt(Me.sizeInMM.Width * factorX / 10), CInt(Me.sizeInMM.Height * factorY / 10))

        ' For an upright module both poles sit on the bottom edge, plus on the left and minus on
        ' the right.
        If Me.m_ModulMontageHochkant Then
            Offsety_temp = 0

            'Plus Pol - position setzen
            Me.PosPlusPol = New Point(CInt(Me.PositionInMM.X / 10 * factorX + offsetx + 1), CInt((Me.PositionInMM.Y + Me.sizeInMM.Height - Offsety_temp) / 10 * factorY + offsetY))

            'Minus Pol - position setzen
            Me.PosMinusPol = New Point(CInt((Me.PositionInMM.X + Me.sizeInMM.Width) / 10 * factorX + offsetx - 2), CInt((Me.PositionInMM.Y + Me.sizeInMM.Height - Offsety_temp) / 10 * factorY + offsetY))
        Else

            '*488* neue Berechnung
            'Abziehen vom Versatz, sonst kann es passieren das bei verschobenen Elementen und verkleinerung der Leiter (zzomfaktor < 1), 
            'die Kabel an den "Anschlussstuecken" vom anderen Item aus gegen das Element zeigen
            Offsetx_temp = 0

            'Plus Pol - position setzen auf links oben
            Me.PosPlusPol = New Point(CInt((CDec(Me.PositionInMM.X) - Offsetx_temp) / 10 * factorX + offsetx), CInt(Me.PositionInMM.Y / 10 * factorY + offsetY + 1))

            'Minus Pol - position setzen auf links unten
            Me.PosMinusPol = New Point(CInt((CDec(Me.PositionInMM.X) - Offsetx_temp) / 10 * factorX + offsetx), CInt((Me.PositionInMM.Y + Me.sizeInMM.Height) / 10 * factorY + offsetY - 2))
        End If

    End Sub

    ''' <summary>
    ''' Setzt das Image neu
    ''' </summary>
    ''' <remarks></remarks>
    Public Overrides Sub updateImage()
        'leeres image festlegen
        Dim tmpImg As Bitmap
        Dim g As Graphics

        ' A bitmap needs a positive width and height, so an empty item keeps its old image.
        If (Me.Width * Me.Height) <= 0 Then Exit Sub
        tmpImg = New Bitmap(Me.Width, Me.Height)

        'Grafik zeichnen
        g = Graphics.FromImage(tmpImg)
        ' True clears the new bitmap to transparent, so only the box, lines and labels are
        ' visible.
        Call drawAnschlussDosePVModul(g, True, -Me.Location.X, -Me.Location.Y)

        Me.setImage(tmpImg)
        g.Dispose()
        g = Nothing
    End Sub


    Public Property PositionInMM As Point
        Get
            Return m_PositionInMM
        End Get
        Set(value As Point)
            m_PositionInMM = value
        End Set
    End Property

    Public Property sizeInMM As SizeF
        Get
            Return m_sizeInMM
        End Get
        Set(value As SizeF)
            m_sizeInMM = value
        End Set
    End Property


    ''' <summary>
    ''' x,y Punkt vom Pluspol in CM als Offset
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property PosPlusPol As Point
        Get
            Return m_PosPlusPol
        End Get
        Set(ByVal value As Point)
            m_PosPlusPol = value
        End Set
    End Property

    ''' <summary>
    ''' Gibt an, ob vom Plus Pol ein Kabel ausgeht oder nicht.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property PlusPolBelegt As Boolean
        Get
            ' -1 means no cable is attached. Any other ID, including 0, counts as occupied.
            If m_PlusPolIDKabel = -1 Then
                Return False
            Else
                Return True
            End If
        End Get

    End Property

    Public Property PlusPolIDKabel As Integer
        Get
            Return m_PlusPolIDKabel
        End Get
        Set(value As Integer)
            m_PlusPolIDKabel = value
        End Set
    End Property

    ''' <summary>
    ''' x,y Punkt vom Minuspol in CM als offset
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property PosMinusPol As Point
        Get
            Return m_PosMinusPol
        End Get
        Set(ByVal value As Point)
            m_PosMinusPol = value
        End Set
    End Property

    ''' <summary>
    ''' Gibt an, ob vom Minus Pol ein Kabel ausgeht oder nicht.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property MinusPolBelegt As Boolean
        Get
            If m_MinusPolIDKabel = -1 Then
                Return False
            Else
                Return True
            End If
        End Get

    End Property

    Public Property MinusPolIDKabel As Integer
        Get
            Return m_MinusPolIDKabel
        End Get
        Set(value As Integer)
            m_MinusPolIDKabel = value
        End Set
    End Property


    ''' <summary>
    ''' Zeichnet ein Anschlussdose fuer PV Module in das uebergebene Graphicsobjekt.
    ''' Es werden alle Daten verwendet die im Objekt gezeichnet sind.
    ''' </summary>
    ''' <param name="r_Graphic">Referenz das Graphic Objekt.</param>
    ''' <param name="p_OffsetX">X Offset beim zeichnen [mm].</param>
    ''' <param name="p_OffsetY">Y Offset beim zeichnen [mm].</param>
    ''' <remarks></remarks>
    Public Sub drawAnschlussDosePVModul(ByRef r_Graphic As Graphics, ByVal p_GraphicClearErlauben As Boolean, Optional ByVal p_OffsetX As Integer = 0, Optional ByVal p_OffsetY As Integer = 0)

        Dim tmpLegendenSchriftGroesse As Decimal
        Dim BrushFuerText As Brush
        Dim tmpColor As Color
        Dim tmpFont As Font
        Dim LeiterEckenPen As Pen
        Dim tmpRectanglePunkt As Rectangle
        Dim tmpRectangleReal As RectangleF
        Dim LeiterPen As Pen

        'Hintergrund transparent oder unsichtbaren Hindergrund erstellen
        If p_GraphicClearErlauben Then
            r_Graphic.Clear(Color.Transparent)

        End If

        'Farbe festlegen: selektiert orange, sonst weiss
        If Me.Selected Then
            tmpColor = Color.Orange
        Else
            tmpColor = Color.White
        End If

        BrushFuerText = New SolidBrush(tmpColor)
        tmpFont = New Font("Arial", 6, FontStyle.Regular)

        'Rechteck der Dose
        tmpRectangleReal = New RectangleF(New PointF(Me.Location.X + p_OffsetX, Me.Location.Y + p_OffsetY), Me.Size_cm)
        tmpRectanglePunkt = New Rectangle(New Point(Me.Location.X + p_OffsetX, Me.Location.Y + p_OffsetY), New Size(CInt(Me.Size_cm.Width), CInt(Me.Size_cm.Height)))

        ' The box is filled with the text colour, orange when selected and white otherwise.
        r_Graphic.FillRectangle(BrushFuerText, tmpRectangleReal)

        If Me.Selected Then
            'Rand bei selected weiss
            LeiterPen = New Pen(Color.White, 1)
            r_Graphic.DrawRectangle(LeiterPen, tmpRectanglePunkt)
            LeiterPen.Dispose()

            'Kleinen roten Punkt (bei selected) unten links zeichnen
            r_Graphic.FillEllipse(Brushes.Red, New Rectangle(New Point(-1, Me.Height - 5), New Size(5, 5)))
        End If

        'Grafik LeiterEcken malen
        LeiterEckenPen = New Pen(tmpColor, 1)
        ' Each pole gets a vertical line from its point up to the top edge of the box.
        r_Graphic.DrawLine(LeiterEckenPen, New PointF(Me.PosPlusPol.X + p_OffsetX, Me.PosPlusPol.Y + p_OffsetY), New PointF(Me.PosPlusPol.X + p_OffsetX, tmpRectangleReal.Top))
        r_Graphic.DrawLine(LeiterEckenPen, New PointF(Me.PosMinusPol.X + p_OffsetX, Me.PosMinusPol.Y + p_OffsetY), New PointF(Me.PosMinusPol.X + p_OffsetX, tmpRectangleReal.Top))

        'Abstand der Beschriftung von der Anschlussdose
        tmpLegendenSchriftGroesse = CDec(parentRoofElemente.getAbstandWegVonDerAnschlussDoseMalFactor() * 1.2)

        ' A box wider than it is high gets its labels to the left of the poles. Otherwise they go
        ' below the poles.
        If Me.Size_cm.Height < Me.Size_cm.Width Then
            'Beschriftung links neben den Polen
            r_Graphic.DrawString("1", tmpFont, BrushFuerText, CSng(CDec(Me.PosPlusPol.X + p_OffsetX) - tmpLegendenSchriftGroesse), Me.PosPlusPol.Y + p_OffsetY - 7)
            r_Graphic.DrawString("3", tmpFont, BrushFuerText, CSng(CDec(Me.PosMinusPol.X + p_OffsetX) - tmpLegendenSchriftGroesse), Me.PosMinusPol.Y + p_OffsetY + 3)
        Else
            'Beschriftung unter den Polen
            r_Graphic.DrawString("1", tmpFont, BrushFuerText, Me.PosPlusPol.X + p_OffsetX - 6, CSng(CDec(Me.PosPlusPol.Y + p_OffsetY) + tmpLegendenSchriftGroesse))
            r_Graphic.DrawString("3", tmpFont, BrushFuerText, Me.PosMinusPol.X + p_OffsetX + 2, CSng(CDec(Me.PosMinusPol.Y + p_OffsetY) + tmpLegendenSchriftGroesse))
        End If

        LeiterEckenPen.Dispose()
        tmpFont.Dispose()
        BrushFuerText.Dispose()

    End Sub

    ''' <summary>
    ''' Routine fuer Debugzwecke der die Locaiton und die PositionInMM in die Debug.Console ausgibt.
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub debugFunktionAusgabeLocationUndPositionInMM()
    End Sub

    ''' <summary>
    ''' Geht in den Bearbeitungsmode der Anschlussdose.
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub AnschlussDosePVModul_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) '*168
        Dim tmpModus As enumModusKabelZeichnen

        ' Double-click toggles selection. Deselecting also removes the box from the parent's list
        ' of selected boxes.
        If Me.Selected Then
            Me.Selected = False
            parentRoofElemente.DeSelectierteAnschlussdoseAusMerklisteStreichen(Me)
        Else
            Me.Selected = True

            ' With Ctrl held, the cable mode is VordefinierteKabel only while the box is
            ' registered. Afterwards the previous mode is put back, so later drawing keeps the
            ' user's mode.
            If RoofElemente.istStrgTasteGedrueckt() Then
                'Modus merken, Dose mit vordefinierten Kabeln merken und Modus wiederherstellen
                tmpModus = parentRoofElemente.parentRoof.ModusKabelZeichnen
                parentRoofElemente.parentRoof.ModusKabelZeichnen = enumModusKabelZeichnen.VordefinierteKabel
                parentRoofElemente.neuSelectierteAnschlussdoseMerken(Me)
                parentRoofElemente.parentRoof.ModusKabelZeichnen = tmpModus
            Else
                parentRoofElemente.neuSelectierteAnschlussdoseMerken(Me)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Gibt den Pfad des Rechtecks der Anschlussdose zurueck
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetGraphicsPath_mm() As GraphicsPath
        ' The outline uses the unscaled mm values, so it stays independent of zoom and offset.
        Dim tmpGraph As New GraphicsPath(FillMode.Winding)
        Dim tmppunkte As New List(Of PointF)

        ' The corners go top left, bottom left, bottom right, top right. AddPolygon closes the
        ' shape.
        tmppunkte.Add(New PointF(Me.PositionInMM.X, Me.PositionInMM.Y))
        tmppunkte.Add(New PointF(Me.PositionInMM.X, Me.PositionInMM.Y + Me.sizeInMM.Height))
        tmppunkte.Add(New PointF(Me.PositionInMM.X + Me.sizeInMM.Width, Me.PositionInMM.Y + Me.sizeInMM.Height))
        tmppunkte.Add(New PointF(Me.PositionInMM.X + Me.sizeInMM.Width, Me.PositionInMM.Y))

        tmpGraph.AddPolygon(tmppunkte.ToArray)

        Return tmpGraph

    End Function

End Class
End Namespace
