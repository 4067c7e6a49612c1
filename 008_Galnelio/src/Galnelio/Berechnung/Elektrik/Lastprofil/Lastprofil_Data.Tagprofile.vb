Namespace Galnelio.Berechnung.Elektrik.Lastprofil
    Partial Public Class Lastprofil_Data

        ' Used by the storage simulation of ModPVscout.44, which needs day profiles: the
        ' values of the load curve grouped by day, in the order of the curve; Nothing without values.
        Public Function getTagProfilKombinationen() As Dictionary(Of Date, List(Of Wert))
            If Werte Is Nothing OrElse Werte.Length = 0 Then Return Nothing
            Dim tage As New Dictionary(Of Date, List(Of Wert))
            For Each wert As Wert In Werte
                If wert Is Nothing Then Continue For
                If Not tage.ContainsKey(wert.Zeitpunkt.Date) Then tage.Add(wert.Zeitpunkt.Date, New List(Of Wert))
                tage(wert.Zeitpunkt.Date).Add(wert)
            Next
            Return tage
        End Function

    End Class
End Namespace
