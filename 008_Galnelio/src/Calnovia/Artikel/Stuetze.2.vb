Namespace Calnovia.Artikel

    Partial Public Class Stuetze

        ''' <summary>
        ''' Die Stütze mit diesem Schlüssel (Artikelnummer) aus der Calnovia-Datenbank, oder Nothing.
        ''' </summary>
        Public Shared Function getStuetze(ByVal p_Schluessel As String) As Stuetze
            Return Global.ModDatenbankCalnovia.getDatabaseStuetzenCalnovia(p_Schluessel)
        End Function

    End Class

End Namespace
