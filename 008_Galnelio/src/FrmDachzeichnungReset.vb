Partial Public Class FrmDachzeichnungReset

    ' OK, das der Designer auf den Dialog legt (buFrmBaseOk_Click), wird gezeigt: ohne es nahm die Seite geänderte Dachdaten eines belegten Dachs nie an.
    Public Sub New()
        InitializeComponent()
        Me.ShowOkButton = True
    End Sub

    Private Sub buFrmBaseOk_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles buFrmBaseOk.Click
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub buFrmBaseClose_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles buFrmBaseClose.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Public Sub istFassade()

        chkDachkonstruktion.Visible = False
        ' Moves the blocked-areas checkbox into the hidden construction checkbox's slot at (16,
        ' 146), so no gap remains.
        chkSperrflaechen.Location = chkDachkonstruktion.Location
        chkSperrflaechen.BringToFront()

    End Sub

End Class
