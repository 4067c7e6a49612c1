' Designer-generated part of a user control implementing IUserGestellsystemTyp; it keeps a
' FrmGestellsystem reference and disposes designer components before the base control.
Namespace Galnelio
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class UserGestellsystemMiveTro
    Inherits Galnelio.UserControl
    Implements IUserGestellsystemTyp

    Private components As System.ComponentModel.IContainer

#Region " --- Properties --- "
    Private m_Parent As FrmGestellsystem
#End Region

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Components are released only on explicit disposal, and only if the designer created a
        ' container.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

End Class
End Namespace
