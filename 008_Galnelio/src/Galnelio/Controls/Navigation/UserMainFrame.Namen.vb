Namespace Galnelio.Controls.Navigation

    ''' <summary>
    ''' Die Namen, unter denen die Module die Maske im Inhaltsbereich lesen; beide führen auf
    ''' SelectedElement.
    ''' </summary>
    Partial Class UserMainFrame

        ''' <summary>Die Maske, die im Inhaltsbereich gerade gezeigt wird, wie SelectedElement.</summary>
        Public ReadOnly Property AktuellesControl As Object
            Get
                Return Me.SelectedElement
            End Get
        End Property

        ''' <summary>Die Maske, die im Inhaltsbereich gerade gezeigt wird, wie SelectedElement.</summary>
        Public ReadOnly Property AktivesPanel As Object
            Get
                Return Me.SelectedElement
            End Get
        End Property

    End Class

End Namespace
