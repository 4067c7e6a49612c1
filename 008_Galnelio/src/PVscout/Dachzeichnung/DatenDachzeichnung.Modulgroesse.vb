Namespace PVscout.Dachzeichnung
    Partial Public Class DatenDachzeichnung

        ' Written from its caller Renvotro/GUI/UserGestellsystem.4.vb(232): the size of the drawing's module, its short
        ' and long side in mm (0 without a module).
        Public ReadOnly Property Modulgröße As Modulmasse
            Get
                Dim m As Galnelio.Artikel.PVModul = TryCast(Me.PVModul, Galnelio.Artikel.PVModul)
                If m Is Nothing Then Return New Modulmasse(0, 0)
                Return New Modulmasse(System.Math.Min(m.Breite_mm, m.Laenge_mm), System.Math.Max(m.Breite_mm, m.Laenge_mm))
            End Get
        End Property

        Public Class Modulmasse
            Public Sub New(ByVal p_Kurzseite As Decimal, ByVal p_Langseite As Decimal)
                Kurzseite = p_Kurzseite
                Langseite = p_Langseite
            End Sub
            Public ReadOnly Property Kurzseite As Decimal
            Public ReadOnly Property Langseite As Decimal
        End Class

    End Class
End Namespace
