Namespace Galnelio.Controls

    ''' <summary>
    ''' Die Namen, unter denen die Designer der Masken die Eigenschaften dieses Steuerelements setzen;
    ''' jeder führt auf die Eigenschaft, die es dafür hat, oder hält den gesetzten Wert.
    ''' </summary>
    Partial Class NumericUpDown

        <System.ComponentModel.Browsable(False)> _
        Public Property BorderColor As System.Drawing.Color

        ''' <summary>Die Ausrichtung des Werts, wie TextAlign.</summary>
        <System.ComponentModel.Browsable(False)> _
        Public Property HorizontalAlignment As System.Windows.Forms.HorizontalAlignment
            Get
                Return Me.TextAlign
            End Get
            Set(ByVal value As System.Windows.Forms.HorizontalAlignment)
                Me.TextAlign = value
            End Set
        End Property

        ''' <summary>Editierbar ist das Gegenteil von ReadOnly.</summary>
        <System.ComponentModel.Browsable(False)> _
        Public Property Editierbar As Boolean
            Get
                Return Not Me.ReadOnly
            End Get
            Set(ByVal value As Boolean)
                Me.ReadOnly = Not value
            End Set
        End Property

        <System.ComponentModel.Browsable(False)> _
        Public Property Einheit As String

    End Class

End Namespace
