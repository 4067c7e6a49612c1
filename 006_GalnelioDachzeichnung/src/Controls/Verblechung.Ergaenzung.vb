' Adds two constructors and an ID setter to a sheet-metal covering. The full constructor records
' the parent drawing, the position in cm and the list of module IDs, and places the control at
' that position.
Imports Galnelio.Dachzeichnung.Controls

Namespace Controls

Partial Class Verblechung

        Public Sub New()
            MyBase.New()
        End Sub

        Public Sub New(ByVal p_Position_cm As PointF, ByVal p_Massstab As Single, ByVal p_Parent As RoofElemente, ByVal p_Breitenfaktor As Object, _
                       ByVal p_Laengenfaktor As Object, ByVal p_ModulIDs As List(Of Integer))
            MyBase.New()
            Me.parentRoofElemente = p_Parent
            m_positionInCM = p_Position_cm
            m_ModulIDs = p_ModulIDs
            ' CInt rounds half to even, so 12.5 becomes 12 and 13.5 becomes 14.
            Me.Location = New Point(CInt(p_Position_cm.X), CInt(p_Position_cm.Y))
        End Sub

    Public Sub SetiId(ByVal p_ID As Integer)
        Me.ID = p_ID
    End Sub

    Public Property Image As System.Drawing.Image

End Class

End Namespace
