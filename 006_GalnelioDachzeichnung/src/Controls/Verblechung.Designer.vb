Namespace Controls

    Partial Class Verblechung

#Region "Windows Form Designer generated code"

        'NOTE: The following procedure is required by the Windows Form Designer
        'It can be modified using the Windows Form Designer.
        'Do not modify it using the code editor.
        Protected Sub InitializeComponent()

        End Sub

#End Region

    End Class

End Namespace
