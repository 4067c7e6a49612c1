Option Strict On

Namespace elmenia.GUI
    <Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
    Partial Class UserGestellsystemAuslastung
        Inherits Galnelio.UserControl
        Implements Galnelio.IUserGestellsystemTyp


#Region "Vom Windows Form-Designer generierter Code"

        'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
        <System.Diagnostics.DebuggerNonUserCode()> _
        Protected Overrides Sub Dispose(ByVal disposing As Boolean)
            ' Managed components are released only when disposing is True, that is, on an explicit
            ' Dispose call and not from the finalizer, where they may already be finalized.
            If disposing Then
                ' The container stays Nothing when no designer component needs one, so this check
                ' is required.
                If Not (components Is Nothing) Then
                    components.Dispose()
                End If
            End If
            ' The base call runs on both paths so the base control always releases its own
            ' resources, including its window handle.
            MyBase.Dispose(disposing)
        End Sub

        'Wird vom Windows Form-Designer benötigt.
        Private components As System.ComponentModel.IContainer

#End Region


        ''' <summary>
        ''' Declared as Object, so under Option Strict On every read needs an explicit conversion
        ''' before use.
        ''' </summary>
        Private m_zeigeSchienenLangenAuswahl As Object
        Private m_Parent As FrmGestellsystem ' Referenz auf das Grüstsystem
    End Class
End Namespace
