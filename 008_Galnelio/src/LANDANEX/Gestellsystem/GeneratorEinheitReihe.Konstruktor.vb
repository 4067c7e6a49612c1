Imports Galnelio.Dachzeichnung.Controls

Namespace LANDANEX.Gestellsystem
Partial Public Class GeneratorEinheitReihe

    ''' <summary>
    ''' Die zusammenhängende Reihe, zu der die übergebene Einheit gehört.
    ''' </summary>
    Public Sub New(ByVal p_einheit As IGeneratorEinheit)
        MyBase.New(p_einheit)
    End Sub

End Class
End Namespace
