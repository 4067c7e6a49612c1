Namespace Galnelio.Controls.StatusMonitor

    ''' <summary>Aus dem Aufrufer geschrieben (GUI/PVGenerator/UserStoerobjekt): zwei Farben sind gleich wie nach Equals.</summary>
    Partial Public Class Farbe

        Public Shared Operator =(ByVal p_A As Farbe, ByVal p_B As Farbe) As Boolean
            Return Farbe.Equals(p_A, p_B)
        End Operator

        Public Shared Operator <>(ByVal p_A As Farbe, ByVal p_B As Farbe) As Boolean
            Return Not Farbe.Equals(p_A, p_B)
        End Operator

    End Class

End Namespace
