' Returns a wind load value chosen only from the roof height GOK_m in four bands, ignoring the
' site and the flag passed to the base constructor.
Namespace TR
    Friend Class Windlast
        Inherits Lastberechnung.Windlast


        Public Sub New()
            MyBase.New()
        End Sub

        Public Sub New(ByVal p_Standort As Galnelio.[Interface].Statik.IStandort, ByVal p_Dach As Galnelio.[Interface].Statik.IDach, ByVal p_IstVereinfachteBerechnungDeutschland As Boolean)
            ' p_IstVereinfachteBerechnungDeutschland benötigen wir nicht, aber wir müssen ja die Argumente durchreichen
            MyBase.New(p_Standort, p_Dach, p_IstVereinfachteBerechnungDeutschland)
        End Sub

        Public Overrides Function berechne() As Decimal
            Dim b_IstGrenzbasten As Boolean = False

            ' Bands are checked from the lowest, so 8 m gives 0.5, 8.5 m gives 0.8, and anything
            ' above 100 m gives 1.3.
            If Me.m_Dach.GOK_m <= 8 Then Return 0.5D
            If Me.m_Dach.GOK_m <= 20 Then Return 0.8D
            If Me.m_Dach.GOK_m <= 100 Then Return 1.1D
            Return 1.3D
        End Function

    End Class

End Namespace
