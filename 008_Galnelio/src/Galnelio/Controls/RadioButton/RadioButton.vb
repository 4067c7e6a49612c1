' Radio button whose font and colors are fixed in the constructor from the style settings. The
' shadowed BackColor, ForeColor and Font setters discard assignments made through this type, while
' a reference typed as the base RadioButton still reaches the real properties.
Namespace Galnelio.Controls.RadioButton
Partial Public Class RadioButton
    Inherits System.Windows.Forms.RadioButton


    Public Sub New()
        MyBase.New()
        InitializeComponent()
        MyBase.Font = Style.Font.Allgemein.getDefaultLargeRegularFont()
        ' With PVscout20Design the style fore color is used and the back color keeps its default.
        ' Otherwise the text is black on light grey (245, 245, 245).
        If ModStyleVerwaltung.PVscout20Design Then
            MyBase.ForeColor = Style.Color.Allgemein.getDefaultForeColor()
            Return
        End If
        MyBase.ForeColor = Drawing.Color.Black

        MyBase.BackColor = Drawing.Color.FromArgb(245, 245, 245)
    End Sub

    Public Shadows Property BackColor() As Drawing.Color
        Get
            Return MyBase.BackColor
        End Get
        Set(ByVal value As Drawing.Color)

        End Set
    End Property

    Public Shadows Property ForeColor() As Drawing.Color
        Get
            Return MyBase.ForeColor
        End Get
        Set(ByVal value As Drawing.Color)

        End Set
    End Property
    Public Shadows Property Font() As Drawing.Font
        Get
            Return MyBase.Font
        End Get
        Set(ByVal value As Drawing.Font)

        End Set
    End Property
End Class
End Namespace
