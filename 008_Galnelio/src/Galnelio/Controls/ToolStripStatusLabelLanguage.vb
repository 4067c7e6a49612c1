' Status label whose text comes from the PVscout language lookup by its TextKey. Setting TextKey
' stores the key and fetches the text at once, and setLanguage repeats the lookup for the stored
' key. The instance is added to the language list on construction and removed when disposed.
Imports Galnelio.Language

Namespace Galnelio.Controls
Public Class ToolStripStatusLabelLanguage
    Inherits ToolStripStatusLabel
    Implements IControlMultiLanguage, Global.Galnelio.Sprache.IControlMultiLanguage

    Public Sub setLanguage() Implements IControlMultiLanguage.setLanguage, Global.Galnelio.Sprache.IControlMultiLanguage.setLanguage
        Me.Text = Global.PVscout.Sprache.Sprache.getText(Me.TextKey)
    End Sub

    Public Overrides Property Text As String
        Get
            Return MyBase.Text
        End Get
        Set(value As String)
            MyBase.Text = value
        End Set
    End Property

    Dim m_textKey As String
    Public Property TextKey As String Implements Galnelio.Language.IControlMultiLanguage.TextKey, Galnelio.Sprache.IControlMultiLanguage.TextKey
        Get
            Return m_textKey
        End Get
        Set(value As String)
            m_textKey = value
            MyBase.Text = Global.PVscout.Sprache.Sprache.getText(value)
        End Set
    End Property

    Private Sub UserControlDisposed(sender As Object, e As System.EventArgs) Handles Me.Disposed
        If TypeOf Me Is IControlMultiLanguage Then
            Global.PVscout.Sprache.UiCtrlSprache.Remove(Me)
        End If
    End Sub

    Public Sub New()
        If TypeOf Me Is IControlMultiLanguage Then
            Global.PVscout.Sprache.UiCtrlSprache.Add(Me)
        End If

        ' Runs before any TextKey can be set, so this lookup is made with a Nothing key.
        setLanguage()
    End Sub
End Class
End Namespace
