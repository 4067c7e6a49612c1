Namespace Galnelio.Auslegung.Kombination

    Partial Public Class Data

        ' Geschrieben nach dem Aufrufer (GUI/Auslegung/UserManuelleNachverschaltung.8, checkKombinationGueltig).

        ''' <summary>Die belegten MPP-Tracker aller Verschaltungen (Tracker mit mindestens einem Strang).</summary>
        Public ReadOnly Property AnzahlVerschalteterMPP As Integer
            Get
                Dim anzahl As Integer = 0
                For Each v As Galnelio.Auslegung.Verschaltung In getVerschaltungen(False)
                    If v Is Nothing OrElse v.Wechselrichter Is Nothing OrElse v.Wechselrichter.ListMPPTracker Is Nothing Then Continue For
                    For mppt As Integer = 0 To v.Wechselrichter.ListMPPTracker.Count - 1
                        If v.Strings(mppt) > 0 Then anzahl += 1
                    Next
                Next
                Return anzahl
            End Get
        End Property

        ''' <summary>
        ''' Das Leistungsverhältnis jeder Verschaltung liegt (nach einer Korrektur der Leistung) in den Grenzen der
        ''' Auslegung, die die Kombinationssuche nimmt (ModPVscout.UebergabeParamKombinationMehrereDaecher: 80 bis 120 %).
        ''' </summary>
        Public ReadOnly Property IsLeistungOKNachKorrektur As Boolean
            Get
                For Each v As Galnelio.Auslegung.Verschaltung In getVerschaltungen(False)
                    If v Is Nothing Then Continue For
                    Dim lv As Double = v.getLeistungsverhaeltnis_prozent(False, False)
                    If lv < 80 OrElse lv > 120 Then Return False
                Next
                Return True
            End Get
        End Property

    End Class

End Namespace
