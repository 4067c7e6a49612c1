Namespace Galnelio.Lizenz

    ''' <summary>
    ''' Zugang des Programms zur Lizenz: die Lizenzdatei und ihre Prüfung aus ModMelvaToLizenz, der
    ''' Dialog ist der Aktivierungsassistent von Galnelio.Lizenz.
    ''' </summary>
    Public NotInheritable Class Lizenzverwaltung

        Private Sub New()
        End Sub

        ''' <summary>
        ''' Öffnet den Aktivierungsassistenten (Aktivieren, Prüfen, Code anfordern).
        ''' </summary>
        Public Shared Sub zeigeDialog()
            ModMelvaToLizenz.showFrmAktivierungsAssistent()
        End Sub

        ''' <summary>
        ''' True nur, wenn die Lizenzdatei dieses Rechners zu diesem Programm passt und gültig ist;
        ''' ohne Lizenzdatei False.
        ''' </summary>
        Public Shared Function IstLizenziert() As Boolean
            ModMelvaToLizenz.HardwareIDsEinlesen()
            Return ModMelvaToLizenz.isLicenseOnDiscValid()
        End Function

        ''' <summary>
        ''' Die Version, die die Lizenz auf der Platte freischaltet.
        ''' </summary>
        Public Shared ReadOnly Property AktuelleLizenz As Lizenzversion
            Get
                Return New Lizenzversion()
            End Get
        End Property

    End Class

End Namespace
