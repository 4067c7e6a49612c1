Namespace Galnelio.Sprache
    ''' <summary>
    ''' Die Texte der eingestellten Sprache, wie Galnelio.Sprache.Language sie liefert: jeder
    ''' Schlüssel durch Sprache.getText.
    ''' </summary>
    Public NotInheritable Class Language

        Private Sub New()
        End Sub

        Public Shared Function getText(ByVal p_TextKey As String) As String
            Return Sprache.getText(p_TextKey)
        End Function

        Public Shared Function getText(ByVal p_TextNr As Integer) As String
            Return Sprache.getText(p_TextNr)
        End Function

        ''' <summary>Der Text eines Aufzählungswerts (sein Name als Schlüssel).</summary>
        Public Shared Function getEnumText(ByVal p_EnumName As String) As String
            Return Sprache.getText(p_EnumName)
        End Function

        ''' <summary>Die Texte, die als Eigenschaften gelesen werden: jeder unter seinem Namen als Schlüssel.</summary>
        Public Shared ReadOnly Property Global_Datenbankdatei As String
            Get
                Return Sprache.getText("Global_Datenbankdatei")
            End Get
        End Property

        Public Shared ReadOnly Property Global_Datenbankfiltertext As String
            Get
                Return Sprache.getText("Global_Datenbankfiltertext")
            End Get
        End Property

        Public Shared ReadOnly Property Export_Erfolgreich As String
            Get
                Return Sprache.getText("Export_Erfolgreich")
            End Get
        End Property

    End Class
End Namespace
