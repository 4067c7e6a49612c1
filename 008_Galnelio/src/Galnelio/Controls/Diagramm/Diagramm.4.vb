' Keeps per-series display settings of the chart control in Hashtables, one table per setting, all
' keyed by the same series key object. Every addOrSet helper follows one pattern: create its table
' on first use, overwrite the entry if the key is present or add it otherwise, then call
' Invalidate so the control repaints. A table stays Nothing until its first write, so a setting
' that was never assigned has no table at all. The Datenreihe1Punkte property holds the point
' array of the first series and also triggers a repaint when it is replaced.
Option Strict Off
Imports Galnelio.Statik

Namespace Galnelio.Controls.Diagramm
Partial Public Class Diagramm
    Inherits System.Windows.Forms.UserControl
    Implements Language.IControlMultiLanguage


    ''' <summary>
    ''' Records the diagram type for one series; the same key object is used in every settings
    ''' table, so one series can carry type, axis, marker and fill settings side by side.
    ''' </summary>
    Private Sub addOrSetDatareihe(p_Key As Object, p_Typ As DiagrammTypen)
        If m_DatenpunktenreihenTyp Is Nothing Then
            m_DatenpunktenreihenTyp = New Hashtable
        End If
        ' Checking Contains first keeps at most one entry per key; Hashtable.Add would throw
        ' ArgumentException on a duplicate key, while the indexer replaces it. A Nothing key makes
        ' Contains throw ArgumentNullException.
        If m_DatenpunktenreihenTyp.Contains(p_Key) Then
            m_DatenpunktenreihenTyp(p_Key) = p_Typ
        Else
            m_DatenpunktenreihenTyp.Add(p_Key, p_Typ)
        End If
        ' Invalidate only marks the control for repainting, so several settings changed in a row
        ' lead to one later paint rather than one per call.
        Me.Invalidate()
    End Sub
    ''' <summary>
    ''' Overload chosen by argument type: a ZuWelcherYAchse value is stored in the axis-assignment
    ''' table rather than the type table.
    ''' </summary>
    Private Sub addOrSetDatareihe(p_Key As Object, p_ZuWelcherYAchse As ZuWelcherYAchse)
        If m_DatenpunktenreihenZuWelcherYAchse Is Nothing Then
            m_DatenpunktenreihenZuWelcherYAchse = New Hashtable
        End If
        If m_DatenpunktenreihenZuWelcherYAchse.Contains(p_Key) Then
            m_DatenpunktenreihenZuWelcherYAchse(p_Key) = p_ZuWelcherYAchse
        Else
            m_DatenpunktenreihenZuWelcherYAchse.Add(p_Key, p_ZuWelcherYAchse)
        End If
        Me.Invalidate()
    End Sub
    ''' <summary>
    ''' Stores the marker kind per series.
    ''' </summary>
    Private Sub addOrSetMarker(p_Key As Object, p_Marker As enumMarker)
        If m_Marker Is Nothing Then
            m_Marker = New Hashtable
        End If
        If m_Marker.Contains(p_Key) Then
            m_Marker(p_Key) = p_Marker
        Else
            m_Marker.Add(p_Key, p_Marker)
        End If
        Me.Invalidate()
    End Sub
    ''' <summary>
    ''' Stores the marker colour per series; Color is a value type, so the table keeps its own boxed
    ''' value.
    ''' </summary>
    Private Sub addOrSetMarkerColor(p_Key As Object, p_MarkerColor As Color)
        If m_MarkerColor Is Nothing Then
            m_MarkerColor = New Hashtable
        End If
        If m_MarkerColor.Contains(p_Key) Then
            m_MarkerColor(p_Key) = p_MarkerColor
        Else
            m_MarkerColor.Add(p_Key, p_MarkerColor)
        End If
        Me.Invalidate()
    End Sub
    ''' <summary>
    ''' Stores an Integer marker interval per series; the value is not range-checked here, so zero
    ''' or negative numbers are kept as given.
    ''' </summary>
    Private Sub addOrSetMarkerInterval(p_Key As Object, p_MarkerInterval As Integer)
        If m_MarkerInterval Is Nothing Then
            m_MarkerInterval = New Hashtable
        End If
        If m_MarkerInterval.Contains(p_Key) Then
            m_MarkerInterval(p_Key) = p_MarkerInterval
        Else
            m_MarkerInterval.Add(p_Key, p_MarkerInterval)
        End If
        Me.Invalidate()
    End Sub
    ''' <summary>
    ''' Stores the legend text per series; Nothing is accepted as a value, only the key must be
    ''' non-null.
    ''' </summary>
    Private Sub addOrSetLegendTitle(p_Key As Object, p_LegendTitle As String)
        If m_LegendTitle Is Nothing Then
            m_LegendTitle = New Hashtable
        End If
        If m_LegendTitle.Contains(p_Key) Then
            m_LegendTitle(p_Key) = p_LegendTitle
        Else
            m_LegendTitle.Add(p_Key, p_LegendTitle)
        End If
        Me.Invalidate()
    End Sub


    ''' <summary>
    ''' Stores whether the support-point lines of a series are shown.
    ''' </summary>
    Private Sub addOrSetStuetzstellenVisible(p_Key As Object, p_visible As Boolean)
        If m_StuetzstellenLinienVisible Is Nothing Then
            m_StuetzstellenLinienVisible = New Hashtable
        End If
        If m_StuetzstellenLinienVisible.Contains(p_Key) Then
            m_StuetzstellenLinienVisible(p_Key) = p_visible
        Else
            m_StuetzstellenLinienVisible.Add(p_Key, p_visible)
        End If
        Me.Invalidate()
    End Sub
    ''' <summary>
    ''' Stores the colour of the support-point lines per series.
    ''' </summary>
    Private Sub addOrSetStuetzstellenColor(p_Key As Object, p_Color As Color)
        If m_StuetzstellenLinienColor Is Nothing Then
            m_StuetzstellenLinienColor = New Hashtable
        End If
        If m_StuetzstellenLinienColor.Contains(p_Key) Then
            m_StuetzstellenLinienColor(p_Key) = p_Color
        Else
            m_StuetzstellenLinienColor.Add(p_Key, p_Color)
        End If
        Me.Invalidate()
    End Sub
    ''' <summary>
    ''' Stores the support-point line width per series, unchecked.
    ''' </summary>
    Private Sub addOrSetStuetzstellenWidth(p_Key As Object, p_Width As Integer)
        If m_StuetzstellenLinienWidth Is Nothing Then
            m_StuetzstellenLinienWidth = New Hashtable
        End If
        If m_StuetzstellenLinienWidth.Contains(p_Key) Then
            m_StuetzstellenLinienWidth(p_Key) = p_Width
        Else
            m_StuetzstellenLinienWidth.Add(p_Key, p_Width)
        End If
        Me.Invalidate()
    End Sub
    ''' <summary>
    ''' Stores the Integer support-point interval per series.
    ''' </summary>
    Private Sub addOrSetStuetzstellenInterval(p_Key As Object, p_Interval As Integer)
        If m_StuetzstellenLinienInterval Is Nothing Then
            m_StuetzstellenLinienInterval = New Hashtable
        End If
        If m_StuetzstellenLinienInterval.Contains(p_Key) Then
            m_StuetzstellenLinienInterval(p_Key) = p_Interval
        Else
            m_StuetzstellenLinienInterval.Add(p_Key, p_Interval)
        End If
        Me.Invalidate()
    End Sub
    ''' <summary>
    ''' Same name as the Integer overload, but a DashStyle argument selects this one, which writes
    ''' the line dash style into the border-style table instead.
    ''' </summary>
    Private Sub addOrSetStuetzstellenInterval(p_Key As Object, p_borderStyle As System.Drawing.Drawing2D.DashStyle)
        If m_StuetzstellenLinienBorderSytle Is Nothing Then
            m_StuetzstellenLinienBorderSytle = New Hashtable
        End If
        If m_StuetzstellenLinienBorderSytle.Contains(p_Key) Then
            m_StuetzstellenLinienBorderSytle(p_Key) = p_borderStyle
        Else
            m_StuetzstellenLinienBorderSytle.Add(p_Key, p_borderStyle)
        End If
        Me.Invalidate()
    End Sub

    ''' <summary>
    ''' Stores whether the area under a series is filled.
    ''' </summary>
    Private Sub addOrSetStuetzstellenFlaecheFuellen(p_Key As Object, p_visible As Boolean)
        If m_FlaecheFuellen Is Nothing Then
            m_FlaecheFuellen = New Hashtable
        End If
        If m_FlaecheFuellen.Contains(p_Key) Then
            m_FlaecheFuellen(p_Key) = p_visible
        Else
            m_FlaecheFuellen.Add(p_Key, p_visible)
        End If
        Me.Invalidate()
    End Sub
    ''' <summary>
    ''' Stores the fill colour per series, kept apart from the transparency value.
    ''' </summary>
    Private Sub addOrSetStuetzstellenFlaecheFuellenFarbe(p_Key As Object, p_Color As Color)
        If m_FlaecheFuellenFarbe Is Nothing Then
            m_FlaecheFuellenFarbe = New Hashtable
        End If
        If m_FlaecheFuellenFarbe.Contains(p_Key) Then
            m_FlaecheFuellenFarbe(p_Key) = p_Color
        Else
            m_FlaecheFuellenFarbe.Add(p_Key, p_Color)
        End If
        Me.Invalidate()
    End Sub

    ''' <summary>
    ''' Stores an Integer z-index per series; duplicates across series are allowed.
    ''' </summary>
    Private Sub addOrSetZIndex(p_Key As Object, p_ZIndex As Integer)
        If m_ZIndex Is Nothing Then
            m_ZIndex = New Hashtable
        End If
        If m_ZIndex.Contains(p_Key) Then
            m_ZIndex(p_Key) = p_ZIndex
        Else
            m_ZIndex.Add(p_Key, p_ZIndex)
        End If
        Me.Invalidate()
    End Sub
    ''' <summary>
    ''' Stores the fill transparency per series as an Integer, without clamping to any range.
    ''' </summary>
    Private Sub addOrSetFlaecheFuellenTransparenz(p_Key As Object, p_Trans As Integer)
        If m_FlaecheFuellenTransparenz Is Nothing Then
            m_FlaecheFuellenTransparenz = New Hashtable
        End If
        If m_FlaecheFuellenTransparenz.Contains(p_Key) Then
            m_FlaecheFuellenTransparenz(p_Key) = p_Trans
        Else
            m_FlaecheFuellenTransparenz.Add(p_Key, p_Trans)
        End If
        Me.Invalidate()
    End Sub
    ''' <summary>
    ''' The flag is taken as an Integer, not a Boolean, and stored unchanged.
    ''' </summary>
    Private Sub addOrSetZeichneNurMarker(p_Key As Object, p_Visible As Integer)
        If m_ZeichneNurMarker Is Nothing Then
            m_ZeichneNurMarker = New Hashtable
        End If
        If m_ZeichneNurMarker.Contains(p_Key) Then
            m_ZeichneNurMarker(p_Key) = p_Visible
        Else
            m_ZeichneNurMarker.Add(p_Key, p_Visible)
        End If
        Me.Invalidate()
    End Sub

    ''' <summary>
    ''' The attributes group this property under its own category in the designer's property grid.
    ''' </summary>
    <System.ComponentModel.Category("Datenreihe 1")> _
    <System.ComponentModel.Description("Punkte der Datenreihe 1")> _
    <System.ComponentModel.Browsable(True)> _
    Public Property Datenreihe1Punkte As PointF()
        Get
            Return m_Datenreihe1Punkte
        End Get
        Set(value As PointF())
            ' The array reference itself is stored, so changes made later to the caller's array
            ' elements show up here too, but only repaint once something else invalidates the
            ' control; Nothing is accepted.
            m_Datenreihe1Punkte = value
            Me.Invalidate()
        End Set
    End Property

End Class
End Namespace
