' Holds one cable run on a roof drawing as a polyline stored twice: as drawing-surface points and
' as millimetre points. The constructor taking offsets and setKabelVerlaufspunkt derive the
' millimetre list from the surface points as (point − offset) / factor × 10. scaleObject works the
' other way, rebuilding the surface list as mm × factor / 10 + offset, and then calls updateImage.
' updateImage paints the surface points into a bitmap the size of the control through drawKabel,
' with the colour set by the selection state. Kabellaenge_cm reads its centimetre length from the
' millimetre list.
Option Explicit On
Option Compare Binary
Imports Galnelio.DachZeichnung.Functions
Imports Galnelio.Sprache

Namespace Controls
'Klasse zur Beschreibung eines Kabels
Partial Public Class Kabel

    Inherits Controls.Item

#Region "Vars"

    'Attributes
    Private m_PositionInMM As PointF
    ''' <summary>
    ''' Stored as given; scaling and drawing here neither read nor change it.
    ''' </summary>
    Private m_sizeInMM As SizeF
    ''' <summary>
    ''' Points in drawing-surface coordinates; only these are drawn.
    ''' </summary>
    Private m_listeVerlaufKabel As List(Of PointF)
    ''' <summary>
    ''' The same points in millimetres, used as the scale-independent source for rescaling and
    ''' length.
    ''' </summary>
    Private m_listeVerlaufKabel_mm As List(Of PointF)
    Private m_FormDesKabels As enumFormDesKabels
    ''' <summary>
    ''' Set only in the constructors and in Kabelkopieren; the property exposes it read-only.
    ''' </summary>
    Private m_wieWurdeKabelangelegt As enumAnlegeArtDesKabels


#End Region


#Region "Properties"

#Region "Kontext-Menu"

    '---------------------------------------
    'Baut das Kontextmenu der Modulfläche
    '---------------------------------------
    Public Overrides Sub buildContextMenu()

    End Sub

#End Region

#Region "Scaling"
    '----------------------------------------
    'Führt die Skalierung des Objektes durch
    '----------------------------------------
    Public Overrides Sub scaleObject(ByVal p_factorX As Single,
                                   ByVal p_factorY As Single,
                                   ByVal p_offsetx As Single,
                                   ByVal p_offsetY As Single)
        'Verlaufsliste neu aufbauen
        m_listeVerlaufKabel = New List(Of PointF)

        ' Inverse of the constructor conversion: with factor 2 and offset 50, the 500 mm point
        ' maps back to 500 × 2 / 10 + 50 = 150. A cable built without surface points gets them
        ' here.
        For Each punkt As PointF In m_listeVerlaufKabel_mm
            m_listeVerlaufKabel.Add(New PointF(punkt.X * p_factorX / 10 + p_offsetx,
                punkt.Y * p_factorY / 10 + p_offsetY))
        Next
        ' Repaints at once so the bitmap matches the new surface points.
        updateImage()
    End Sub
#End Region

#Region "Auswahlcheck"

    '-------------------------------------------------------------------------
    'Berechnet das Kontextmenu in Abhängigkeit von der Auswahl des Bereiches
    '-------------------------------------------------------------------------
    Public Overrides Sub setContextMenuBySelctionChanged()


    End Sub

#End Region

#End Region


#Region "Methods"

    '----------------------------
    'Update des Images durchführen
    '----------------------------
    Public Overrides Sub updateImage()
        ' The bitmap goes to setImage; only the Graphics object is disposed here.
        Dim bitMapPaint As Bitmap
        'Neue Grafikinstanz erstellen

        Dim newGraphic As Graphics

        'Nur zeichnen, wenn eine Fläche vorhanden ist
        If Me.Width * Me.Height > 0 Then

            'Neues Kabel erstellen

            bitMapPaint = New Bitmap(Me.Width, Me.Height)

            'Neue Instanz für das Bild erstellen

            newGraphic = Graphics.FromImage(bitMapPaint)
            ' The bitmap covers the control itself, so the surface points are drawn unshifted.
            Const offset As Integer = 0
            ' Passing True for the clear flag has no effect, because drawKabel never reads that
            ' parameter.
            drawKabel(newGraphic, True, offset, offset)

            'Neues Image setzen

            setImage(bitMapPaint)

            newGraphic.Dispose()
            newGraphic = Nothing
        End If

    End Sub

#Region "Life Cycle"

    '------------------------------
    'Konstruktor ohne Umrechnungen 
    '------------------------------


    Public Sub New(ByVal p_id As Integer,
                   ByVal p_listeVerlaufKabel As List(Of PointF),
                   ByVal p_roofElement As RoofElemente,
                   ByVal p_OffsetXTemp_cm As Decimal,
                   ByVal p_OffsetYTemp_cm As Decimal,
                   ByVal p_factor As Decimal,
                   ByVal p_AnlegeArtDesKabels As enumAnlegeArtDesKabels,
                   ByVal p_FormDesKabels As enumFormDesKabels
                   )
        ' Runs the parameterless constructor of this partial class before the fields are assigned.
        Me.New()

        'Parent zuweisen

        parentRoofElemente = p_roofElement

        'ID zuweisen

        ID = p_id

        'Listen zuweisen

        m_listeVerlaufKabel = p_listeVerlaufKabel

        ' The millimetre list is a new list, while the surface list stays the caller's own list
        ' object. Example: X = 150, offset 50, factor 2 gives (150 − 50) / 2 × 10 = 500 mm.
        m_listeVerlaufKabel_mm = New List(Of PointF)

        For Each punktPixel In p_listeVerlaufKabel
            m_listeVerlaufKabel_mm.Add((New PointF((punktPixel.X - p_OffsetXTemp_cm) / p_factor * 10, (punktPixel.Y - p_OffsetYTemp_cm) / p_factor * 10)))
        Next

        m_wieWurdeKabelangelegt = p_AnlegeArtDesKabels
        m_FormDesKabels = p_FormDesKabels


    End Sub

    '----------------------------------------------------
    'Konstruktor mit Umrechnung des Images beim Einlesen
    '----------------------------------------------------

    Public Sub New(ByVal p_id As Integer,
                   ByVal p_listeVerlaufKabel_mm As List(Of PointF),
                   ByVal p_roofElement As RoofElemente,
                   ByVal p_AnlegeArtDesKabels As enumAnlegeArtDesKabels,
                   ByVal p_FormDesKabels As enumFormDesKabels)
        ' This constructor leaves the surface list empty (Nothing) until scaleObject or the
        ' listeVerlaufKabel getter creates it. Until then drawKabel draws nothing.
        Me.New()

        'Parent zuweisen

        parentRoofElemente = p_roofElement

        'ID zuweisen

        ID = p_id

        'Listen zuweisen

        m_listeVerlaufKabel_mm = p_listeVerlaufKabel_mm

        m_wieWurdeKabelangelegt = p_AnlegeArtDesKabels
        m_FormDesKabels = p_FormDesKabels

    End Sub

#End Region

#Region "item kopieren"

    ' Diese Prozedur einlesen um das Kabel zu kopieren


    Public Function Kabelkopieren() As Kabel

        'Kopie erstellen

        Kabelkopieren = New Kabel

        'Attribute kopieren

        Kabelkopieren.ID = Me.ID

        ' Both lists are rebuilt element by element, so the copy never shares a list object with
        ' the original. PositionInMM and sizeInMM are not copied.
        Kabelkopieren.listeVerlaufKabel = New List(Of PointF)

        For Each punkt In listeVerlaufKabel
            Kabelkopieren.listeVerlaufKabel.Add(punkt)
        Next

        Kabelkopieren.listeVerlaufKabel_mm = New List(Of PointF)

        For Each punkt In listeVerlaufKabel_mm
            Kabelkopieren.listeVerlaufKabel_mm.Add(punkt)
        Next

        Kabelkopieren.FormDesKabels = Me.FormDesKabels

        ' Written through the field, because the property has no setter.
        Kabelkopieren.m_wieWurdeKabelangelegt = Me.m_wieWurdeKabelangelegt

        Kabelkopieren.parentRoofElemente = Me.parentRoofElemente

    End Function

#End Region

#Region "Kabel-Koordinaten"
    'Position und Größe des Objektes

    Public Property PositionInMM() As PointF
        Get
            Return m_PositionInMM
        End Get
        Set(ByVal value As PointF)
            m_PositionInMM = value

        End Set
    End Property

    'Position und Größe des Objektes

    Public Property sizeInMM() As SizeF
        Get
            Return m_sizeInMM
        End Get
        Set(ByVal value As SizeF)
            m_sizeInMM = value

        End Set
    End Property

#End Region

#Region "Verlaufsliste"

    ''' <summary>
    ''' The getter never returns Nothing; on first access it creates and keeps an empty list.
    ''' </summary>
    Public Property listeVerlaufKabel() As List(Of PointF)
        Get
            'Verlaufsliste initialisieren

            If m_listeVerlaufKabel Is Nothing Then
                m_listeVerlaufKabel = New List(Of PointF)

            End If
            Return m_listeVerlaufKabel
        End Get
        Set(ByVal value As List(Of PointF))
            m_listeVerlaufKabel = value
        End Set

    End Property

    ''' <summary>
    ''' Same lazy creation as the surface list.
    ''' </summary>
    Public Property listeVerlaufKabel_mm() As List(Of PointF)
        Get
            'Verlaufsliste initialisieren

            If m_listeVerlaufKabel_mm Is Nothing Then
                m_listeVerlaufKabel_mm = New List(Of PointF)

            End If
            Return m_listeVerlaufKabel_mm
        End Get
        Set(ByVal value As List(Of PointF))
            m_listeVerlaufKabel_mm = value
        End Set

    End Property

    Public Property FormDesKabels() As enumFormDesKabels
        Get
            Return m_FormDesKabels
        End Get
        Set(ByVal value As enumFormDesKabels)
            m_FormDesKabels = value
        End Set
    End Property

    Public ReadOnly Property wieWurdeKabelangelegt() As enumAnlegeArtDesKabels
        Get
            Return m_wieWurdeKabelangelegt
        End Get
    End Property

#End Region
    ''' <summary>
    ''' Computed on each read from the current millimetre list; nothing is cached.
    ''' </summary>
    Public ReadOnly Property Kabellaenge_cm As Double
        Get
            Return getKabellaenge_cm()

        End Get

    End Property
