' Used by ModPVscout.11.vb speicherKundendatenInBenutzerDatenbank: whether a
' customer being saved is new to the user database or already in it.
Public Enum KundendatenStatus
    Neu
    Vorhanden
End Enum

Partial Public Class UserKundendaten

    ' The callback that reports the status of the customer being saved.
    Public Delegate Sub meldeKundendatenStatus(ByVal p_Status As KundendatenStatus)

End Class
