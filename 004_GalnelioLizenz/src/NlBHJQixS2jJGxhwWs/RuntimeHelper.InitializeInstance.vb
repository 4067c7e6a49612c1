' InitializeInstance receives a RuntimeHelper instance and, since its body is empty, leaves it
' unchanged.
Namespace Global.NlBHJQixS2jJGxhwWs
Partial Friend Class RuntimeHelper

    Private Shared Sub InitializeInstance(ByVal p_Instance As RuntimeHelper)
    End Sub

End Class
End Namespace
