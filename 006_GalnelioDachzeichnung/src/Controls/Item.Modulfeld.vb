Namespace Controls
    ' Written from the makers' module fields (008 Welvotia/Modulfeld/): drawing layer and the
    ' connector-corner flag they reset; held values.
    Partial Class Item
        Public Property Ebene As Integer
        Public Property IstVerbinderdreheckeMalenVorhanden As Boolean
    End Class
End Namespace
