Namespace Style.Text

    ''' <summary>
    ''' Die Textschlüssel, die die Rahmen allgemein tragen, aus ihrem Aufrufer (UserHelpFrame) geschrieben:
    ''' jeder hält seinen eigenen Namen.
    ''' </summary>
    Public Class Allgemein

        ''' <summary>Der Titel eines Hilfe-Rahmens ohne eigenen Textschlüssel.</summary>
        Public Shared ReadOnly Property getTELEMETRIE As String
            Get
                Return "TELEMETRIE"
            End Get
        End Property

    End Class

End Namespace
