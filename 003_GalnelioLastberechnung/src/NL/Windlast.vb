Namespace NL

    ''' <summary>
    ''' Windlast für die Niederlande: Berechnung wie CZ.Windlast, mit der Grundwindgeschwindigkeit
    ''' vb,0 der Windgebiete I bis III (NEN-EN 1991-1-4 NB) nach der Windlastzone des Standorts.
    ''' </summary>
    Friend Class Windlast
        Inherits CZ.Windlast

        ''' <summary>Index ist die Windlastzone 0 bis 2 (Windgebiet I bis III), in m/s.</summary>
        Private Shared ReadOnly c_GrundwindgeschwindigkeitNachZone As Double() = New Double() {29.5, 27.0, 24.5}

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
                Return CDec(c_GrundwindgeschwindigkeitNachZone(0))
            End Try
        End Function

    End Class

End Namespace
