Partial Class UserDachAuswahlelement

    ''' <summary>
    ''' Ein Element der Dachauswahl fuer das Dach p_roof (setValues), mit den Tooltips seiner Schaltflaechen.
    ''' </summary>
    Public Sub New(ByVal p_roof As Galnelio.Dachzeichnung.Data.Dachzeichnung)
        InitializeComponent()
        ttCopy = New ToolTip()
        ttEdit = New ToolTip()
        ttDelete = New ToolTip()
        ttDach = New ToolTip()
        setValues(p_roof)
    End Sub

End Class
