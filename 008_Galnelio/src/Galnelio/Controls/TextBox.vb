' A WinForms TextBox whose colors and font are set once in the constructor, from the style getters
' when PVscout20Design() is true or as black on light grey otherwise. The shadowed ForeColor,
' Backcolor, Font and BorderStyle setters ignore every assignment, so later changes come only from
' setMyBaseBackColor or the class's own handlers. EnabledChanged attaches or removes the focus
' handlers and picks the highlight, default or disabled back color. GotFocus and LostFocus switch
' between highlight and default while the box is enabled and not read-only.
Namespace Galnelio.Controls
Public Class TextBox
    Inherits System.Windows.Forms.TextBox

    Public Sub New()
        MyBase.New()

        MyBase.BackColor = Style.Color.Textbox.getTextBoxDefaultBackColor()
        If ModStyleVerwaltung.PVscout20Design() Then
            MyBase.ForeColor = Style.Color.Textbox.getTextBoxDefaultForeColor()
            MyBase.Font = Style.Font.Allgemein.getDefaultLargeRegularFont()
            MyBase.BackColor = Style.Color.Textbox.getTextBoxDefaultBackColor()
        Else
            ' In this branch the font is left at the base TextBox default.
            MyBase.ForeColor = System.Drawing.Color.Black
            MyBase.BackColor = System.Drawing.Color.FromArgb(245, 245, 245)
        End If
        Me.TabStop = True
    End Sub


    ''' <summary>
    ''' Shadows hides the base member only through references typed as this class; code holding the
    ''' control as a System.Windows.Forms.TextBox still reaches the base setter.
    ''' </summary>
    Public Shadows Property ForeColor As System.Drawing.Color
        Get
            Return (MyBase.ForeColor)
        End Get
        Set(ByVal value As System.Drawing.Color)
            'Do nothing
        End Set
    End Property

    Public Shadows Property Backcolor As System.Drawing.Color
        Get
            Return (MyBase.BackColor)
        End Get
        Set(ByVal value As System.Drawing.Color)
            'Do nothing
        End Set
    End Property

    ''' <summary>
    ''' The Backcolor setter discards values, so this method is the way to set the back color
    ''' through this type. The focus and enabled handlers can still overwrite it later.
    ''' </summary>
    Public Sub setMyBaseBackColor(ByVal p_color As Color)
        MyBase.BackColor = p_color
    End Sub

    Public Shadows Property Font As Drawing.Font
        Get
            Return MyBase.Font
        End Get
        Set(value As Drawing.Font)
            'Do nothing
        End Set
    End Property

    Public Shadows Property BorderStyle As BorderStyle
        Get
            Return MyBase.BorderStyle
        End Get
        Set(value As BorderStyle)
            'Do nothing
        End Set
    End Property

    Private Sub TextBox_EnabledChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.EnabledChanged
        ' A read-only box gets the disabled color, the same as a disabled one.
        If Me.Enabled AndAlso Not Me.ReadOnly Then
            AddHandler MyBase.GotFocus, AddressOf TextBox_GotFocus
            AddHandler MyBase.LostFocus, AddressOf TextBox_LostFocus

            ' If the box already has focus when it is enabled, no GotFocus follows, so the
            ' highlight is applied here.
            If Me.Focused Then
                MyBase.BackColor = Style.Color.Textbox.getTextBoxHighlightBackColor()
            Else
                MyBase.BackColor = Style.Color.Textbox.getTextBoxDefaultBackColor()
            End If
        Else
            MyBase.BackColor = Style.Color.Textbox.getTextBoxBackColorDisabled()

            RemoveHandler MyBase.GotFocus, AddressOf TextBox_GotFocus
            RemoveHandler MyBase.LostFocus, AddressOf TextBox_LostFocus
        End If
    End Sub

    Private Sub TextBox_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.GotFocus
        If Me.Enabled AndAlso Not Me.ReadOnly Then
            MyBase.BackColor = Style.Color.Textbox.getTextBoxHighlightBackColor()
        End If
    End Sub

    Private Sub TextBox_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.LostFocus
        If Me.Enabled AndAlso Not Me.ReadOnly Then
            MyBase.BackColor = Style.Color.Textbox.getTextBoxDefaultBackColor()
        End If
    End Sub

    Private Sub TextBox_BackColorChanged(sender As Object, e As EventArgs) Handles Me.BackColorChanged
    End Sub

End Class
End Namespace
