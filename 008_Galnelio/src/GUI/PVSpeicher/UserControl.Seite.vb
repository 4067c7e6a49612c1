Namespace Galnelio
Partial Public Class UserControl

    ''' <summary>
    ''' Schaltet die Seite beim Verlassen aus (aus dem Aufrufer UserPVSpeicherFilter.setDeaktiv geschrieben: wie die anderen
    ''' Seiten der Navigation blendet sie sich aus).
    ''' </summary>
    Public Sub setDeaktiv()
        Me.Visible = False
    End Sub

End Class
End Namespace
