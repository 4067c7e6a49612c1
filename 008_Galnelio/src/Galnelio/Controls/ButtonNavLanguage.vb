' Gives the multilingual button designer-visible width and height properties that call DoPaint
' after each resize, and republishes the base Click as this class's own Click event so the
' designer can wire it as the default event.
Namespace Galnelio.Controls
<System.ComponentModel.DefaultEvent("Click")> _
Public Class ButtonNavLanguage
    Inherits ButtonLanguage

    Public Event Click(sender As Object, e As EventArgs)

#Region "Offsets + Groessen und Positionen bearbeiten"


    ''' <summary>
    ''' The base width is set before DoPaint runs, so DoPaint sees the new size. DefaultValue only
    ''' affects designer serialization and reset; it does not set the starting width.
    ''' </summary>
    <System.ComponentModel.Category("Galnelio")> _
 <System.ComponentModel.Description("Weite Standart ist 50")> _
 <System.ComponentModel.DefaultValue(GetType(Integer), "50")> _
 <System.ComponentModel.Browsable(True)> _
    Public Shadows Property Width As Integer
        Get
            Return MyBase.Width
        End Get
        Set(value As Integer)
            MyBase.Width = value
            DoPaint()
        End Set
    End Property

    ''' <summary>
    ''' Height is hidden from the property grid, so it can only be changed from code, with the same
    ''' set-then-DoPaint order.
    ''' </summary>
    <System.ComponentModel.Browsable(False)> _
    <System.ComponentModel.Description("Hoehe Standart ist 20")> _
    <System.ComponentModel.Category("Galnelio")> _
    <System.ComponentModel.DefaultValue(GetType(Integer), "19")> _
    Public Shadows Property Height As Integer

        Get
            Return MyBase.Height
        End Get
        Set(value As Integer)
            MyBase.Height = value
            DoPaint()
        End Set
    End Property


#End Region

    ''' <summary>
    ''' Subscribers to this class's Click get nothing unless this handler forwards each base Click,
    ''' keeping the original sender and arguments.
    ''' </summary>
    Private Sub ButtonNavLanguage_Click(sender As Object, e As EventArgs) Handles MyBase.Click
        RaiseEvent Click(sender, e)
    End Sub

  
End Class
End Namespace
