Partial Class StatusStrip_

    ''' <summary>
    ''' Die Komponente in p_container (so legt der Designer sie an): der Container gibt sie mit
    ''' sich frei.
    ''' </summary>
    Public Sub New(ByVal p_container As System.ComponentModel.IContainer)
        MyClass.New()
        p_container.Add(Me)
    End Sub

End Class
