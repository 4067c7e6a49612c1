Imports Galnelio.Dachzeichnung.Controls

Namespace Data

Partial Class Rail

    ''' <summary>The data of a drawn Rail, its corners in m from the drawing's lower left (p_minX_mm, p_maxY_mm).</summary>
    Public Sub New(ByVal p_Control As Controls.Rail, ByVal p_minX_mm As Decimal, ByVal p_maxY_mm As Decimal)
        MyBase.New(p_Control.ID, p_Control.Name, EckpunkteAusControl_m(p_Control, p_minX_mm, p_maxY_mm))
    End Sub

    Public Sub New()
        MyBase.New()
    End Sub

    Public Property Art As Global.Galnelio.Dachzeichnung.enumArtDerSchiene

    Public Property typ As Object

    Public ReadOnly Property GetiId As Integer
        Get
            Return Me.ID
        End Get
    End Property

    Public ReadOnly Property GetIsSelected As Boolean
        Get
            Return Me.Selected
        End Get
    End Property

    Public Property Size As Object

    Public Property SchienenPosition As Object

End Class

End Namespace
