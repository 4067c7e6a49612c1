Namespace Calnovia.Artikel

    Partial Public Class Schraube

        ''' <summary>
        ''' Die Schraube mit diesem Schlüssel (Artikelnummer) aus der Calnovia-Datenbank, oder Nothing.
        ''' </summary>
        Public Shared Function getSchraube(ByVal p_Schluessel As String) As Schraube
            Return Global.ModDatenbankCalnovia.getDatabaseSchraubenCalnovia(p_Schluessel)
        End Function

    End Class

End Namespace
