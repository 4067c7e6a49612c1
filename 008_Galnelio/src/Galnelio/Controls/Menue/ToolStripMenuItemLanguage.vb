Imports Galnelio.Language
Imports PVscout.Sprache

Namespace Galnelio.Controls.Menue
<System.ComponentModel.DefaultEvent("Click")> _
Public Class ToolStripMenuItemLanguage
    Inherits System.Windows.Forms.ToolStripMenuItem
    Implements IControlMultiLanguage, Galnelio.Sprache.IControlMultiLanguage

    Public Sub New()
        MyBase.new()
        ' Every instance is kept in this shared list. Disposal removes it from here and from
        ' UiCtrlSprache.
        m_MenuItemsContainer.Add(Me)

        If TypeOf (Me) Is IControlMultiLanguage Then
            ' Registering lets a language switch call setLanguage. The Disposed handler
            ' unregisters the item.
            UiCtrlSprache.Add(Me)
        End If
    End Sub

    Private Shared m_MenuItemsContainer As New ArrayList
    Public Shared ReadOnly Property MenuItemsContainer() As ArrayList
        Get
            Return m_MenuItemsContainer
        End Get
    End Property

    Private Sub UserControlDisposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Disposed
        m_MenuItemsContainer.Remove(Me)
        If TypeOf (Me) Is IControlMultiLanguage Then
            UiCtrlSprache.Remove(Me)
        End If
    End Sub

    ''' <summary>
    ''' One body serves both interfaces and re-reads the caption and tooltip from the stored keys.
    ''' </summary>
    Public Sub setLanguage() Implements IControlMultiLanguage.setLanguage, Galnelio.Sprache.IControlMultiLanguage.setLanguage
        Me.Text = Global.PVscout.Sprache.Sprache.getText(Me.TextKey)
        Me.ToolTipText = Global.PVscout.Sprache.Sprache.getText(Me.ToolTipTextKey)
    End Sub

    Private m_textKey As String
    Public Property TextKey() As String Implements Galnelio.Language.IControlMultiLanguage.TextKey, Galnelio.Sprache.IControlMultiLanguage.TextKey
        Get
            Return m_textKey
        End Get
        Set(ByVal value As String)
            m_textKey = value
            ' The key is translated on assignment, so the caption is correct before any language
            ' switch.
            Me.Text = Global.PVscout.Sprache.Sprache.getText(m_textKey)
        End Set
    End Property

    Private m_toolTipTextKey As String
    ''' <summary>
    ''' The designer leaves this key out of generated code when it is not set.
    ''' </summary>
    <System.ComponentModel.Category("Galnelio"), _
    System.ComponentModel.DefaultValue(CType(Nothing, String)), _
    System.ComponentModel.Browsable(True), _
    System.ComponentModel.Description("Der ToolTipTextKey")> _
    Public Property ToolTipTextKey() As String
        Get
            Return m_toolTipTextKey
        End Get
        Set(ByVal value As String)
            m_toolTipTextKey = value
            Me.ToolTipText = Global.PVscout.Sprache.Sprache.getText(m_toolTipTextKey)
        End Set
    End Property

    ''' <summary>Rahmenart, die der Designer setzt; der Menüpunkt hält sie nur.</summary>
    Public Property BorderStyle As System.Windows.Forms.Border3DStyle

    ''' <summary>
    ''' Der Schlüssel des Eintrags (der Titel der Registerkarte, für die er steht).
    ''' </summary>
    <System.ComponentModel.Browsable(False)> _
    Public Property Key As String

End Class
End Namespace
