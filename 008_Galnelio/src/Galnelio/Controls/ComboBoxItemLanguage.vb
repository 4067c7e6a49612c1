' Combo box item that stores a text key and shows the localized text for it. The text is looked up
' again on every ToString call, so it follows the current language. Registration with the language
' list depends on the runtime type.
Imports Galnelio.Language


Namespace Galnelio.Controls
''' <summary>
''' Klasse, um Text=werte mit in Sprachunterstützung geladene Werte zu ersetzen; Multi-Language
''' </summary>
Public Class ComboBoxItemLanguage
    Implements IDisposable
    Private m_TextKey As String


    Public Overrides Function ToString() As String
        Return Global.PVscout.Sprache.Sprache.getText(m_TextKey)
    End Function

    Public Sub Dispose() Implements System.IDisposable.Dispose
        If TypeOf Me Is IControlMultiLanguage Then
            Global.PVscout.Sprache.UiCtrlSprache.Remove(Me)
        End If
    End Sub

    Public Sub New(ByVal p_TextKey As String)
        m_TextKey = p_TextKey
        ' Registers only when the runtime type implements IControlMultiLanguage, which this class
        ' itself does not declare; Dispose removes the same registration.
        If TypeOf Me Is IControlMultiLanguage Then
            Global.PVscout.Sprache.UiCtrlSprache.Add(Me)
        End If
    End Sub

    Public Overloads Function Equals(ByVal p_obj As ComboBoxItemLanguage) As Boolean
        If p_obj Is Nothing Then
            Return False
        End If
        ' Equal only when both the key and the current localized text match; this overload does
        ' not override Object.Equals.
        If p_obj.Text = Me.Text Then
            If p_obj.TextKey = Me.TextKey Then
                Return True
            End If
            Return False
        End If
        Return False
    End Function

    Public ReadOnly Property Text() As String
        Get
            Return ToString()
        End Get
    End Property

    Public ReadOnly Property TextKey() As String
        Get
            Return m_TextKey
        End Get
    End Property
End Class
End Namespace
