' Keeps the type options in step with the protection choice: each toggle of rdbBlitzschutz either
' enables both types with Typ1 preselected, or disables and clears them.
Namespace Galnelio
Partial Public Class UserpartBlitzschutz
    Private Sub rdbBlitzschutz_CheckedChanged(sender As Object, e As System.EventArgs) Handles rdbBlitzschutz.CheckedChanged

        ' Runs on unchecking too, so the ElseIf branches check which option took over.
        If rdbBlitzschutz.Checked Then
            rdbKeinBlitzschutz.Checked = False
            ' Typ1 is preselected each time protection is switched on.
            rdbBlitzschutzTyp1.Checked = True
            rdbBlitzschutzTyp1.Enabled = True
            rdbBlitzschutzTyp2.Checked = False
            rdbBlitzschutzTyp2.Enabled = True
        ElseIf rdbKeinBlitzschutz.Checked Then
            rdbKeinBlitzschutz.Checked = True
            rdbBlitzschutzTyp1.Enabled = False
            rdbBlitzschutzTyp1.Enabled = False
            rdbBlitzschutzTyp1.Checked = False
            rdbBlitzschutzTyp2.Enabled = False
            rdbBlitzschutzTyp2.Checked = False
        ElseIf rdbUessTyp2.Checked Then
            rdbKeinBlitzschutz.Checked = False
            rdbBlitzschutzTyp1.Enabled = False
            rdbBlitzschutzTyp1.Enabled = False
            rdbBlitzschutzTyp1.Checked = False
            rdbBlitzschutzTyp2.Enabled = False
            rdbBlitzschutzTyp2.Checked = False
        End If
    End Sub

End Class
End Namespace
