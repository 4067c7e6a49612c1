Partial Public Module ModPVscout

    ' Geschrieben nach den Aufrufern (GUI/Auslegung/UserAuslegungAlternative.4.vb); die übrigen
    ' Schalter der Auslegungsseiten stehen in ModPVscout_AusAufrufern.vb.

    ''' <summary>
    ''' Der Dämpfungsfaktor der Systemverluste für die Ertragskennzahlen: 1 (ungedämpft), wie der
    ''' Nachbaraufruf der Auslegung ihn übergibt, solange keine Systemverluste gesetzt sind.
    ''' </summary>
    Public Property Systemverluste As Double = 1

    Public Function getSystemverluste() As Double
        Return Systemverluste
    End Function

End Module
