Partial Public Class Projekt

    ' 342538: Werte, die Equals fuer die Projektspeicherung vergleicht.
    Private m_EinheitsTypAzimutAbstand As String
    Private m_MindestError As String
    Private m_MindestAbstandWarnung As String

    ' Die Verschattung älterer Projektdateien (Typ, Skalierung, Azimut), wie ReadXml sie liest (gehalten).
    Private VerschattungTyp As String
    Private VerschattungSkalierung As String
    Private VerschattungAzimuth As String

    ''' <summary>
    ''' Die Stueckliste des Speichers, wie ReadXml sie aus dem Element "SpeicherStueckliste" liest.
    ''' </summary>
    Public Property BillofMaterialsSpeicher As Galnelio.Stueckliste.BillOfMaterialsListe

End Class
