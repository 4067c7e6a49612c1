' Adds language switching and reset support to the styled radio button. Assigning TextKey stores
' the key and writes its translated text from Sprache.getText into the caption. setLanguage
' repeats that lookup with the stored key, which refreshes the caption after a language change. Of
' the IReloadable members only ResetMe acts; ReloadMe and SaveMe do nothing. Text, TextAlign and
' RadioboxTypeName pass straight through to the base caption and alignment.
Namespace Galnelio.Controls.RadioButton
Public Class RadioButtonLanguage
    Inherits RadioButton
    Implements Galnelio.Language.IControlMultiLanguage, Galnelio.Sprache.IControlMultiLanguage
    Implements IReloadable


    Public Sub setLanguage() Implements Galnelio.Language.IControlMultiLanguage.setLanguage, Galnelio.Sprache.IControlMultiLanguage.setLanguage
        Me.Text = Global.PVscout.Sprache.Sprache.getText(Me.TextKey)
    End Sub

    ''' <summary>
    ''' The setter writes MyBase.Text directly, so a caption set through Text or RadioboxTypeName is
    ''' replaced by the translated key on the next setLanguage.
    ''' </summary>
    Public Shadows Property TextKey() As String Implements Galnelio.Language.IControl.TextKey, Galnelio.Sprache.IControlMultiLanguage.TextKey
        Get
            Return m_textKey
        End Get
        Set(ByVal value As String)
            m_textKey = value
            MyBase.Text = Global.PVscout.Sprache.Sprache.getText(value)
        End Set
    End Property
    Private m_textKey As String

#Region "IReloadable"

    Public Sub ReloadMe() Implements Galnelio.Controls.IReloadable.ReloadMe
    End Sub

    Public Sub ResetMe() Implements Galnelio.Controls.IReloadable.ResetMe
        ' Only this button is unchecked; the other buttons in its group keep their state.
        MyBase.Checked = False
    End Sub

    Public Sub SaveMe() Implements Galnelio.Controls.IReloadable.SaveMe
    End Sub

#End Region

#Region "Text Property"

    ''' <summary>
    ''' The DefaultValue of MiddleLeft only tells the designer which value need not be serialized;
    ''' it does not set the alignment.
    ''' </summary>
    <System.ComponentModel.Browsable(True)> _
    <System.ComponentModel.Description("Textausrichtung")> _
    <System.ComponentModel.DefaultValue(GetType(System.Drawing.ContentAlignment), "MiddleLeft")> _
    <System.ComponentModel.Category("Galnelio")> _
    Public Shadows Property TextAlign() As Drawing.ContentAlignment
        Get
            Return MyBase.TextAlign
        End Get
        Set(ByVal Value As Drawing.ContentAlignment)
            MyBase.TextAlign = Value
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
#End Region

    ''' <summary>
    ''' Behandlung des Disposed-Eventes um das Control aus der Mehrsprachigkeit zu entfernen
    ''' </summary>
    ''' <param name="sender">Dieses Control</param>
    ''' <param name="e">EventArgs</param>
    Private Sub UserControlDisposed(ByVal sender As Object, ByVal e As EventArgs)
        If TypeOf Me Is Galnelio.Language.IControlMultiLanguage Then
            Global.PVscout.Sprache.UiCtrlSprache.Remove(CType(Me, Galnelio.Language.IControlMultiLanguage))
        End If
    End Sub
    ''' <summary>Die Beschriftung, wie Text.</summary>
    <System.ComponentModel.Browsable(False)> _
    Public Property RadioboxTypeName As String
        Get
            Return Me.Text
        End Get
        Set(ByVal value As String)
            Me.Text = value
        End Set
    End Property

    ''' <summary>
    ''' An auto-implemented property hidden from the property grid; nothing in this class reads it.
    ''' </summary>
    <System.ComponentModel.Browsable(False)> _
    Public Property DefaultText As String

End Class
End Namespace
