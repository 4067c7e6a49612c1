Namespace GUI.Auslegung
Partial Public Class UserStrangverschaltung

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Die Strangverschaltung im Inhaltsbereich des Hauptfensters (UserMainFrame); das Dach legt
    ''' setAktiv an, sobald die Seite ihren Platz hat.
    ''' </summary>
    Public Sub New(ByVal p_FrmMain As FrmMain)
        Me.New()
    End Sub

End Class
End Namespace