#End Region

    ''' <summary>
    ''' Only the first and last points are used; intermediate points do not affect the result.
    ''' Millimetres are divided by 10 to give centimetres.
    ''' </summary>
    Private Function getKabellaenge_cm() As Double

        ' A missing or empty list gives 0, as does a single point, since it is both first and
        ' last.
        If Me.listeVerlaufKabel_mm Is Nothing OrElse Me.listeVerlaufKabel_mm.Count = 0 Then
            Return 0.0
        End If

        'Den ersten Punkt holen
        Dim Punkt = Me.listeVerlaufKabel_mm(0)

        'Die Prev Punkte holen
        Dim prevPoint = Me.listeVerlaufKabel_mm(Me.listeVerlaufKabel_mm.Count - 1)

        'Waagerechte Linie
        If Punkt.X <> prevPoint.X AndAlso Punkt.Y = prevPoint.Y Then
            ' For a diagonal, the horizontal and vertical offsets are summed rather than taking
            ' the straight-line distance: first (0,0) and last (300,400) mm give 30 + 40 = 70 cm.
            Return Math.Abs(Punkt.X - prevPoint.X) / 10
        ElseIf Punkt.X = prevPoint.X AndAlso Punkt.Y <> prevPoint.Y Then
            'Senkrechte Linie
            Return Math.Abs(Punkt.Y - prevPoint.Y) / 10
        ElseIf Punkt.X <> prevPoint.X AndAlso Punkt.Y <> prevPoint.Y Then
            'Koordinaten umrechnen in cm
            Return Math.Abs(Punkt.Y - prevPoint.Y) / 10 + Math.Abs(Punkt.X - prevPoint.X) / 10
        End If

        ' Reached only when the first and last points coincide.
        Return 0.0
    End Function
