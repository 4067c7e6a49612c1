Namespace Galnelio.Berechnung.Elektrik
    ''' <summary>
    ''' Gemeinsames der elektrischen Berechnung: die Arten von Lastgang und Lastprofil, deren Namen
    ''' das Projekt (Lastprofil_TypGewaehlt), die Verbrauchsmasken und die Ausdrucke als Text
    ''' speichern und vergleichen.
    ''' </summary>
    Public Module ModAllgemein

        Public Enum LastgangTyp
            Keiner
            Standard
            Standardlastgang
            Standardlastprofil
            AggregiertesLastprofil
            Summenlastgang_Tagesprofile
            SynthetischesProfil
            EnergybaseProfil
            HTW
            Lastgang
            Typisch
            Gemessen
            Messung
            Individuell
            Regulaer
            Statisch
            real
            normal
            dynamik
            materiell
            Gebäude
            EigenverbrauchzuVerbrauchkorrigiert
            vb_AutarkiekomponentePV
        End Enum

    End Module
End Namespace
