''' <summary>
''' Aus den Aufrufern geschrieben (elmenia/GUI/UserGestellsystemAuslastung.5.vb): sammelt Meldungen mit add,
''' leert sie mit clear und zeigt sie gesammelt mit zeigeMeldungsBox.
''' </summary>
Public Class FormMeldungsBox
    Inherits System.Windows.Forms.Form

    Private ReadOnly m_Meldungen As New System.Windows.Forms.TextBox With {.Multiline = True, .ReadOnly = True, .Dock = System.Windows.Forms.DockStyle.Fill, .ScrollBars = System.Windows.Forms.ScrollBars.Vertical}

    Public Sub New()
        Me.Text = ""
        Me.Size = New System.Drawing.Size(500, 300)
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Controls.Add(m_Meldungen)
    End Sub

    Public Sub clear()
        m_Meldungen.Clear()
    End Sub

    Public Sub add(ByVal p_Meldung As String)
        If m_Meldungen.TextLength > 0 Then m_Meldungen.AppendText(Environment.NewLine)
        m_Meldungen.AppendText(p_Meldung)
    End Sub

    Public Sub zeigeMeldungsBox()
        Me.ShowDialog()
    End Sub
End Class
