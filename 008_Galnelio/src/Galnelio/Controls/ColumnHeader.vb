' A list column header whose caption is the Sprache.getText translation of its TextKey. Each
' instance adds itself to the shared UiCtrlSprache collection when constructed and removes itself
' when disposed; setLanguage looks the caption up again for the stored key.
Namespace Galnelio.Controls
''' <summary>
''' Columnheader
''' </summary>
Public Class ColumnHeader
    Inherits System.Windows.Forms.ColumnHeader
    Implements Galnelio.Sprache.IControlMultiLanguage, Galnelio.Language.IControlMultiLanguage

#Region "Properties"
    Public Overridable Sub setLanguage() Implements Galnelio.Sprache.IControlMultiLanguage.setLanguage, Language.IControlMultiLanguage.setLanguage
        ' Looks up the key stored by TextKey; if no key was ever set, Nothing is passed to
        ' getText.
        Me.Text = Global.PVscout.Sprache.Sprache.getText(Me.TextKey)
    End Sub


    ''' <summary>
    ''' Schlüssel für die Übersetzung
    ''' </summary>
    Dim m_textKey As String
    Public Property TextKey() As String Implements Galnelio.Language.IControlMultiLanguage.TextKey, Galnelio.Sprache.IControlMultiLanguage.TextKey
        Get
            Return m_textKey
        End Get
        Set(ByVal value As String)
            m_textKey = value
            ' Setting the key translates at once, so the caption matches the key without a
            ' separate setLanguage call.
            Me.Text = Global.PVscout.Sprache.Sprache.getText(value)
        End Set
    End Property

#End Region
#Region "Functions"
    ''' <summary>
    ''' Sub übernimmt das aufräumen des Dictionary
    ''' </summary>
    Private Sub UserControlDisposed(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Disposed
        If TypeOf Me Is Galnelio.Language.IControlMultiLanguage Then
            Global.PVscout.Sprache.UiCtrlSprache.Remove(Me)
        End If
    End Sub
#End Region
#Region "Constructor"
    Public Sub New()
        MyBase.New()

        ' The Disposed handler undoes this, so a header stays in the collection from construction
        ' until disposal.
        If TypeOf Me Is Galnelio.Language.IControlMultiLanguage Then
            Global.PVscout.Sprache.UiCtrlSprache.Add(Me)
        End If
    End Sub
#End Region
End Class
End Namespace
