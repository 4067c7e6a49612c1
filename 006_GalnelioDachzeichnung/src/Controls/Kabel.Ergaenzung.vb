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

    Public Property IsSelected As Boolean

    Public Property Spannungstraeger As Object

    Public Property IstKabelSelektiert As Boolean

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

    Public Function getTyp() As Object
        Return Nothing
    End Function

    Public Property Placed As Object

    Public Property AnlegeArtDesKabels As Global.Galnelio.Dachzeichnung.enumAnlegeArtDesKabels

    Public Sub SetDrawScale(ByVal p1 As Object, ByVal p2 As Object, ByVal p3 As Object, ByVal p4 As Object)
    End Sub

    Public Property guid As Object

    Public Property AnlegeArt As Global.Galnelio.Dachzeichnung.enumAnlegeArtDesKabels

    Public Property IDAnschlussDose As Object

    Public Sub selectKabel(ByVal p_Selected As Boolean)
        Me.Selected = p_Selected
    End Sub

    Public Property Selektiert As Boolean


    Public Property Nummer As Integer

    Public Sub PointFinWaypoint_cmME_bearbeitung(ByVal p1 As System.Drawing.PointF, ByVal p2 As Single, ByVal p3 As Single, ByVal p4 As Single)
    End Sub

    Public Property isKabelConnectedOrSpecial As Boolean

End Class

End Namespace
