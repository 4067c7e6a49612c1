Namespace PVscout.Dachzeichnung

    ' Members the makers' module fields (*/Modulfeld/) read on the drawing data; written from
    ' those callers. Values with no source in the drawing are held (default until set).
    Partial Public Class DatenDachzeichnung

        Public Property IsTrapezblechAusrichtungHorizontal As Boolean
        Public Property SelectedRoofArea As Object

        ' The roof construction as the order data give it: the drawing's own roof construction type.
        Public Class DachkonstruktionAuftragsdaten
            Public Property Dachkonstruktion As Galnelio.Typ.Dachkonstruktion
        End Class
        Public ReadOnly Property DatenDachkonstruktionzuAuftragsdaten As DachkonstruktionAuftragsdaten
            Get
                Return New DachkonstruktionAuftragsdaten With {.Dachkonstruktion = Me.DachkonstruktionTyp}
            End Get
        End Property

    End Class

End Namespace
