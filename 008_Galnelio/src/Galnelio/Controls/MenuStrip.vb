' Menu strip whose background color is taken from the menu bar style when it is constructed.
Namespace Galnelio.Controls
Public Class MenuStrip
    Inherits System.Windows.Forms.MenuStrip

    Public Sub New()
        MyBase.new()
        Me.setMyBaseBackcolor(Style.Color.MenuBar.getMenuBarBackColor())
    End Sub

    ''' <summary>
    ''' Writes through this property are ignored, so the style color stays; setMyBaseBackcolor is
    ''' the only way to change it.
    ''' </summary>
    Public Shadows Property Backcolor() As Object
        Get
            Return MyBase.BackColor
        End Get
        Set(ByVal value As Object)

        End Set
    End Property

    Public Sub setMyBaseBackcolor(ByVal p_color As Color)
        MyBase.Backcolor = p_color
    End Sub

End Class
End Namespace
