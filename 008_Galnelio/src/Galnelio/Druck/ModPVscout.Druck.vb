' Mitglieder von ModPVscout, die die Ausdrucke rufen, von ihren Aufrufern her geschrieben.
Partial Public Module ModPVscout

    ''' <summary>Die DC-Optimierer der Elektrik: die der DC-Optimierer-Datenbank (die Artikel tragen keinen Typ, nach dem p_Typ filtern könnte).</summary>
    Public Function getElektrikIDCOptimierer(Optional ByVal p_Typ As Object = Nothing) As IList
        Return getDCOptimizerDatabase()
    End Function

    ''' <summary>Die Kultur eines Standorts (Bundesland, Land): die des Landes, wie getCultureInfo(p_Language).</summary>
    Public Function getCultureInfo(ByVal p_Bundesland As String, ByVal p_Land As String) As System.Globalization.CultureInfo
        Return getCultureInfo(p_Land)
    End Function

End Module
