' Adds static helpers to the nested class: one starts runtime initialisation, two return fixed
' Boolean constants, and one reads the special-handling ID from a module object.
Imports System.Runtime.CompilerServices
Imports Zenlalio.Dachzeichnung.Controls
Imports PVscout.Gestellsystem

Namespace Zenlalio.Modulfeld
Partial Public Class TRICFduoSuedAufstaenderung
    Inherits PVscout.Gestellsystem.StatischesModulfeld

    Partial Friend Class gg
        ''' <summary>
        ''' NoInlining keeps each helper a real call that the JIT does not fold into its callers.
        ''' </summary>
        <MethodImpl(MethodImplOptions.NoInlining)>
        Friend Shared Sub Initialisieren()
            LaufzeitHilfe.Initialisierung.Starten()
        End Sub

        <MethodImpl(MethodImplOptions.NoInlining)>
        Friend Shared Function IstWahr() As Boolean
            Return True
        End Function

        <MethodImpl(MethodImplOptions.NoInlining)>
        Friend Shared Function IstFalsch() As Boolean
            Return False
        End Function

        <MethodImpl(MethodImplOptions.NoInlining)>
        Friend Shared Function HoleIDfuerGesonderteBehandlung(b As Object) As Integer
            ' DirectCast throws InvalidCastException unless b is a PVModulTRICF or derived type;
            ' if b is Nothing, reading the property throws NullReferenceException.
            Return DirectCast(b, Zenlalio.Dachzeichnung.Controls.PVModulTRICF).IDfuerGesonderteBehandlung
        End Function
    End Class
End Class
End Namespace
