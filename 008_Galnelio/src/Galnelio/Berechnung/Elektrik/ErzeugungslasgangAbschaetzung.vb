Namespace Galnelio.Berechnung.Elektrik

    ''' <summary>
    ''' Die Abschätzung des Erzeugungslastgangs für die Speicherberechnung, in ihrer einfachsten Form aus den Aufrufern
    ''' geschrieben (eine Simulation dafür gibt es hier nicht): je Zeitschritt die Summe über die Dächer aus Einstrahlung x
    ''' Modulfläche x Wirkungsgrad x (1 + Temperaturkoeffizient x (Temperatur - 25 °C)) x Systemfaktor, in W.
    ''' </summary>
    Public Class ErzeugungslasgangAbschaetzung

        Private ReadOnly m_Daecher As List(Of DachDaten)
        Private ReadOnly m_Systemfaktor As Double
        Private m_Ergebnis As New List(Of Double)

        Public Sub New(ByVal p_Daecher As List(Of DachDaten), ByVal p_Systemfaktor As Double, ByVal p_Zeitschritte As Object, ByVal p_DiffusHorizontalerAnteil As Double)
            m_Daecher = p_Daecher
            m_Systemfaktor = p_Systemfaktor
        End Sub

        Public Sub Berechne()
            m_Ergebnis = New List(Of Double)
            If m_Daecher Is Nothing Then Return
            For Each dach As DachDaten In m_Daecher
                If dach Is Nothing OrElse dach.Einstrahlung Is Nothing OrElse dach.Modul Is Nothing Then Continue For
                For i As Integer = 0 To dach.Einstrahlung.Count - 1
                    Dim temperatur As Double = 25
                    If dach.Temperatur IsNot Nothing AndAlso i < dach.Temperatur.Count Then temperatur = dach.Temperatur(i)
                    Dim leistung As Double = dach.Einstrahlung(i) * dach.Modul.Flaeche_m2 * dach.Modul.Wirkungsgrad * (1 + dach.Modul.Temperaturkoeffizient * (temperatur - 25)) * m_Systemfaktor
                    If i < m_Ergebnis.Count Then
                        m_Ergebnis(i) += Math.Max(0, leistung)
                    Else
                        m_Ergebnis.Add(Math.Max(0, leistung))
                    End If
                Next
            Next
        End Sub

        ''' <summary>Die erzeugte Leistung je Zeitschritt in W.</summary>
        Public Function GetErgebnis() As List(Of Double)
            Return m_Ergebnis
        End Function

    End Class

End Namespace
