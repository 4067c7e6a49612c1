Namespace Galnelio.Berechnung.Elektrik.Lastprofil
    Partial Public Class Lastprofil_Data

        ''' <summary>
        ''' Ein Punkt des Lastgangs, wie die Speicher-Präsentation ihn liest: Tag, Uhrzeit und
        ''' Leistung (W).
        ''' </summary>
        Public Class Datenpunkt
            Public Property Datum As Date
            Public Property Zeit As Date
            Public Property Wert As Double

            Public Sub New(ByVal p_Zeitpunkt As Date, ByVal p_Wert As Double)
                Datum = p_Zeitpunkt.Date
                Zeit = p_Zeitpunkt
                Wert = p_Wert
            End Sub
        End Class

        ''' <summary>Die Werte des Lastgangs als Punkte, in ihrer Reihenfolge (leer ohne Werte).</summary>
        <System.Xml.Serialization.XmlIgnore()>
        Public ReadOnly Property Daten As Datenpunkt()
            Get
                Dim l_punkte As New List(Of Datenpunkt)
                If Werte IsNot Nothing Then
                    For Each l_wert As Wert In Werte
                        If l_wert IsNot Nothing Then l_punkte.Add(New Datenpunkt(l_wert.Zeitpunkt, l_wert.Value_Watt_Strom))
                    Next
                End If
                Return l_punkte.ToArray()
            End Get
        End Property

        ''' <summary>
        ''' Ein Punkt je Tag des Lastgangs, in der Reihenfolge der Tage: der Tag und die Summe der
        ''' Leistungswerte dieses Tages.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnore()>
        Public ReadOnly Property Tageswerte As Datenpunkt()
            Get
                Dim l_tage As New List(Of Datenpunkt)
                For Each l_punkt As Datenpunkt In Daten
                    If l_tage.Count = 0 OrElse l_tage(l_tage.Count - 1).Datum <> l_punkt.Datum Then
                        l_tage.Add(New Datenpunkt(l_punkt.Datum, 0))
                    End If
                    l_tage(l_tage.Count - 1).Wert += l_punkt.Wert
                Next
                Return l_tage.ToArray()
            End Get
        End Property

    End Class
End Namespace
