Namespace Data
    ' Written from the makers' module fields (008 Welvotia/Modulfeld/StatischesModulfeldGarleren.vb):
    ' drawing layer and the connector-corner flag they reset on a field item; held values.
    Partial Class Item
        Public Property Ebene As Integer
        Public Property IstVerbinderdreheckeMalenVorhanden As Boolean
    End Class
End Namespace
