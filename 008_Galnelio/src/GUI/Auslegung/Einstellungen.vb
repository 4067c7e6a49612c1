Imports System.Drawing

Namespace GUI.Auslegung

    ''' <summary>
    ''' Die Schrift, mit der die Zeile einer Auslegung (UserAuslegungItem) ihre Texte schreibt und
    ''' zeichnet: die Standardschrift des Systems.
    ''' </summary>
    Friend NotInheritable Class Einstellungen

        Private Sub New()
        End Sub

        Friend Shared ReadOnly Property DefaultFont As Font
            Get
                Return SystemFonts.DefaultFont
            End Get
        End Property

        Friend Shared ReadOnly Property FontFamilyName As String
            Get
                Return SystemFonts.DefaultFont.FontFamily.Name
            End Get
        End Property

    End Class

End Namespace
