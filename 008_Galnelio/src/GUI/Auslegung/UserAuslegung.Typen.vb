Namespace Galnelio.Auslegung

    Partial Public Class Verschaltung

        ''' <summary>
        ''' Geschrieben nach den Aufrufern (GUI/Auslegung/UserAuslegung.2.vb): True, wenn die
        ''' Strangspannung bei der höchsten Modultemperatur an einem MPP-Tracker (p_MPPT = -1: an
        ''' irgendeinem) unter der kleinsten MPP-Spannung des Wechselrichters liegt (bei Uac max.
        ''' mit p_beiUacMax, sonst bei Uac nenn). Ohne Wechselrichter oder Modul False.
        ''' </summary>
        Public Function isUmppMinUnterschritten(ByVal p_beiUacMax As Boolean, ByVal p_MPPT As Integer) As Boolean
            Dim wr As Global.PVscout.Artikel.Wechselrichter = Me.Wechselrichter
            If wr Is Nothing OrElse wr.ListMPPTracker Is Nothing Then Return False
            Dim umppMin As Decimal = If(p_beiUacMax, wr.UmppMinbeiUacMax_V, wr.UmppMinbeiUacNenn_V)
            If umppMin <= 0 Then Return False
            Dim tMax As Decimal = Global.ModPVscout.getMaxTemperaturModul_grad()
            For mppt As Integer = 0 To wr.ListMPPTracker.Count - 1
                If p_MPPT >= 0 AndAlso mppt <> p_MPPT Then Continue For
                Dim modul As Galnelio.Artikel.PVModul = Me.getPVModulAnMPPT(mppt)
                Dim anzahl As Integer = Me.getModuleProStringAmMPPT(mppt)
                If modul Is Nothing OrElse anzahl <= 0 Then Continue For
                If modul.getUmpp_V(tMax, 1000D, False) * anzahl < umppMin Then Return True
            Next
            Return False
        End Function

        ''' <summary>Der erste Modulverteiler (die Zeile zeichnet ihn, wenn er da ist).</summary>
        Public Function getHaveFeederMeter() As Galnelio.Auslegung.Stufe.Modulverteiler
            Return MV1
        End Function

        ''' <summary>Der zweite Modulverteiler.</summary>
        Public Function getHaveConsumerMeter() As Galnelio.Auslegung.Stufe.Modulverteiler
            Return MV2
        End Function

    End Class

End Namespace
