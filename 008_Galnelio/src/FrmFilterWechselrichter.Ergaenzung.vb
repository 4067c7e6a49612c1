Partial Public Class FrmFilterWechselrichter

    ''' <summary>
    ''' Setzt den Wechselrichterfilter (im Designer nur deklariert) über die Schaltflächen des
    ''' Fensters und füllt seine Auswahllisten, wie FrmModulfeld.init sein UserModulfeld einsetzt.
    ''' </summary>
    Private Sub init()
        Me.UserFilterWechselrichter = New GUI.Auslegung.UserFilterWechselrichter()
        FrameOffsetToUserModulfeld = New Point(10, 10)
        Me.UserFilterWechselrichter.Location = FrameOffsetToUserModulfeld
        Me.UserFilterWechselrichter.Size = New Size(Me.ClientSize.Width - 2 * FrameOffsetToUserModulfeld.X, Me.buFilterAnwenden.Top - 2 * FrameOffsetToUserModulfeld.Y)
        Me.Controls.Add(Me.UserFilterWechselrichter)
        Me.UserFilterWechselrichter.SimpleInit()
    End Sub

End Class
