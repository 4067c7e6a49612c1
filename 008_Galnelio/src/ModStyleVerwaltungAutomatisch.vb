''' <summary>
''' Feature switches for the program, each answered by a Boolean function. Most of them return fixed
''' constants. The manual and the survey form count as present only when their file exists at the
''' path that ModPfadangaben supplies. Multiple roofs count as active only when ModStyleVerwaltung
''' reports a maximum roof count above one.
''' </summary>
Module ModStyleVerwaltungAutomatisch

    Public Function MehrereDaecherAktiv() As Boolean
        Return (ModStyleVerwaltung.getMaximalDachAnzahl > 1)
    End Function
    Public Function HandbuchVorhanden() As Boolean
        If IO.File.Exists(ModPfadangaben.getHandbuchPfadMitDateiName) Then
            Return True
        End If
        Return False
    End Function

    Public Function VersionMiDCOptimizer() As Boolean
        Return False
    End Function
    Public Function VersionMitWrUndAkku() As Boolean
        Return False
    End Function


    Public Function AufnahmebogenErgaenzungVorhanden() As Boolean
        Return False
    End Function
    Public Function AufnahmebogenVorhanden() As Boolean
        If IO.File.Exists(ModPfadangaben.getAufnahmebogenPfadMitDateiName) Then
            Return True
        End If
        Return False
    End Function

    Public Function zeigeDatumBeiProjektdatenUndAusdruck() As Boolean
        Return False
    End Function
    Public Function zeigeGestellWarnungenAn() As Boolean
        Return True
    End Function
End Module
