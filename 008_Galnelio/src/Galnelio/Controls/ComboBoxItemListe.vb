' Plain combo box item pairing an ID with a display name; ToString returns the name the list
' shows.
Namespace Galnelio.Controls
Public Class ComboBoxItemListe

    Public ID As String = ""
    Public Name As String

    Public Sub New(ByVal paraID As String, ByVal paraName As String)
        ID = paraID
        Name = paraName

    End Sub

    Public Overrides Function ToString() As String
        Return Me.Name
    End Function
End Class
End Namespace
