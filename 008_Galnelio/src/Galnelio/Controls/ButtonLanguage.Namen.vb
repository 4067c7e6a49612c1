Namespace Galnelio.Controls

    ''' <summary>
    ''' Die Namen, unter denen die Designer der Masken die Eigenschaften dieses Steuerelements setzen;
    ''' jeder führt auf die Eigenschaft, die es dafür hat.
    ''' </summary>
    Partial Class ButtonLanguage

        ''' <summary>
        ''' Das Bild, wenn die Maus über dem Knopf steht, wie Picture2DrawHover.
        ''' </summary>
        <System.ComponentModel.Browsable(False)> _
        Public Property PictureHover As System.Drawing.Bitmap
            Get
                Return Me.Picture2DrawHover
            End Get
            Set(ByVal value As System.Drawing.Bitmap)
                Me.Picture2DrawHover = value
            End Set
        End Property

        ''' <summary>
        ''' Der Textschlüssel des Tooltips, wie ToolTipTextNummer (ein leerer Schlüssel ändert nichts).
        ''' </summary>
        <System.ComponentModel.Browsable(False)> _
        Public Property ToolTipText As String
            Get
                Return Me.ToolTipTextNummer
            End Get
            Set(ByVal value As String)
                Me.ToolTipTextNummer = value
            End Set
        End Property

    End Class

End Namespace
