Namespace BedarfsListe
    ' Written from the makers' module fields (008 Renvotro/Modulfeld/TritonOstWestAufstaenderung.vb):
    ' they raise the list by counts of parts and by their mounting system; the list keeps what it
    ' is raised by.
    Partial Public Class BedarfsListe
        Public ReadOnly Property Erhoehungen As New List(Of Object)
        Public Sub erhöheUm(ByVal p_Wert As Object)
            Me.Erhoehungen.Add(p_Wert)
        End Sub
    End Class
End Namespace
