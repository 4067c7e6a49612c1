Namespace PVscout.Tools
    ''' <summary>
    ''' Aus den Aufrufern geschrieben (Obrotor.GestellsystemName): der Zusatz, den der Systemname in spitzen
    ''' Klammern trägt; er wird unverändert zurückgegeben.
    ''' </summary>
    Public NotInheritable Class ClsZufall
        Public Shared Function ergebnisMitZufall(ByVal p_Text As String) As String
            Return p_Text
        End Function
    End Class
End Namespace
