' Repaints the button through the base language button whenever its language, size, parent or
' hover state changes, clearing the background image first. Clicks from the base control reach
' subscribers only through a shadowed Click event, and only while the button is enabled.
Namespace Galnelio.Controls
<System.ComponentModel.DefaultEvent("Click")> _
Partial Public Class ButtonHelp
    Inherits ButtonLanguage

    Public Overrides Sub DoPaint(Optional ByVal p_SwitchColor As Boolean = False)
        Try
            ' Dropped before every base paint, so no earlier background image stays visible.
            Me.BackgroundImage = Nothing
            MyBase.DoPaint(p_SwitchColor)
        Catch ex As Exception
            Console.WriteLine("")
        End Try
    End Sub

#Region "Neu"

    ' setLanguage
    ' @return void
    Public Overrides Sub setLanguage()
        MyBase.setLanguage()
        ' Repaints after the base updates the language, so the new text is drawn.
        DoPaint()
    End Sub

#Region "Property"

    Public Shadows Event Click(ByVal sender As Object, ByVal e As EventArgs)

    Public Sub setTabStop(value As Boolean)
        ' Writes the base TabStop directly, because the shadowed TabStop setter leaves the value
        ' unchanged.
        MyBase.TabStop = value
    End Sub
    Public Shadows Property TabStop() As Boolean
        Get
            Return MyBase.TabStop
        End Get
        Set(value As Boolean)

        End Set
    End Property

#End Region

#Region "Events"

    Private Sub Button_Click(sender As Object, e As EventArgs) Handles MyBase.Click
        If (Me.Enabled) Then
            RaiseEvent Click(sender, e)
        End If
    End Sub

    Private Sub ButtonHelp_MouseEnter(sender As Object, e As EventArgs) Handles Me.MouseEnter
        ' Hovering repaints with p_SwitchColor True, while Resize and ParentChanged repaint with
        ' the default False.
        DoPaint(True)
    End Sub

    Private Sub ButtonHelp_Resize(sender As Object, e As EventArgs) Handles MyBase.Resize
        DoPaint()
    End Sub

    Private Sub TextKey_chanched(ByVal sender As Object)
        If TypeOf sender Is ButtonLanguage Then
            DoPaint(False)
        End If
    End Sub

    Private Sub ButtonLanguage_ParentChanged(sender As Object, e As EventArgs) Handles MyBase.ParentChanged
        DoPaint()
    End Sub

#End Region

#End Region
End Class
End Namespace
