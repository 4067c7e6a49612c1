Namespace Gartedor
    Partial Public Class Projekt

        ' Used by the survey import, PVscout/Module.Main: the outline of one module at the
        ' origin in millimetres, its width along X and its height along Y, as the survey's module lies
        ' (portrait: the module's length along Y).
        Public ReadOnly Property ausrichtungszuNullpunkt As System.Drawing.Rectangle
            Get
                If m_PVModul Is Nothing Then Return System.Drawing.Rectangle.Empty
                If m_ModulAusrichtungHochkant Then
                    Return New System.Drawing.Rectangle(0, 0, CInt(m_PVModul.Breite_mm), CInt(m_PVModul.Laenge_mm))
                End If
                Return New System.Drawing.Rectangle(0, 0, CInt(m_PVModul.Laenge_mm), CInt(m_PVModul.Breite_mm))
            End Get
        End Property

        ' The size of the surveyed hall in millimetres; 0 until the survey sets it.
        Public Property HallenBreite_mm As Decimal
        Public Property HallenLaenge_mm As Decimal

    End Class
End Namespace
