Namespace PVscout.Dachzeichnung.Data
''' <summary>
''' eine Dachschiene, auf die ein Modul gelegt werden kann
''' </summary>
Public Class Rail
    Inherits Item

#Region "Eigenschaften "

    Private m_positionInCM As PointF
    Private m_RafterID As Integer
    Private m_RoofbeamID As Integer
    Private m_Selected As Boolean
    Private m_RailSize As SizeF
    ''' <summary>
    ''' Nothing here initialises this list, so it may be Nothing until it is set.
    ''' </summary>
    Private m_ModulfeldIDList As List(Of Integer)

#End Region

#Region "Standardmethoden"

    Public Overrides Function GetSchema() As System.Xml.Schema.XmlSchema
        Return Nothing
    End Function

    Public Overrides Sub WriteXml(ByVal writer As System.Xml.XmlWriter)
    End Sub

#End Region

#Region "Eigenschaften "

    Property PositionInCM As PointF
        Get
            Return Me.m_positionInCM
        End Get
        Set(value As PointF)
            Me.m_positionInCM = value
        End Set
    End Property

    Property RafterID() As Integer
        Get
            Return Me.m_RafterID
        End Get
        Set(ByVal value As Integer)
            Me.m_RafterID = value
        End Set
    End Property

    Property RoofbeamID() As Integer
        Get
            Return Me.m_RoofbeamID
        End Get
        Set(ByVal value As Integer)
            Me.m_RoofbeamID = value
        End Set
    End Property

    ''' <summary>
    ''' Gibt an, ob Item selektiert ist
    ''' </summary>
    Public Property Selected() As Boolean
        Get
            Return m_Selected
        End Get
        Set(value As Boolean)
            m_Selected = value
        End Set
    End Property

    ''' <summary>
    ''' Größe einer einzelnen Schiene
    ''' </summary>
    Public Property RailSize As SizeF
        Get
            Return Me.m_RailSize
        End Get
        Set(value As SizeF)
            Me.m_RailSize = value
        End Set
    End Property

    Public Property ModulfeldIDList As List(Of Integer)
        Get
            Return Me.m_ModulfeldIDList
        End Get
        Set(value As List(Of Integer))
            Me.m_ModulfeldIDList = value
        End Set
    End Property

#End Region
#Region "Methoden"
    ''' <summary>
    ''' Wandelt ein altes Schienen-Objekt in ein DZDLL Schienen-Objekt der aktuellen DZDLL um.
    ''' </summary>
    ''' <remarks>Folgende Eigenschaften sind nicht definiert:
    ''' 	<list type="bullet">
    ''' 	<item>ModulfeldIDList</item>
    ''' 	<item>RafterID</item>
    ''' 	<item>RoofBeamID</item>
    '''     <item>PositionInCM</item>
    ''' </list>
    ''' Setzt die Art der Schiene als vertikal (Vertikale Schiene).
    ''' </remarks>
    Public Function wandleAlteSchienenInDZDLLSchienen() As Galnelio.Dachzeichnung.Data.Rail
        ' Only ID, Name and the corner points are copied. RailSize and Selected are dropped, like
        ' the fields named in the remarks.
        Dim DZDLL_Schiene As New Galnelio.Dachzeichnung.Data.Rail
        '1. Kopiere Eigenschaften aus Item-Klasse
        DZDLL_Schiene.ID = Me.ID
        DZDLL_Schiene.Name = Me.Name
        '2. Füge Liste der Eckpunkte hinzu
        If DZDLL_Schiene.ListeEckpunkteVonLinksUnten_m Is Nothing Then DZDLL_Schiene.ListeEckpunkteVonLinksUnten_m = New List(Of PointF)
        If Not Me.ListeEckpunkteVonLinksUnten_m Is Nothing Then
            For Each Eckpunkt As PointF In Me.ListeEckpunkteVonLinksUnten_m
                DZDLL_Schiene.ListeEckpunkteVonLinksUnten_m.Add(Eckpunkt)
            Next
        End If
        '3. Setze Artderschiene auf vertikal
        DZDLL_Schiene.ArtDerSchiene = Galnelio.Dachzeichnung.enumArtDerSchiene.VertikaleSchiene
        'Fertig → Übergebe Kopie von DZDDL-Schiene
        Return DZDLL_Schiene
    End Function
#End Region


End Class
End Namespace
