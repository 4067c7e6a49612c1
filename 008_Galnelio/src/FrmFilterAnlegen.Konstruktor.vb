Partial Public Class FrmFilterAnlegen

    ''' <summary>
    ''' Der Dialog mit den Steuerelementen des Designers (die Filterliste füllt New(p_arrStrings, p_selectedStrings)).
    ''' </summary>
    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

End Class
