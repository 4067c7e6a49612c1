' Provides a label whose look is fixed when it is constructed; later assignments to TabStop,
' BackColor, ForeColor and Font through this type are ignored. Code holding this type changes
' colours and font through the setMyBase methods, and each click is reported as this class's own
' GotFocus event.
Imports Galnelio.Style
Imports ModStyleVerwaltung

Namespace Galnelio.Controls
Public Class Label
    Inherits System.Windows.Forms.Label

    Public Event GotFocus(ByVal sender As Object, ByVal e As System.EventArgs)

    Public Sub New()
        MyBase.New()

        MyBase.BackColor = Drawing.Color.Transparent
        MyBase.TabStop = False
        MyBase.UseCompatibleTextRendering = True

        ' With PVscout20Design set, colour and font come from the Style defaults; otherwise the
        ' text is black, and a fixed light grey replaces the transparent background set above.
        If (PVscout20Design) Then
            MyBase.ForeColor = Style.Color.Allgemein.getDefaultForeColor
            MyBase.Font = Style.Font.Allgemein.getDefaultLargeRegularFont
        Else
            MyBase.ForeColor = Drawing.Color.Black
            MyBase.BackColor = Drawing.Color.FromArgb(245, 245, 245)
        End If

    End Sub

    ''' <summary>
    ''' Values assigned here are discarded, so TabStop stays False; Overloads hides the base
    ''' property only from references typed as this class.
    ''' </summary>
    Public Overloads Property TabStop() As Boolean
        Get
            Return MyBase.TabStop
        End Get
        Set(ByVal value As Boolean)

        End Set
    End Property

    Public Overloads Property BackColor() As Drawing.Color
        Get
            Return MyBase.BackColor
        End Get
        Set(Value As Drawing.Color)
        End Set

    End Property

    Public Overloads Property ForeColor As Drawing.Color
        Get
            Return MyBase.ForeColor
        End Get
        Set(value As Drawing.Color)
        End Set
    End Property

    Public Overloads Property Font As System.Drawing.Font
        Get
            Return MyBase.Font()
        End Get
        Set(value As Drawing.Font)

        End Set
    End Property

    ' zur Behebung der Checkbox-Problematik
    Public Sub setMyBaseFont(ByVal p_font As Drawing.Font)
        MyBase.Font = p_font
    End Sub

    ''' <summary>
    ''' Writes straight to the base control, bypassing the empty ForeColor setter.
    ''' </summary>
    Public Sub setMyBaseForecolor(ByVal p_color As Drawing.Color)
        MyBase.ForeColor = p_color
    End Sub

    Public Sub setMyBaseBackcolor(ByVal p_color As Drawing.Color)
        MyBase.BackColor = p_color
    End Sub

    ' Im allgemeinen Label löst ein Click das Event GotFocus aus,
    ' damit der Fokus auf das Label wandern kann.
    ' Zudem ist TabStop ausgeschaltet.
    ' Wenn keine SetFocus-Methoden benötigt werden
    ' -> Button verwenden
    Private Sub Label_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Click
        RaiseEvent GotFocus(sender, e)
    End Sub

End Class
End Namespace
