''' <summary>Ob ein Schritt der Navigationsleiste (zurück, weiter) gerade wählbar ist.</summary>
Public Enum NavigationsStatus
    Inaktiv
    Aktiv
End Enum

''' <summary>
''' Die Leiste mit den Schaltflächen Zurück und Weiter unter den Generatordaten (aus den Aufrufern in UserGeneratorDaten
''' geschrieben: beim Aktivieren ist Zurück aus und Weiter an).
''' </summary>
Public Class Navigationsleiste
    Inherits System.Windows.Forms.FlowLayoutPanel

    Public ReadOnly buZurueck As New System.Windows.Forms.Button With {.Name = "buZurueck", .AutoSize = True}
    Public ReadOnly buWeiter As New System.Windows.Forms.Button With {.Name = "buWeiter", .AutoSize = True}

    Public Sub New()
        Me.AutoSize = True
        Me.Controls.Add(buZurueck)
        Me.Controls.Add(buWeiter)
    End Sub

    Public Sub setZurueckStatus(ByVal p_Status As NavigationsStatus)
        buZurueck.Enabled = (p_Status = NavigationsStatus.Aktiv)
    End Sub

    Public Sub setWeiterStatus(ByVal p_Status As NavigationsStatus)
        buWeiter.Enabled = (p_Status = NavigationsStatus.Aktiv)
    End Sub

End Class

Partial Public Class UserGeneratorDaten

    ''' <summary>Die Navigationsleiste der Seite, unten angehängt.</summary>
    Friend WithEvents navigationsLeiste As New Navigationsleiste With {.Name = "navigationsLeiste", .Dock = System.Windows.Forms.DockStyle.Bottom}

End Class
