' Mitglieder von ModPVscout, die die Ausdrucke rufen, von ihren Aufrufern her geschrieben.
Partial Public Module ModPVscout

    ''' <summary>
    ''' Der Bezugsfaktor der Ertragsberechnung für die Werte der Zusammenfassung (spezifischer Ertrag,
    ''' Performance Ratio): 1, der ungedämpfte Bezug.
    ''' </summary>
    Public Function getReferenz() As Double
        Return 1.0
    End Function

    ''' <summary>Die DC-Optimierer der Elektrik: die der DC-Optimierer-Datenbank.</summary>
    Public Function getElektrikIDCOptimierer() As IList
        Return getDCOptimizerDatabase()
    End Function

    ''' <summary>Die Kultur eines Standorts (Bundesland, Land): die des Landes, wie getCultureInfo(p_Language).</summary>
    Public Function getCultureInfo(ByVal p_Bundesland As String, ByVal p_Land As String) As System.Globalization.CultureInfo
        Return getCultureInfo(p_Land)
    End Function

End Module
