''' <summary>
''' Designer-Teil: die Steuerelemente, die der Code dieser Oberfläche benutzt und die kein anderer Teil deklariert.
''' Wo ein Teil sie im InitializeComponent erzeugt, stehen sie hier nur deklariert; die übrigen entstehen mit dem Objekt.
''' </summary>
Partial Class UserGestellsystemMiveTro
    Friend WithEvents chkBautenschutz As New Galnelio.Controls.CheckBoxLanguage

    ''' <summary>
    ''' Die Oberfläche mit den Steuerelementen ihres InitializeComponent; das Häkchen, mit dem der gewählte
    ''' Bautenschutz ins Gestell kommt, steht im Feld der Aufständerung zwischen Beschriftung und Liste.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
        Me.chkBautenschutz.SetBounds(296, 36, 22, 24)
        Me.pAufstaenderung.Controls.Add(Me.chkBautenschutz)
    End Sub
End Class
