' Holds the design's colour names as string constants in a class nested inside a Friend module, so
' only code in the same assembly can reach them.
Namespace Galnelio.ModStyle

    Friend Module ModStyle

        ''' <summary>
        ''' Namen der Farben des Designs, die ModStyleVerwaltung.ColorFromName in die Farben von
        ''' Galnelio.ModStyle.Color übersetzt.
        ''' </summary>
        Friend NotInheritable Class ModStyleConst
            Public Const colorNameBlau As String = "Blau"
            Public Const colorNameBlauhell As String = "Blauhell"
            Public Const colorNameBlauhellAusAm As String = "BlauhellAusAm"
            Public Const colorNameBlauhellSolar As String = "BlauhellSolar"
            Public Const colorNameBlauSD As String = "BlauSD"
            Public Const colorNameWeissSolar As String = "WeissSolar"
            Public Const colorNameSchwarzSolar As String = "SchwarzSolar"

            ''' <summary>
            ''' The private constructor stops the class from being instantiated, so its constants
            ''' are only read through the class name.
            ''' </summary>
            Private Sub New()
            End Sub
        End Class

    End Module

End Namespace
