Namespace BE

    ''' <summary>
    ''' Windlast für Belgien: Berechnung wie CZ.Windlast, mit der Grundwindgeschwindigkeit vb,0
    ''' der Zonen 23 bis 26 m/s (NBN EN 1991-1-4 ANB) nach der Windlastzone des Standorts.
    ''' </summary>
    Friend Class Windlast
        Inherits CZ.Windlast

        ''' <summary>Index ist die Windlastzone 0 bis 3, in m/s.</summary>
        Private Shared ReadOnly c_GrundwindgeschwindigkeitNachZone As Double() = New Double() {23.0, 24.0, 25.0, 26.0}

        Public Sub New()
        End Sub

        Public Sub New(ByVal p_Standort As [Interface].Statik.IStandort, ByVal p_Dach As [Interface].Statik.IDach, ByVal p_IstVereinfachteBerechnungDeutschland As Boolean)
            MyBase.New(p_Standort, p_Dach, p_IstVereinfachteBerechnungDeutschland)
        End Sub

        Protected Overrides Function getRegelWindLastVonZone(ByVal p_Standort As [Interface].Statik.IStandort) As Decimal
            Try
                Return CDec(c_GrundwindgeschwindigkeitNachZone(p_Standort.WindlastZone))
            Catch ex As IndexOutOfRangeException
                'Standort keine Windlastzone zugewiesen
                Return CDec(c_GrundwindgeschwindigkeitNachZone(c_GrundwindgeschwindigkeitNachZone.Length - 1))
            End Try
        End Function

    End Class

End Namespace
