' Provides a checkbox whose caption is looked up by text key through
' PVscout.Sprache.Sprache.getText. Assigning TextKey stores the key and shows the translated text
' at once, and setLanguage re-reads the stored key for either language interface. Font and color
' assignments through the shadowed properties are discarded; only the EnabledChanged handler
' changes the fore color, through MyBase. On dispose the control removes itself from
' UiCtrlSprache.
Namespace Galnelio.Controls
Public Class CheckBoxLanguage
    Inherits CheckBox
    Implements Galnelio.Language.IControlMultiLanguage, Galnelio.Sprache.IControlMultiLanguage


#Region "Sprachwechsel"

    ''' <summary>
    ''' One method serves both interfaces, so a call through either re-applies the caption from the
    ''' current TextKey.
    ''' </summary>
    Public Sub setLanguage() Implements Galnelio.Sprache.IControlMultiLanguage.setLanguage, Galnelio.Language.IControlMultiLanguage.setLanguage
        Text = Global.PVscout.Sprache.Sprache.getText(TextKey)
    End Sub

#End Region

    <System.ComponentModel.Browsable(True)> _
  <System.ComponentModel.DefaultValue(GetType(System.Drawing.ContentAlignment), "MiddleLeft")> _
  <System.ComponentModel.Category("Galnelio")> _
  <System.ComponentModel.Description("Textausrichtung")> _
    Public Shadows Property TextAlign() As System.Drawing.ContentAlignment
        Get
            Return MyBase.TextAlign
        End Get
        Set(value As System.Drawing.ContentAlignment)
            MyBase.TextAlign = value
        End Set
    End Property

    ''' <summary>
    ''' A caption set directly here is overwritten by the next TextKey assignment or setLanguage
    ''' call.
    ''' </summary>
    Public Overrides Property Text As String
        Get
            Return MyBase.Text
        End Get
        Set(value As String)
            MyBase.Text = value
        End Set
    End Property

    ''' <summary>
    ''' The empty setter discards any assigned font, and Browsable(False) hides the property from
    ''' the designer.
    ''' </summary>
    <System.ComponentModel.Category("Galnelio")> _
    <System.ComponentModel.Description("Die Schriftart")> _
    <System.ComponentModel.Browsable(False)> _
    Public Shadows Property Font As Drawing.Font
        Set(value As Drawing.Font)
        End Set
        Get
            Return MyBase.Font
        End Get
    End Property


#Region "Sprachsteuerung"
    ''' <summary>
    ''' Writing to MyBase.Text on assignment shows the caption immediately, without waiting for a
    ''' setLanguage call.
    ''' </summary>
    Public Property TextKey As String Implements Galnelio.Language.IControlMultiLanguage.TextKey, Galnelio.Sprache.IControlMultiLanguage.TextKey
        Get
            Return m_textKey
        End Get
        Set(value As String)
            m_textKey = value
            MyBase.Text = Global.PVscout.Sprache.Sprache.getText(value)
        End Set
    End Property
    Private m_textKey As String

#End Region

    ''' <summary>
    ''' The empty setters here and in ForeColor drop assignments, so colors can change only through
    ''' MyBase.
    ''' </summary>
    Public Shadows Property Backcolor As System.Drawing.Color
        Set(value As System.Drawing.Color)
        End Set
        Get
            Return MyBase.BackColor
        End Get
    End Property
    Public Shadows Property ForeColor As System.Drawing.Color
        Set(value As System.Drawing.Color)
        End Set
        Get
            Return MyBase.ForeColor
        End Get
    End Property
#Region "Private Funktionen"

    Private Sub UserControlDisposed(ByVal sender As Object, _
                          ByVal e As System.EventArgs) Handles Me.Disposed

        'Aus der Verwaltungsliste entfernen
        If TypeOf Me Is Galnelio.Language.IControlMultiLanguage Then
            ' This class implements the interface, so the check passes for every instance and each
            ' disposed control is removed.
            Global.PVscout.Sprache.UiCtrlSprache.Remove(Me)
        End If

    End Sub

 
#End Region


    Private Sub CheckBoxLanguage_EnabledChanged(sender As Object, e As EventArgs) Handles MyBase.EnabledChanged
        ' Each enable or disable resets the text color to the style default, going around the
        ' discarding ForeColor setter.
        MyBase.ForeColor = Style.Color.Allgemein.getDefaultForeColor
    End Sub
End Class

End Namespace
