Imports Galnelio.Dachzeichnung.Controls

Namespace Data

Partial Class AnschlussDosePVModul

    Public Property PlusPolIDKabel As Integer

    Public Property MinusPolIDKabel As Integer

    Public Property IDK1 As Integer

    Public Property IDK2 As Integer

    Public Property IDKabelK1 As Integer

    Public Property IDKabelK2 As Integer

    Public Property nr As Object

    Public Property typ As Object

    Public Property von As Object

    Public Property Size As Object

    Public Property Location_m As Object

    Public ReadOnly Property GetiId As Integer
        Get
            Return Me.ID
        End Get
    End Property

    Public Property DosenTyp As Object

    Public Property Polaritaet As Object

End Class

End Namespace
