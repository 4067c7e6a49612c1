' Declares the delegate types for UserAuslegungItem's events, plus a helper that captures a
' sender, event arguments and a zeichneNormalFuerResetRegion callback so the call can be replayed
' later.
Option Explicit On
Option Strict On
Imports Galnelio
Imports Galnelio.Auslegung.Stufe

Namespace GUI.Auslegung
Partial Public Class UserAuslegungItem
    Inherits System.Windows.Forms.UserControl

    Public Class resetRegion
        Private m_func As zeichneNormalFuerResetRegion
        Private m_e As EventArgs
        Private m_sender As Object
        ''' <summary>
        ''' Nothing is checked here; a Nothing callback only fails once now() is called.
        ''' </summary>
        Public Sub New(ByVal p_sender As Object, ByVal p_e As EventArgs, ByVal p_func As zeichneNormalFuerResetRegion)
            m_sender = p_sender
            m_e = p_e
            m_func = p_func
        End Sub
        ''' <summary>
        ''' Invokes the stored callback with the captured sender and arguments, then forces a full
        ''' garbage collection on every call.
        ''' </summary>
        Public Sub now()
            Me.m_func.Invoke(Me.m_sender, Me.m_e)
            GC.Collect()
        End Sub
    End Class

    Public Delegate Sub scrolleNachObenEventHandler(ByVal sender As Object)
    Public Delegate Sub zeichneNormalFuerResetRegion(ByVal sender As Object, ByVal e As EventArgs)

    Public Delegate Sub oeffneDieVerschaltung_AuslegungEventHandler(sender As Object, p_Verschaltung As Galnelio.Auslegung.Verschaltung, p_verschaltungsNummer As Integer)
    Public Delegate Sub oeffneDieAuslegung_AuslegungEventHandler(sender As Object, p_Verschaltung As Galnelio.Auslegung.Verschaltung)

    Public Delegate Sub auslegungsItemGruppierenEventHandler(sender As Object, e As EventArgs)

End Class
End Namespace
