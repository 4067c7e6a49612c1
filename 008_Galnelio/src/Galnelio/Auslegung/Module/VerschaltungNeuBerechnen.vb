Namespace Galnelio.Auslegung.[Module]

    ''' <summary>
    ''' Geschrieben nach dem Aufrufer (GUI/Auslegung/UserManuelleNachverschaltung.10, setKombinationNachAenderung):
    ''' eine von Hand geänderte Verschaltung (Wechselrichter, Stränge je MPP-Tracker) neu berechnen.
    ''' </summary>
    Public NotInheritable Class VerschaltungNeuBerechnen

        Private Sub New()
        End Sub

        ''' <summary>
        ''' Die Verschaltung neu: eine Kopie der Prinzipverschaltung mit ihrem Zubehör, wenn jeder belegte
        ''' MPP-Tracker die Grenzen des Wechselrichters bei den Auslegungstemperaturen einhält (Leerlaufspannung
        ''' bei der tiefsten Temperatur unter UdcMax, MPP-Strom bei der höchsten unter Idc max, wie die Seite sie
        ''' mit ModPVscout.getLeerlaufMitStatus/getMppStromStatus prüft); sonst Nothing (die Seite meldet dann
        ''' msg_KeineVerschaltung). Ohne Wechselrichter oder Module Nothing. Die Listen des Zubehörs und die
        ''' übrigen Werte nimmt der Aufruf mit, die Kopie behält das Zubehör der Verschaltung.
        ''' </summary>
        Public Shared Function getVerschaltungenMitZubehoer(ByVal p_PrinzipVerschaltung As Galnelio.Auslegung.Verschaltung,
                                                            ByVal p_Modulverteiler As Object, ByVal p_Verbindungen As Object, ByVal p_Freischalter As Object,
                                                            ByVal p_Wert5 As Object, ByVal p_Wert6 As Object, ByVal p_Wert7 As Object, ByVal p_Wert8 As Object,
                                                            ByVal p_Wert9 As Object, ByVal p_Wert10 As Object, ByVal p_Wert11 As Object,
                                                            ByVal p_Funktionen As Dictionary(Of String, Galnelio.Auslegung.Enum.AuslegungsVariante),
                                                            ByVal p_Parameter As Galnelio.Auslegung.MehrereDaecher.UebergabeParameter.UebergabeParameter_getVerschaltungen,
                                                            ByVal p_Cancel As Galnelio.Auslegung.MehrereDaecher.UebergabeParameter.AuslegungCancel) As Galnelio.Auslegung.Verschaltung
            If p_PrinzipVerschaltung Is Nothing OrElse p_PrinzipVerschaltung.Wechselrichter Is Nothing OrElse p_PrinzipVerschaltung.Wechselrichter.ListMPPTracker Is Nothing Then Return Nothing
            If p_PrinzipVerschaltung.getModuleAnzahl() <= 0 Then Return Nothing
            Dim grenze As Decimal
            For mppt As Integer = 0 To p_PrinzipVerschaltung.Wechselrichter.ListMPPTracker.Count - 1
                If p_PrinzipVerschaltung.Strings(mppt) <= 0 Then Continue For
                If Not Global.ModPVscout.getLeerlaufMitStatus(p_PrinzipVerschaltung, mppt, Global.ModPVscout.getMinTemperaturModulUoc_grad(), grenze).Item2 Then Return Nothing
                If Not Global.ModPVscout.getMppStromStatus(p_PrinzipVerschaltung, mppt, Global.ModPVscout.getMaxTemperaturModul_grad(), grenze).Item2 Then Return Nothing
            Next
            Return p_PrinzipVerschaltung.copy()
        End Function

    End Class

End Namespace
