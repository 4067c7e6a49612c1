Option Explicit On

Namespace Galnelio.Auslegung
    Partial Public Class VerschaltungenTechnischSinnvoll

        ''' <summary>
        ''' Sizing band, irradiance, design temperatures and the roof's tilt and azimuth of a
        ''' maker's search (SMA calls it through MyBase.New); the fields are the ones the private
        ''' default constructor fills with 80/110 %, 1000 W/m², -10/70 °C.
        ''' </summary>
        Protected Sub New(p_minAuslegung_prozent As Decimal, p_maxAuslegung_prozent As Decimal, p_Einstrahlung_W_pro_qm As Decimal, p_minTemperatur_grad As Decimal, p_maxTemperatur_grad As Decimal, p_Neigung_grad As Integer, p_Ausrichtung_grad As Integer)
            m_minAuslegung_prozent = p_minAuslegung_prozent
            m_maxAuslegung_prozent = p_maxAuslegung_prozent
            m_Einstrahlung_W_pro_qm = p_Einstrahlung_W_pro_qm
            m_minTemperatur_grad = p_minTemperatur_grad
            m_maxTemperatur_grad = p_maxTemperatur_grad
            m_Neigung_grad = p_Neigung_grad
            m_Ausrichtung_grad = p_Ausrichtung_grad
        End Sub

    End Class
End Namespace
