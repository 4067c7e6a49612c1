''' <summary>
''' The German capital umlauts and sharp s as text, for names written with them (ModKonvertorVelterex.getLand).
''' </summary>
Friend NotInheritable Class UMLAUTE
    Public Const Ä As String = "Ä"
    Public Const Ö As String = "Ö"
    Public Const Ü As String = "Ü"
    Public Const ß As String = "ß"

    Private Sub New()
    End Sub
End Class
