Namespace Controls
    Partial Class Roofpoint

        Protected Sub InitializeComponent()

        End Sub

    End Class
End Namespace
