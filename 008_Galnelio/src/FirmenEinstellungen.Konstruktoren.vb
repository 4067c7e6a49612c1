' Parameterless constructors that the copy constructor of FirmenEinstellungen calls: an empty
' group whose values the copy constructor then sets.
Partial Public Class FirmenEinstellungen

    Partial Public Class BannerEinstellung
        Public Sub New()
        End Sub
    End Class

    Partial Public Class StatusLeistenEinstellung
        Public Sub New()
        End Sub
    End Class

    Partial Public Class MenueLeistenEinstellung
        Public Sub New()
        End Sub
    End Class

    Partial Public Class UserFrameEinstellung
        Public Sub New()
        End Sub
    End Class

End Class
