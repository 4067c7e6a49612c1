' Rich text box that starts with the default background colour and large regular font, and shows a
' highlight background while focused, but only when it is enabled and editable. The focus handlers
' write MyBase.BackColor directly, and enabling or disabling the control adds or removes their
' subscriptions.
Imports Galnelio.Language
Imports Style.Color.RitchTextBox
Imports Style.Font.Allgemein

Namespace Galnelio.Controls
Public Class RichTextBox
    Inherits System.Windows.Forms.RichTextBox

    Public Sub New()
        MyBase.BackColor = getRichTextDefaultBackColor()
        Font = getDefaultLargeRegularFont()
    End Sub

    ''' <summary>
    ''' The setter discards every value, so assignments through this type cannot override the focus
    ''' colouring; only MyBase.BackColor changes it.
    ''' </summary>
    Public Shadows Property Backcolor As System.Drawing.Color
        Get
            Return MyBase.BackColor
        End Get
        Set(value As System.Drawing.Color)
        End Set
    End Property

    Private Sub RichTextBox_GotFocus(sender As Object, e As System.EventArgs) Handles Me.GotFocus
        If Enabled Then
            If [ReadOnly] Then
                Return
            End If
            MyBase.BackColor = getRichTextHighlightBackColor()
        End If
    End Sub

    Private Sub RichTextBox_LostFocus(sender As Object, e As System.EventArgs) Handles Me.LostFocus
        If Enabled Then
            If [ReadOnly] Then
                Return
            End If
            MyBase.BackColor = getRichTextDefaultBackColor()
        End If
    End Sub

    Private Sub RichTextBox_EnabledChanged(sender As Object, e As System.EventArgs) Handles Me.EnabledChanged
        If Enabled Then
            AddHandler GotFocus, AddressOf Me.RichTextBox_GotFocus
            AddHandler LostFocus, AddressOf Me.RichTextBox_LostFocus
        Else
            ' Resets any highlight left from focus; read-only boxes are never highlighted by the
            ' handlers, so their colour is kept as it is.
            If Not [ReadOnly] Then MyBase.BackColor = getRichTextDefaultBackColor()
            RemoveHandler GotFocus, AddressOf Me.RichTextBox_GotFocus
            RemoveHandler LostFocus, AddressOf Me.RichTextBox_LostFocus
        End If
    End Sub
End Class
End Namespace
