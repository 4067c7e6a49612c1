Namespace Galnelio.Controls

    ''' <summary>
    ''' Die Namen, unter denen die Designer der Masken die Eigenschaften dieses Steuerelements setzen;
    ''' jeder führt auf die Eigenschaft, die es dafür hat, oder hält den gesetzten Wert.
    ''' </summary>
    Partial Class Panel

        <System.ComponentModel.Browsable(False)> _
        Public Property BackgroundColor As System.Drawing.Color
            Get
                Return Me.BackColor
            End Get
            Set(ByVal value As System.Drawing.Color)
                Me.BackColor = value
            End Set
        End Property

        ''' <summary>Die Anzahl der Steuerelemente im Bereich.</summary>
        Public ReadOnly Property controlCount As Integer
            Get
                Return Me.Controls.Count
            End Get
        End Property

        ''' <summary>Das Firmenlogo und die Firmenfarbe, die das Hauptfenster dem Bereich gibt (FrmMain.11 initializitions); gehalten.</summary>
        <System.ComponentModel.Browsable(False)> _
        Public Property Logo As System.Drawing.Image

        <System.ComponentModel.Browsable(False)> _
        Public Property Firmenfarbe As System.Drawing.Color

    End Class

End Namespace
