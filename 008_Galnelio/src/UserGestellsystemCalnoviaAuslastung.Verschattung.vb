Partial Public Class Projekt
    ' Used by UserGestellsystemCalnoviaAuslastung.vb(48) (EinlesenVerschattungsListe keeps it As Object):
    ' the list of the project's shading objects; held, empty until set.
    Public Property Verschattungsliste As New List(Of Object)
End Class
