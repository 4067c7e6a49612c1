Partial Class TextBoxDescValueUnit

    ''' <summary>
    ''' InitializeComponent must run first, since it creates the container that Dispose releases.
    ''' </summary>
    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.


    End Sub
End Class
