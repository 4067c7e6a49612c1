' Adds a constructor that runs the default one, then sets the manufacturer ID and name.
Namespace Galnelio
Partial Public Class Live_HerstellerID

    Public Sub New(ByVal p_HerstellerID As String, ByVal p_HerstellerName As String)
        Me.New()
        m_HerstellerID = p_HerstellerID
        m_HerstellerName = p_HerstellerName
    End Sub

End Class
End Namespace
