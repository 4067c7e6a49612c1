Namespace Galnelio.PVscout
    Partial Public Class PrintRangeErtragsminderung

        ''' <summary>
        ''' Die Bereiche der Tabelle sind die Klassen, in denen die Standortdatei die Einstrahlung
        ''' führt (Standort.getNeigungIndex: 15 Neigungsbereiche, Standort.getAzimutIndex: 11
        ''' Ausrichtungsbereiche, an 180° gespiegelt; die Bereiche gelten jeweils ohne die untere und
        ''' mit der oberen Grenze). Der erste Ausrichtungsbereich reicht von 345° über Norden bis 15°.
        ''' </summary>
        Private Shared ReadOnly s_NeigungsBereiche As Single() = {0.0F, 2.5F, 7.5F, 12.5F, 17.5F, 22.5F, 27.0F, 29.0F, 32.5F, 37.5F, 42.5F, 47.5F, 55.0F, 67.5F, 82.5F, 90.0F}

        Private Shared ReadOnly s_AusrichtungsBereiche As Single() = {345.0F, 15.0F, 45.0F, 75.0F, 97.5F, 112.5F, 127.5F, 142.5F, 155.0F, 165.0F, 175.0F, 185.0F, 195.0F, 205.0F, 217.5F, 232.5F, 247.5F, 262.5F, 285.0F, 315.0F, 345.0F, 15.0F}

        ''' <summary>
        ''' Die Seite der Ertragsminderung eines Standorts: für jeden Neigungs- und Ausrichtungsbereich
        ''' die Leistung aus der Standortdatei (ModPVscout.getLeistung_Wmin, gelesen an der oberen Grenze
        ''' des Bereichs) und ihre Abweichung in Prozent von der besten Kombination.
        ''' </summary>
        Public Sub New(ByVal p_StandortID As String, ByVal p_StandortName As String, ByVal p_Ort As String, ByVal p_Land As String)
            Dim anzahlNeigungen As Integer = s_NeigungsBereiche.Length - 1
            Dim anzahlAusrichtungen As Integer = s_AusrichtungsBereiche.Length \ 2
            Dim maximum As Integer = 0

            m_Ort = p_Ort
            m_Land = p_Land
            m_ErtragsminderungDruckenVorgabe = True
            m_arrNeigungsBereiche = s_NeigungsBereiche
            m_arrAusrichtungsBereiche = s_AusrichtungsBereiche

            m_matrixLeistung_Wmin = New Integer(anzahlNeigungen - 1, anzahlAusrichtungen - 1) {}
            For neigung As Integer = 0 To anzahlNeigungen - 1
                For ausrichtung As Integer = 0 To anzahlAusrichtungen - 1
                    m_matrixLeistung_Wmin(neigung, ausrichtung) = ModPVscout.getLeistung_Wmin(p_StandortID, p_StandortName, CInt(Math.Floor(s_NeigungsBereiche(neigung + 1))), CInt(Math.Floor(s_AusrichtungsBereiche(ausrichtung + 1))))
                    maximum = Math.Max(maximum, m_matrixLeistung_Wmin(neigung, ausrichtung))
                Next
            Next

            ' Abweichung von der besten Kombination in Prozent, auf eine Nachkommastelle; ohne Daten 0.
            m_matrixAbweichung_prozent = New Single(anzahlNeigungen - 1, anzahlAusrichtungen - 1) {}
            m_MinimalsteAbweichung_prozent = Single.MaxValue
            For neigung As Integer = 0 To anzahlNeigungen - 1
                For ausrichtung As Integer = 0 To anzahlAusrichtungen - 1
                    If maximum > 0 Then
                        m_matrixAbweichung_prozent(neigung, ausrichtung) = CSng(Math.Round(100.0 * (maximum - m_matrixLeistung_Wmin(neigung, ausrichtung)) / maximum, 1))
                    End If
                    m_MinimalsteAbweichung_prozent = Math.Min(m_MinimalsteAbweichung_prozent, m_matrixAbweichung_prozent(neigung, ausrichtung))
                Next
            Next
        End Sub

    End Class
End Namespace
