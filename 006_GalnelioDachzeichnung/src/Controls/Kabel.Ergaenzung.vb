Imports Galnelio.Dachzeichnung.Controls

Namespace Controls

Partial Class Kabel

    ''' <summary>The last two points of the cable's course (where it ends), in drawing order.</summary>
    Public ReadOnly Property m_PunkteKabelEnde As List(Of PointF)
        Get
            If m_listeVerlaufKabel Is Nothing Then Return Nothing
            Return m_listeVerlaufKabel.Skip(Math.Max(0, m_listeVerlaufKabel.Count - 2)).ToList()
        End Get
    End Property

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub initEntsprechendKontextMenü()
        Me.buildContextMenu()
    End Sub

    Public Property Spannungstraeger As Object

    Public Property KabelID As Object

    Public Sub SetzeStatusSelected(ByVal p_Selected As Boolean)
        Me.Selected = p_Selected
    End Sub

    Public Function getcableFrom() As Object
        Return Nothing
    End Function

    Public Function getcableTo() As Object
        Return Nothing
    End Function

    Public Property Placed As Object

    Public Property guid As Object

    Public Property IDAnschlussDose As Object

    Public Sub selectKabel(ByVal p_Selected As Boolean)
        Me.Selected = p_Selected
    End Sub


    Public Property Nummer As Integer

    Public Property isKabelConnectedOrSpecial As Boolean

    ' Selection under the names the drawing uses (Selected).

    Public Property IstKabelSelektiert As Boolean
        Get
            Return Me.Selected
        End Get
        Set(ByVal value As Boolean)
            Me.Selected = value
        End Set
    End Property


    ' How the cable was laid (wieWurdeKabelangelegt).

    Public ReadOnly Property AnlegeArtDesKabels As enumAnlegeArtDesKabels
        Get
            Return Me.wieWurdeKabelangelegt
        End Get
    End Property

    Public ReadOnly Property AnlegeArt As enumAnlegeArtDesKabels
        Get
            Return Me.wieWurdeKabelangelegt
        End Get
    End Property


    ''' <summary>The cable's form (FormDesKabels).</summary>
    Public Function getTyp() As enumFormDesKabels
        Return Me.FormDesKabels
    End Function


    ''' <summary>Adds a waypoint to the cable's course (setKabelVerlaufspunkt).</summary>
    Public Sub PointFinWaypoint_cmME_bearbeitung(ByVal p_Punkt As PointF, ByVal p_OffsetX_cm As Single, ByVal p_OffsetY_cm As Single, ByVal p_Faktor As Single)
        Me.setKabelVerlaufspunkt(p_Punkt, CDec(p_OffsetX_cm), CDec(p_OffsetY_cm), CDec(p_Faktor))
    End Sub

    ''' <summary>Lays the cable onto the drawing with the given scale and offset (scaleObject).</summary>
    Public Sub SetDrawScale(ByVal p_FaktorX As Single, ByVal p_FaktorY As Single, ByVal p_OffsetX As Single, ByVal p_OffsetY As Single)
        Me.scaleObject(p_FaktorX, p_FaktorY, p_OffsetX, p_OffsetY)
    End Sub

End Class

End Namespace
