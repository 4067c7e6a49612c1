Namespace Galnelio.Berechnung.Elektrik.Lastprofil
    ''' <summary>
    ''' Ein Verbrauchslastgang: die Leistungswerte (W) eines Jahres zu ihren Zeitpunkten
    ''' </summary>
    <Serializable()> _
    Public Class Lastprofil_Data

        ''' <summary>
        ''' Ein Wert des Lastgangs: mittlere Leistung ab dem Zeitpunkt bis zum nächsten
        ''' </summary>
        <Serializable()> _
        Public Class Wert
            Public Property Zeitpunkt As DateTime
            Public Property Value_Watt_Strom As Double

            Public Sub New()
            End Sub

            Public Sub New(ByVal p_Zeitpunkt As DateTime, ByVal p_Value_Watt_Strom As Double)
                Zeitpunkt = p_Zeitpunkt
                Value_Watt_Strom = p_Value_Watt_Strom
            End Sub
        End Class

        Public Property Werte As Wert()

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Kopie des Lastgangs, jeder Wert mit dem Faktor multipliziert (bearbeiteter Lastgang)
        ''' </summary>
        Public Sub New(ByVal p_Lastprofil As Lastprofil_Data, ByVal p_Faktor As Double)
            If p_Lastprofil Is Nothing OrElse p_Lastprofil.Werte Is Nothing Then Exit Sub
            Dim l_werte(p_Lastprofil.Werte.Length - 1) As Wert
            For i As Integer = 0 To p_Lastprofil.Werte.Length - 1
                If p_Lastprofil.Werte(i) IsNot Nothing Then
                    l_werte(i) = New Wert(p_Lastprofil.Werte(i).Zeitpunkt, p_Lastprofil.Werte(i).Value_Watt_Strom * p_Faktor)
                End If
            Next
            Werte = l_werte
        End Sub

        ''' <summary>
        ''' Kopie des Lastgangs, so skaliert, dass sein Verbrauch übers Jahr p_Jahresverbrauch_kWh ergibt.
        ''' Ein Lastgang ohne Verbrauch bleibt unskaliert.
        ''' </summary>
        Public Function skalieren(ByVal p_Jahresverbrauch_kWh As Double) As Lastprofil_Data
            Dim l_verbrauch_kWh As Double = getVerbrauch_kWh()
            If l_verbrauch_kWh <= 0 Then Return New Lastprofil_Data(Me, 1.0)
            Return New Lastprofil_Data(Me, p_Jahresverbrauch_kWh / l_verbrauch_kWh)
        End Function

        ''' <summary>
        ''' Energie des Lastgangs: jede Leistung gilt bis zum nächsten Zeitpunkt, die letzte so lange
        ''' wie die vorletzte.
        ''' </summary>
        Private Function getVerbrauch_kWh() As Double
            Dim l_summe_Wh As Double = 0
            Dim l_dauer_h As Double = 0
            If Werte Is Nothing Then Return 0
            For i As Integer = 0 To Werte.Length - 1
                If Werte(i) Is Nothing Then Continue For
                If i < Werte.Length - 1 AndAlso Werte(i + 1) IsNot Nothing Then
                    l_dauer_h = (Werte(i + 1).Zeitpunkt - Werte(i).Zeitpunkt).TotalHours
                End If
                l_summe_Wh += Werte(i).Value_Watt_Strom * l_dauer_h
            Next
            Return l_summe_Wh / 1000.0
        End Function

    End Class
End Namespace
