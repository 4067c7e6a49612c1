Namespace Zenlalio.GUI
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class UserGestellsystem
    Inherits Galnelio.UserControl
    Implements Galnelio.IUserGestellsystemTyp

    'UserControl überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Managed components are released only on an explicit Dispose; from the finalizer
        ' (disposing False) they may already be collected. components stays Nothing when the
        ' designer added no non-visual component.
        If disposing AndAlso Not components Is Nothing Then
            components.Dispose()
        End If
        ' The base class is disposed in both paths, so it still releases its own resources when
        ' called from the finalizer.
        MyBase.Dispose(disposing)
    End Sub

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer


#Region " Attribute "

    ''' <summary>
    ''' Typed to FrmGestellsystem, so this control can be tied only to that form type.
    ''' </summary>
    Private m_Parent As FrmGestellsystem

#End Region

End Class
End Namespace
