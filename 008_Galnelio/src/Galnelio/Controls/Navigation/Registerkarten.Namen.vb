Namespace Galnelio.Controls.Navigation

    ''' <summary>
    ''' Die Namen, unter denen die Designer und Masken die Registerkarten ansprechen;
    ''' jeder führt auf das, was die Klasse dafür hat, oder hält den gesetzten Wert.
    ''' </summary>
    Partial Class Registerkarten

        ''' <summary>Wählt die Karte p_ID und zeigt ihr Control, wie setAktive.</summary>
        Public Sub SelectRegister(ByVal p_ID As String)
            setAktive(p_ID)
        End Sub

        ''' <summary>Die ID der gewählten Karte, wie SelectedID.</summary>
        <System.ComponentModel.Browsable(False)> _
        Public Property SelectedItem As String
            Get
                Return Me.SelectedID
            End Get
            Set(ByVal value As String)
                Me.SelectedID = value
            End Set
        End Property

        ''' <summary>Die ID der gewählten Karte, wie SelectedID.</summary>
        <System.ComponentModel.Browsable(False)> _
        Public Property SelectedRegisterkarte As String
            Get
                Return Me.SelectedID
            End Get
            Set(ByVal value As String)
                Me.SelectedID = value
            End Set
        End Property

        <System.ComponentModel.Browsable(False)> _
        Public Property Tabs As List(Of String)

        <System.ComponentModel.Browsable(False)> _
        Public Property TextColor As System.Drawing.Color

        <System.ComponentModel.Browsable(False)> _
        Public Property Title As String

        <System.ComponentModel.Browsable(False)> _
        Public Property HeaderVisible As Boolean

    End Class

End Namespace
