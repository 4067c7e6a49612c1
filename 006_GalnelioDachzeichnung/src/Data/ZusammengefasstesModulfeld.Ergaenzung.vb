Imports Galnelio.Dachzeichnung.Controls

Namespace Data

Partial Class ZusammengefasstesModulfeld

    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>The data of a drawn ZusammengefasstesModulfeld; a group has no corners of its own.</summary>
    Public Sub New(ByVal p_Control As Controls.ZusammengefasstesModulFeld, ByVal p_minX_mm As Decimal, ByVal p_maxY_mm As Decimal, Optional ByVal p_Parent As RoofElemente = Nothing, Optional ByVal p_Modulfelder As Object = Nothing)
        MyBase.New(p_Control.ID, p_Control.FeldName, Nothing)
    End Sub

    Public Property Bemerkung As Object

End Class

End Namespace
