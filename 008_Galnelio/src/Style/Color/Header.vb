Namespace Style.Color
''' <summary>
''' Die Farben der Verblechungen (First-, Seitenbleche, Traufschürze), in denen der Ausdruck der
''' Dachzeichnung sie füllt: dieselben wie in der Dachzeichnung (VerblechungsFarben).
''' </summary>
Public Class Header

    Private Shared ReadOnly s_Farben As New Galnelio.Dachzeichnung.VerblechungsFarben

    Public Shared ReadOnly Property FirstblechLiOberKante As System.Drawing.Color
        Get
            Return s_Farben.Farbe_Firstblech
        End Get
    End Property

    Public Shared ReadOnly Property FirstblechMithte As System.Drawing.Color
        Get
            Return s_Farben.Farbe_FirstblechMitte
        End Get
    End Property

    Public Shared ReadOnly Property SeitenblechLiRe As System.Drawing.Color
        Get
            Return s_Farben.Farbe_Seitenblech
        End Get
    End Property

    Public Shared ReadOnly Property SeitenblechLiRo As System.Drawing.Color
        Get
            Return s_Farben.Farbe_SeitenblechOben
        End Get
    End Property

    Public Shared ReadOnly Property Traufschuerze As System.Drawing.Color
        Get
            Return s_Farben.Farbe_Traufschurz
        End Get
    End Property

End Class
End Namespace
