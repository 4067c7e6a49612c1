Imports Galnelio.Dachzeichnung.Controls

Namespace Data

Partial Class Verblechung

    ''' <summary>The data of a drawn Verblechung, its corners in m from the drawing's lower left (p_minX_mm, p_maxY_mm).</summary>
    Public Sub New(ByVal p_Control As Controls.Verblechung, ByVal p_minX_mm As Decimal, ByVal p_maxY_mm As Decimal)
        MyBase.New(p_Control.ID, p_Control.Name, EckpunkteAusControl_m(RectangleF.FromLTRB(p_Control.Left_cm, p_Control.Top_cm, p_Control.Right_cm, p_Control.Bottom_cm), p_minX_mm, p_maxY_mm))
    End Sub

    Public ReadOnly Property GetiId As Integer
        Get
            Return Me.ID
        End Get
    End Property

    Public Property breitenfaktor As Object

    Public Property laengenfaktor As Object

End Class

End Namespace
