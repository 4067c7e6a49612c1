Imports Galnelio.Language

Namespace Galnelio.Controls
''' <summary>
''' Combo box of a tool strip (the change-log choice in the main window's status strip). A set
''' TextKey is translated into its text, again on every language change.
''' </summary>
Public Class ToolStripComboBoxLanguage
    Inherits System.Windows.Forms.ToolStripComboBox
    Implements IControlMultiLanguage, Global.Galnelio.Sprache.IControlMultiLanguage

    Public Sub setLanguage() Implements IControlMultiLanguage.setLanguage, Global.Galnelio.Sprache.IControlMultiLanguage.setLanguage
        ' Without a key the text the designer gave stays.
        If Not String.IsNullOrEmpty(Me.TextKey) Then
            Me.Text = Global.PVscout.Sprache.Sprache.getText(Me.TextKey)
        End If
    End Sub

    Dim m_textKey As String
    Public Property TextKey As String Implements Galnelio.Language.IControlMultiLanguage.TextKey, Galnelio.Sprache.IControlMultiLanguage.TextKey
        Get
            Return m_textKey
        End Get
        Set(value As String)
            m_textKey = value
            setLanguage()
        End Set
    End Property

    Private Sub UserControlDisposed(sender As Object, e As System.EventArgs) Handles Me.Disposed
        ' Unregisters on dispose so later language changes skip this box.
        Global.PVscout.Sprache.UiCtrlSprache.Remove(Me)
    End Sub

    Public Sub New()
        Global.PVscout.Sprache.UiCtrlSprache.Add(Me)
    End Sub
End Class
End Namespace
