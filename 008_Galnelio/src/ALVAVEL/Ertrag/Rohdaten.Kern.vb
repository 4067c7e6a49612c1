Namespace ALVAVEL.Ertrag

    ' Written from its caller (ModPVscout.34 hands them to the weather synthesis): the site's cloud distribution, density of support points and year of the raw data, held (Nothing/0 until the data sets them); the coordinates are Breitengrad and Laengengrad.
    Partial Public Class Rohdaten

        Public Property Wolkenverteilung As Double()
        Public Property Stuetzstellendichte As Integer
        Public Property Jahr As Integer

        Public ReadOnly Property Standortkoordinaten As Double()
            Get
                Return New Double() {Breitengrad, Laengengrad}
            End Get
        End Property

    End Class

End Namespace
