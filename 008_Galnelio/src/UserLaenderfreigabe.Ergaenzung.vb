Partial Public Class UserLaenderfreigabe

    ''' <summary>Leert die freigegebenen und die gesperrten Länder; die verfügbaren stehen wieder alle in ihrer Liste.</summary>
    Public Sub clear()
        Me.lb_Freigegebene_Laender.Items.Clear()
        Me.lb_gesperrte_laender.Items.Clear()
        If m_Verfuegbare_Laender IsNot Nothing Then fuelle_Laender()
    End Sub

End Class
