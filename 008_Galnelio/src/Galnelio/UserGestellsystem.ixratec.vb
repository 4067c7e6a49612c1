' Designer half of a user control that implements IUserGestellsystemTyp; it releases its designer
' component container on disposal and keeps a FrmGestellsystem reference.
Imports Galnelio.Gestell
Imports Galnelio.Statik

Namespace Galnelio
<Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class UserGestellsystemIXRATEC
    Inherits Galnelio.UserControl
    Implements IUserGestellsystemTyp

    'UserControl überschreibt den "Dispose"-Vorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Components are released only when disposing is True, since owned objects must not be
        ' touched during finalization.
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        ' Base disposal runs in both cases, after the components.
        MyBase.Dispose(disposing)
    End Sub

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    Private m_Parent As FrmGestellsystem

End Class
End Namespace
