Imports Galnelio.Dachzeichnung.Controls

Namespace Data

Partial Class Buegel

    ''' <summary>The data of a drawn Buegel, its corners in m from the drawing's lower left (p_minX_mm, p_maxY_mm).</summary>
    Public Sub New(ByVal p_Control As Controls.Buegel, ByVal p_minX_mm As Decimal, ByVal p_maxY_mm As Decimal)
        MyBase.New(p_Control.ID, p_Control.Name, EckpunkteAusControl_m(RectangleF.FromLTRB(p_Control.Left_cm, p_Control.Top_cm, p_Control.Right_cm, p_Control.Bottom_cm), p_minX_mm, p_maxY_mm))
    End Sub

    Public ReadOnly Property GetiId As Integer
        Get
            Return Me.ID
        End Get
    End Property

    Public Property Richtung As Object

    ''' <summary>The kind of bracket (BuegelVariante).</summary>
    Public Property Type As BuegelVariante
        Get
            Return Me.BuegelVariante
        End Get
        Set(ByVal value As BuegelVariante)
            Me.BuegelVariante = value
        End Set
    End Property

End Class

End Namespace
