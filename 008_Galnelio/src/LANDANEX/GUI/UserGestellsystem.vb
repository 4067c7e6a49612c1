Namespace LANDANEX.GUI
<Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class UserGestellsystem
    Inherits Galnelio.UserControl
    Implements Galnelio.IUserGestellsystemTyp

    'UserControl überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Managed components are released only on an explicit Dispose; on the finalizer path
        ' (disposing False) they may already be finalized. The container stays Nothing when the
        ' designer added no components.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' The base call runs on both paths, so the control's window handle and child controls are
        ' released even without a component container.
        MyBase.Dispose(disposing)
    End Sub

    'Wird vom Designer benötigt.
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Dispose leaves this reference untouched.
    ''' </summary>
    Private m_Parent As FrmGestellsystem

End Class
End Namespace
