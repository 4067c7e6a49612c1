''' <summary>
''' Die Farben, mit denen die Masken ihre Beschriftungen und Eingabefelder allgemein einfärben: die
''' Standardfarben der Farbeinstellung (Style.Color.Allgemein.farbeinstellung).
''' </summary>
Public NotInheritable Class GlobalStyle

    Private Sub New()
    End Sub

    Public Shared ReadOnly Property BackColor As System.Drawing.Color
        Get
            Return Style.Color.Allgemein.farbeinstellung.defaultBackColor
        End Get
    End Property

    Public Shared ReadOnly Property ForeColor As System.Drawing.Color
        Get
            Return Style.Color.Allgemein.farbeinstellung.defaultForeColor
        End Get
    End Property

End Class
