Imports Galnelio.Dachzeichnung.Controls

Namespace Data

Partial Class Dachkonstruktion

    ''' <summary>The data of a drawn Dachkonstruktion, its corners in m from the drawing's lower left (p_minX_mm, p_maxY_mm).</summary>
    Public Sub New(ByVal p_Control As Controls.Dachkonstruktion, ByVal p_minX_mm As Decimal, ByVal p_maxY_mm As Decimal)
        MyBase.New(p_Control.ID, p_Control.Name, EckpunkteAusControl_m(New RectangleF(p_Control.Location, p_Control.Size_cm), p_minX_mm, p_maxY_mm))
    End Sub

    Public Sub New()
        MyBase.New()
    End Sub

    Public Property Art As Global.Galnelio.Typ.Dachkonstruktion

End Class

End Namespace
