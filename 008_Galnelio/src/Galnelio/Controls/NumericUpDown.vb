' Subclasses the WinForms NumericUpDown to apply fixed styling at construction, tint the
' background while focused and editable, and republish the base ValueChanged through its own
' event. When set through this type, the shadowed BackColor, BorderStyle and Font properties
' ignore assignments, so their values change only through MyBase; ForeColor stays writable.
Imports System.ComponentModel

Namespace Galnelio.Controls
Public Class NumericUpDown
    Inherits System.Windows.Forms.NumericUpDown
    Public Event ValueChanged(sender As Object, e As System.EventArgs)

    Public Sub New()

        MyBase.New()
        MyBase.BackColor = Style.Color.Numeric.getNumericDefaultBackColor
        MyBase.Font = Style.Font.Allgemein.getDefaultLargeRegularFont
        MyBase.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        ' When PVscout20Design is off, the fixed black-on-light-grey colours replace both the
        ' foreground and the background set just above.
        If ModStyleVerwaltung.PVscout20Design Then
            MyBase.ForeColor = Style.Color.Allgemein.getRegKartenDefaultForeColor
        Else
            MyBase.ForeColor = Color.Black
            MyBase.BackColor = Color.FromArgb(245, 245, 245)
        End If

    End Sub

    Private Sub NumericUpDown_GotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.GotFocus
        ' Only enabled, editable instances get the highlight. LostFocus resets the background
        ' unconditionally but leaves ForeColor as set here.
        If Me.Enabled Then
            If Me.ReadOnly = False Then
                MyBase.BackColor = Style.Color.Numeric.getNumericHighlightBackColor
                MyBase.ForeColor = Style.Color.Textbox.getTextBoxDefaultForeColor
            End If
        End If
    End Sub
    Private Sub NumericUpDown_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.LostFocus
        MyBase.BackColor = Style.Color.Numeric.getNumericDefaultBackColor

    End Sub

    ''' <summary>
    ''' The shadowing ValueChanged event hides the base one, so subscribers through this type depend
    ''' on this relay, which forwards the base event's sender unchanged.
    ''' </summary>
    Private Sub NumericUpDown_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.ValueChanged
        RaiseEvent ValueChanged(sender, e)
    End Sub

    ''' <summary>
    ''' The setter is empty, so assignments through this type have no effect.
    ''' </summary>
    Public Shadows Property Backcolor As Color
        Get
            Return MyBase.BackColor
        End Get
        Set(value As Color)
        End Set
    End Property

    Public Shadows Property BorderStyle As BorderStyle
        Get
            Return MyBase.BorderStyle
        End Get
        Set(value As BorderStyle)
        End Set
    End Property

    Public Shadows Property Font As Font
        Get
            Return MyBase.Font
        End Get
        Set(value As Font)
        End Set
    End Property

    ''' <summary>
    ''' Unlike the other shadowed properties, this setter passes the value through to the base
    ''' control.
    ''' </summary>
    Public Shadows Property ForeColor As Color
        Get
            Return MyBase.ForeColor
        End Get
        Set(value As Color)
            MyBase.ForeColor = value
        End Set
    End Property

    Private Sub NumericUpDown_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Validated

    End Sub

    Private Sub NumericUpDown_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Validating

    End Sub


    Private Sub NumericUpDown_ValueChanged1(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.ValueChanged

    End Sub
End Class
End Namespace
