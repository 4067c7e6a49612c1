' Declares a partial helper class whose constructor passes each new instance to
' InitializeInstance, while the shared Initialize and the shared constructor are both empty.
Imports Galnelio.Lizenz
Imports System.Runtime.CompilerServices

Namespace Global.NlBHJQixS2jJGxhwWs
Partial Friend Class RuntimeHelper

    Private Shared initialized As Boolean

    ''' <summary>
    ''' NoInlining stops the JIT from folding this empty method into its callers, so every call
    ''' stays a real call.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)> Friend Shared Sub Initialize()
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)> Public Sub New()
        InitializeInstance(Me)
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)> Shared Sub New()
    End Sub
End Class
End Namespace
