Imports System.ComponentModel

Namespace Galnelio.Controls
Public Class LabelNumLanguage
    Inherits Label
    Implements Sprache.IControlMultiLanguage, Language.IControlMultiLanguage

#Region "Properties"
    ''' <summary>
    ''' Setzt den Text für das Control
    ''' </summary>
    Public Overridable Sub setLanguage() Implements Sprache.IControlMultiLanguage.setLanguage, Language.IControlMultiLanguage.setLanguage
        ' Empty or Nothing text is skipped, so Value keeps whatever it held before.
        If Not String.IsNullOrEmpty(Me.Text) Then
            Me.Value = Galnelio.Helper.Converter.convertLabelNumStringToDecimal(Me.Text, Me)
            ' Text is overwritten with the converted number, so after this call the label shows
            ' Value formatted with the current culture, not the original text.
            Me.Text = Me.Value.ToString()
        End If
    End Sub

    ''' <summary>
    ''' Schlüssel für die Übersetzung
    ''' </summary>
    Dim m_key As String
    Public Property TextKey() As String Implements Galnelio.Language.IControlMultiLanguage.TextKey, Galnelio.Sprache.IControlMultiLanguage.TextKey
        Get
            Return m_key
        End Get
        Set(ByVal value As String)
            m_key = value
        End Set
    End Property
    ''' <summary>
    ''' Gibt an ob ein Dezimaltrennzeichen erlaubt ist (false), da es sonst zu Problemen bei der Umwandlung kommen kann.
    ''' </summary>
    <DefaultValue(GetType(Boolean), "False")> _
    <Browsable(True)> _
    <Description("Gibt an ob ein Dezimaltrennzeichen erlaubt ist (false)")> _
    <Category("Galnelio")> _
    Public Property DecimalSeperatorAllowed() As Boolean
    ''' <summary>
    ''' Gibt an ob ein Plus Minus erlaubt ist (false)
    ''' </summary>
    <DefaultValue(GetType(Boolean), "False")> _
    <Browsable(True)> _
    <Description("Gibt an ob ein Plus Minus erlaubt ist (false)")> _
    <Category("Galnelio")> _
    Public Property PlusMinusAllowed() As Boolean

    Public Overrides Property Text() As String
        Get
            Return MyBase.Text
        End Get
        Set(ByVal value As String)
            MyBase.Text = value
        End Set
    End Property

    ''' <summary>
    ''' Hidden from the designer property grid; within this class it is set only by setLanguage.
    ''' </summary>
    <Browsable(False)> _
    Public Property Value() As Decimal
#End Region
#Region "Functions"
    ''' <summary>
    ''' Sub übernimmt das aufräumen des Dictionary für Multilanguage
    ''' </summary>
    Private Sub UserControlDisposed(ByVal sender As Object, ByVal e As EventArgs)
        If TypeOf Me Is Language.IControlMultiLanguage Then
            Global.PVscout.Sprache.UiCtrlSprache.Remove(Me)
        End If
    End Sub
#End Region
End Class
End Namespace
