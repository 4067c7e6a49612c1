' Wind load for this namespace, computed by the CH wind-load rules on the stored location and
' roof.
Namespace LI
    Friend Class Windlast
        Inherits Lastberechnung.Windlast

        ''' <summary>
        ''' Berechnet die Winddruck-Last
        ''' </summary>
        ''' <returns>Windsog-Last auf Dach</returns>
        Public Overrides Function berechne() As Decimal
            ' A new CH.Windlast is built on every call with False as its third argument, so the
            ' flag given to this constructor never reaches it.
            Return (New CH.Windlast(m_Standort, m_Dach, False)).berechne()
        End Function

        Public Sub New()
            MyBase.New()
        End Sub

        Public Sub New(ByVal p_Standort As [Interface].Statik.IStandort, ByVal p_Dach As [Interface].Statik.IDach, ByVal p_IstVereinfachteBerechnungDeutschland As Boolean)
            MyBase.New(p_Standort, p_Dach, p_IstVereinfachteBerechnungDeutschland)
        End Sub
    End Class
End Namespace
