Namespace Galnelio.Lizenz

    ''' <summary>
    ''' Auskunft über die freigeschaltete Version.
    ''' </summary>
    Public NotInheritable Class LizenzInfo

        Private Sub New()
        End Sub

        ''' <summary>
        ''' True nur mit gültiger Lizenz: sie hebt die Gestellversion zur Vollversion
        ''' (ModMelvaToLizenz.isGestellversionVersion); ohne Lizenz False.
        ''' </summary>
        Public Shared Function istVollversion() As Boolean
            If Not Lizenzverwaltung.IstLizenziert() Then
                Return False
            End If
            ModMelvaToLizenz.isGestellversionVersion()
            Return ModMelvaToLizenz.isVollVersion()
        End Function

    End Class

End Namespace
