Namespace Galnelio.Artikel

    Partial Public Class PVModul

        ' Written from its callers (ModPVscout.18 compares the stored BIM modules by name): the module's name.
        Public Function getName() As String
            Return Me.Name
        End Function

        ' Written from its callers (ModPVscout.36 reads Datenblatt.Artikelnummer): the data sheet's values are the article's own.
        Public ReadOnly Property Datenblatt As PVModul
            Get
                Return Me
            End Get
        End Property

        ' Written from its callers (ModPVscout.36 hands it to the Calnovia clamp systems): the module frame's height in mm, 0 until the data sets it.
        Public Property Rahmenhoehe As Decimal

        ' Written from its caller (ModPVscout.14, the article export's column Zusatzgarantie): whether the module carries an additional guarantee, held; False until the data sets it.
        Public Property Zusatzgarantie As Boolean

    End Class

End Namespace
