' The open project (g_projekt) under the name ModPVscout.56 reads it by.
Partial Public Module ModPVscout

    Private Function getProjekt() As Projekt
        Return g_projekt
    End Function

End Module
