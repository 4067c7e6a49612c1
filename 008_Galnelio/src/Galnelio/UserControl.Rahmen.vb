Namespace Galnelio
Partial Public Class UserControl

    ''' <summary>
    ''' Ob das Steuerelement mit einem einfachen Rahmen gezeichnet wird (die Designer setzen es).
    ''' </summary>
    Public Property ShowBorder As Boolean
        Get
            Return Me.BorderStyle <> System.Windows.Forms.BorderStyle.None
        End Get
        Set(value As Boolean)
            Me.BorderStyle = If(value, System.Windows.Forms.BorderStyle.FixedSingle, System.Windows.Forms.BorderStyle.None)
        End Set
    End Property

End Class
End Namespace
