' Always answers True when asked whether article options are permitted.
Namespace Obrotor.Modul
Module ArtikelOptionZulassung


    Public Function sindArtikelOptionenZugelassen() As Boolean
        Try
            Return True

        Catch ex As Exception
            Return False
        End Try
    End Function

End Module
End Namespace
