' Gives Buegel a parameterless constructor and one that ties it to its RoofElemente parent, places
' it and takes its variant, plus an ID setter and an image property.
Imports Galnelio.Dachzeichnung.Controls

Namespace Controls

Partial Class Buegel

        Public Sub New()
            MyBase.New()
        End Sub

        Public Sub New(ByVal p_Position_cm As PointF, ByVal p_Massstab As Single, ByVal p_Parent As RoofElemente, ByVal p_Richtung As Object, ByVal p_Art As Object)
            MyBase.New()
            Me.parentRoofElemente = p_Parent
            m_positionInCM = p_Position_cm
            Me.Location = New Point(CInt(p_Position_cm.X), CInt(p_Position_cm.Y))
            ' Any p_Art that is not a BuegelVariante, Nothing included, leaves m_ArtDesBuegels as
            ' it was.
            If TypeOf p_Art Is BuegelVariante Then m_ArtDesBuegels = DirectCast(p_Art, BuegelVariante)
        End Sub

    Public Sub SetiId(ByVal p_ID As Integer)
        Me.ID = p_ID
    End Sub

    Public Property Image As System.Drawing.Image

End Class

End Namespace