#Region "setKabelVerlaufspunkt"

    '----------------------------------------
    'Setzt den Verlaufspunkt des Kabels 
    '----------------------------------------
    Public Sub setKabelVerlaufspunkt(ByVal p_KabelVerlaufspunkt As PointF,
                   ByVal p_OffsetXTemp_cm As Decimal,
                   ByVal p_OffsetYTemp_cm As Decimal,
                   ByVal p_factor As Decimal)

        ' Writes to the field directly, so the surface list must already exist, for example from
        ' the offset constructor, scaleObject or the listeVerlaufKabel getter.
        m_listeVerlaufKabel.Add(p_KabelVerlaufspunkt)

        ' Every millimetre point is recomputed from all surface points with the new offset and
        ' factor, not just the appended one.
        m_listeVerlaufKabel_mm = New List(Of PointF)

        'Verlaufsliste konstruieren

        For Each punktPixel In Me.m_listeVerlaufKabel

            m_listeVerlaufKabel_mm.Add((New PointF((punktPixel.X - p_OffsetXTemp_cm) / p_factor * 10, (punktPixel.Y - p_OffsetYTemp_cm) / p_factor * 10)))
        Next


    End Sub

#End Region

#Region "drawKabel"
    '-------------------
    'Kabel zeichnen
    '-------------------
    Public Sub drawKabel(ByRef r_Graphic As System.Drawing.Graphics,
                        ByVal p_GraphicClearErlauben As Boolean,
                        Optional ByVal p_OffsetX As Integer = 0,
                        Optional ByVal p_OffsetY As Integer = 0)

        If Me.m_listeVerlaufKabel IsNot Nothing Then
            ' With n points, n − 1 connected segments are drawn; fewer than two points draws
            ' nothing.
            If Me.m_listeVerlaufKabel.Count >= 2 Then
                Dim counter As Integer
                Dim max As Integer
                Dim strichpen As Pen

                ' White marks an unselected cable and orange a selected one, both with a 2-pixel
                ' pen.
                If Not Me.Selected Then
                    strichpen = New Pen(Color.White, 2)
                Else
                    strichpen = New Pen(Color.Orange, 2)
                End If

                'Max definieren

                max = Me.m_listeVerlaufKabel.Count - 1

                'Startwert

                'Durchlaufe das Array

                For counter = 1 To max

                    'Kabel zeichnen
                    r_Graphic.DrawLine(strichpen, New PointF(Me.m_listeVerlaufKabel(counter - 1).X + p_OffsetX, Me.m_listeVerlaufKabel(counter - 1).Y + p_OffsetY), New PointF(Me.m_listeVerlaufKabel(counter).X + p_OffsetX, Me.m_listeVerlaufKabel(counter).Y + p_OffsetY))


                Next
                ' The pen is created per call, so it is disposed here after the last segment.
                strichpen.Dispose()
            End If

        End If

    End Sub

#End Region

#Region "Kabel_DoubleClick"

    ''' <summary>
    ''' Toggles the selection state, then asks the parent to refresh so the new colour appears. This
    ''' requires parentRoofElemente to be set.
    ''' </summary>
    Private Sub Kabel_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs)
        'deselektieren und selektieren


        If Me.Selected Then

            Me.Selected = False
        Else
            Me.Selected = True


        End If
        Me.parentRoofElemente.UpdateRoofElemente()
    End Sub

#End Region

End Class

End Namespace
