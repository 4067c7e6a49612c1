Namespace Galnelio.Auslegung.[Module]

    ''' <summary>
    ''' Geschrieben nach dem Aufrufer (GUI/Auslegung/UserManuelleNachverschaltung.10, setKombinationNachAenderung):
    ''' eine von Hand geänderte Verschaltung (Wechselrichter, Stränge je MPP-Tracker) neu berechnen.
    ''' </summary>
    Public NotInheritable Class VerschaltungNeuBerechnen

        Private Sub New()
        End Sub

        ''' <summary>
        ''' Die Verschaltung neu: eine Kopie der Prinzipverschaltung mit ihrem Zubehör, wenn sie technisch gültig
        ''' ist (Verschaltung.IsTechnischGueltig: die Prüfung der Auslegung, ModPVscout.checkVerschaltungTechnisch,
        ''' bei den Auslegungstemperaturen); sonst Nothing (die Seite meldet dann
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
            If Not p_PrinzipVerschaltung.IsTechnischGueltig Then Return Nothing
            Return p_PrinzipVerschaltung.copy()
        End Function

    End Class

End Namespace
