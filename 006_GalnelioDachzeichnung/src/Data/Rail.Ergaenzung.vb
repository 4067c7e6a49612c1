Imports Galnelio.Dachzeichnung.Controls

Namespace Data

Partial Class Rail

    ''' <summary>The data of a drawn Rail, its corners in m from the drawing's lower left (p_minX_mm, p_maxY_mm) and its size in mm (reading the drawing back takes a tenth of it as cm).</summary>
    Public Sub New(ByVal p_Control As Controls.Rail, ByVal p_minX_mm As Decimal, ByVal p_maxY_mm As Decimal)
        MyBase.New(p_Control.ID, p_Control.Name, EckpunkteAusControl_m(RectangleF.FromLTRB(p_Control.Left_cm, p_Control.Top_cm, p_Control.Right_cm, p_Control.Bottom_cm), p_minX_mm, p_maxY_mm))
        Me.RailSize = New SizeF(p_Control.RailSize.Width * 10, p_Control.RailSize.Height * 10)
    End Sub

    Public Sub New()
        MyBase.New()
    End Sub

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

    Public Property SchienenPosition As Object

    ''' <summary>The kind of rail (ArtDerSchiene).</summary>
    Public Property Art As enumArtDerSchiene
        Get
            Return Me.ArtDerSchiene
        End Get
        Set(ByVal value As enumArtDerSchiene)
            Me.ArtDerSchiene = value
        End Set
    End Property


    ''' <summary>The rail's size (RailSize).</summary>
    Public Property Size As SizeF
        Get
            Return Me.RailSize
        End Get
        Set(ByVal value As SizeF)
            Me.RailSize = value
        End Set
    End Property

End Class

End Namespace
