Namespace GUI.PVSpeicher
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class UserPVSpeicherErgebnis
    Inherits Galnelio.UserControl
    Implements Galnelio.Navigation.IControlUserMainFrame, Galnelio.Controls.IReloadable

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Dispose(True) comes from an explicit Dispose call, and False comes from the finalizer.
        ' Managed components may only be touched in the first case. The field stays Nothing when
        ' the designer added no component to the container.
        If disposing AndAlso components IsNot Nothing Then
            ' Disposing the container also disposes every component that was added to it, so those
            ' need no separate cleanup.
            components.Dispose()
        End If
        ' The base call must run in both the disposing and the finalizer path so the base control
        ' can release its own handle and resources.
        MyBase.Dispose(disposing)
    End Sub

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

#Region "Sandkasten.."

    ''' <summary>
    ''' Protected form references start as Nothing, so each one must be checked or assigned before
    ''' use.
    ''' </summary>
    Protected m_frmDialog1 As FrmBase
    Protected m_frmDialog2 As FrmBase
    Protected m_frmDialogAuslegung As FrmBase
    Protected m_frmHaupt As FrmBase                          'Das oberste Formular, von welchem alle weiteren Verzweigungen ausgehen

    'Neu 09.01.2012:
    Protected m_frmErtragsDiagram As Frm.Diagram.FrmErtragsDiagram     'Ertragsdiagram 

#Region "Scrollbar"

    ''' <summary>
    ''' Maximale Anzahl Items in der Liste
    ''' </summary>
    ''' <remarks></remarks>
    Protected m_maxIndex As Integer
    ''' <summary>
    ''' Die Breite des Items in Pixeln
    ''' </summary>
    ''' <remarks></remarks>
    Protected m_item_sizeX As Integer
    ''' <summary>
    ''' Die Höhe des Items in Pixeln
    ''' </summary>
    ''' <remarks></remarks>
    Protected m_item_sizeY As Integer
    ''' <summary>
    ''' String für die Verschaltung
    ''' </summary>
    ''' <remarks></remarks>
    Protected Const c_VerschaltungsTextKey As String = "VERSCHALTUNG"
#End Region

#Region "Events"

    ''' <summary>
    ''' RaiseEvent does nothing when no handler is attached, so raising it needs no subscriber
    ''' check.
    ''' </summary>
    Public Event schreibeProjektWerteAufDieGui As schreibeProjektWerteAufDieGuiEventHandler
    ''' <summary>
    ''' Startpunkt für die Items
    ''' </summary>
    ''' <remarks></remarks>
    Protected m_startY As Integer

#End Region

#End Region

End Class
End Namespace
