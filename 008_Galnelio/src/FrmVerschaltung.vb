''' <summary>
''' Builds the instance by calling the base constructor first, then InitializeComponent to set up
''' its components.
''' </summary>
Public Class FrmVerschaltung


    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

End Class
