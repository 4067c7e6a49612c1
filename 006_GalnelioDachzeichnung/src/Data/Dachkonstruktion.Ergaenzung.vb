Imports Galnelio.Dachzeichnung.Controls

Namespace Data

Partial Class Dachkonstruktion

    ''' <summary>
    ''' The data of a drawn Dachkonstruktion with its ID and kind, its corners in m from the drawing's lower left
    ''' (p_minX_mm, p_maxY_mm): the rectangle of its upper corner (EckpunktOben, cm from the top like the roof points) and
    ''' its size in cm.
    ''' </summary>
    Public Sub New(ByVal p_Control As Controls.Dachkonstruktion, ByVal p_minX_mm As Decimal, ByVal p_maxY_mm As Decimal)
        Me.New(p_Control.ID, p_Control.Name, EckpunkteAusControl_m(New RectangleF(p_Control.EckpunktOben, p_Control.Size), p_minX_mm, p_maxY_mm), p_Control.ArtDerDachkonstruktion)
    End Sub

    Public Sub New()
        MyBase.New()
    End Sub

    Public Property Art As Global.Galnelio.Typ.Dachkonstruktion

End Class

End Namespace
