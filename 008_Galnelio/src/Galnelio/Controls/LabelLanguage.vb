' A label that fills its text from a key lookup in Sprache.getText. TextKey stores the key and
' fetches the text at once. setLanguage fetches the text again, so a change of language can
' refresh the label. One method and one property serve both multi-language control interfaces.
Imports System.ComponentModel

Namespace Galnelio.Controls
Public Class LabelLanguage
    Inherits Label
    Implements Galnelio.Language.IControlMultiLanguage
    Implements Galnelio.Sprache.IControlMultiLanguage

    ''' <summary>
    ''' Key last assigned through TextKey; it stays Nothing until then.
    ''' </summary>
    Private m_textKey As String

    Public Overridable Sub setLanguage() Implements Language.IControlMultiLanguage.setLanguage, Sprache.IControlMultiLanguage.setLanguage
        ' With no key set, the lookup is skipped and whatever Text currently holds is kept.
        If Not Me.TextKey Is Nothing Then
            Me.Text = Global.PVscout.Sprache.Sprache.getText(Me.TextKey)
        End If
    End Sub

    Public Property TextKey() As String Implements Galnelio.Language.IControlMultiLanguage.TextKey, Galnelio.Sprache.IControlMultiLanguage.TextKey
        Get
            Return Me.m_textKey
        End Get
        Set(value As String)
            Me.m_textKey = value
            ' Assigning a key refreshes the shown text at once, through the same lookup
            ' setLanguage uses.
            MyBase.Text = Global.PVscout.Sprache.Sprache.getText(value)
        End Set
    End Property

    ''' <summary>
    ''' Shadowing exposes alignment in the designer under the Galnelio category, with MiddleLeft as
    ''' the default.
    ''' </summary>
    <Browsable(True), DefaultValue(GetType(System.Drawing.ContentAlignment), "MiddleLeft"), Category("Galnelio"), Description("Textausrichtung")> _
    Public Shadows Property TextAlign() As System.Drawing.ContentAlignment
        Get
            Return MyBase.TextAlign
        End Get
        Set(ByVal value As System.Drawing.ContentAlignment)
            MyBase.TextAlign = value
        End Set
    End Property

    Public Overrides Property Text() As String
        Get
            Return MyBase.Text
        End Get
        Set(ByVal value As String)
            MyBase.Text = value
        End Set
    End Property

    Public Property Forecolor() As Color
        Get
            Return MyBase.ForeColor
        End Get
        Set(ByVal value As Color)
        End Set
    End Property

    Public Shadows Property Font() As Font
        Get
            Return MyBase.Font
        End Get
        Set(ByVal value As Font)
        End Set
    End Property

    Private Sub UserControlDisposed(ByVal sender As Object, ByVal e As System.EventArgs)
        If TypeOf Me Is Galnelio.Language.IControlMultiLanguage Then
            Global.PVscout.Sprache.UiCtrlSprache.Remove(Me)
        End If
    End Sub
End Class
End Namespace
