''' <summary>
''' Functions the status monitor's hints (ModPVscout.52) name their origin with.
''' </summary>
Friend NotInheritable Class GlobaleFunktionen

    Private Sub New()
    End Sub

    ''' <summary>
    ''' The method that calls it, as "Type.Method" (where a hint is written from).
    ''' </summary>
    Public Shared Function callstack() As String
        Dim rahmen As StackFrame = New StackTrace().GetFrame(1)
        If rahmen Is Nothing OrElse rahmen.GetMethod() Is Nothing Then Return String.Empty
        Dim methode As Reflection.MethodBase = rahmen.GetMethod()
        Return If(methode.DeclaringType IsNot Nothing, methode.DeclaringType.Name & ".", "") & methode.Name
    End Function

End Class
