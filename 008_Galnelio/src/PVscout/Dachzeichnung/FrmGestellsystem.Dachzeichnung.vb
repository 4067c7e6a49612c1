Partial Public Class FrmGestellsystem
    ' Written from its caller UserGestellsystemCalnoviaAuslastung.6.vb(149): the roof drawing of the main frame, as the
    ' elmenia screens reach it (ModPVscout.g_dlgMain.navUserMainFrameUserContainer.userDachZeichnung1).
    Public ReadOnly Property userDachZeichnung1 As GUI.PVGenerator.UserDachZeichnung
        Get
            Return ModPVscout.g_dlgMain.navUserMainFrameUserContainer.userDachZeichnung1
        End Get
    End Property
End Class

Namespace GUI.PVGenerator
    Partial Public Class UserDachZeichnung
        ' Written from its caller UserGestellsystemCalnoviaAuslastung.6.vb(149): the height of the rack in the drawing
        ' (the carrier picture's offset); held, 0 until set.
        Public Property GestellLage As Decimal
    End Class
End Namespace
