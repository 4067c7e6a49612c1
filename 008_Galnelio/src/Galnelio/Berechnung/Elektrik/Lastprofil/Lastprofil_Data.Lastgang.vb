Namespace Galnelio.Berechnung.Elektrik.Lastprofil
    Partial Public Class Lastprofil_Data

        ''' <summary>Die Kopfdaten des Lastgangs (beim Import aus einer CSV-Datei gesetzt).</summary>
        Public Property LastprofilBasics As LastprofilBasics

        ''' <summary>
        ''' Der technische Name des Lastgangs, unter dem die Verbrauchsseite ihn in die Profilliste
        ''' stellt und sucht (UserVerbrauch.3, initStandardProfile): die Art seines Profils
        ''' (LastprofilBasics.Profil.key); ohne Kopfdaten Unbestimmt.
        ''' </summary>
        Public ReadOnly Property tech_name As Profil
            Get
                If LastprofilBasics Is Nothing OrElse LastprofilBasics.Profil Is Nothing Then Return Profil.Unbestimmt
                Return LastprofilBasics.Profil.key
            End Get
        End Property

        Private m_Lastgang As LastgangListeLastwert()

        ''' <summary>
        ''' Die Werte des Lastgangs, wie der Import sie liest. Gesetzt, werden sie auch die Werte
        ''' (Werte) des Lastgangs: Zeitpunkt = Tag + Uhrzeit, Leistung = Profilwert in kW mal 1000
        ''' (der Import liest Profilwerte in kW, Profileinheit.kW).
        ''' </summary>
        Public Property Lastgang As LastgangListeLastwert()
            Get
                Return m_Lastgang
            End Get
            Set(value As LastgangListeLastwert())
                m_Lastgang = value
                If value Is Nothing Then Exit Property
                Dim l_werte(value.Length - 1) As Wert
                For i As Integer = 0 To value.Length - 1
                    If value(i) IsNot Nothing Then
                        l_werte(i) = New Wert(value(i).AbDatum.Date + value(i).AbZeit.TimeOfDay, value(i).Profilwert * 1000.0)
                    End If
                Next
                Werte = l_werte
            End Set
        End Property

    End Class
End Namespace
