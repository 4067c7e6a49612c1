Partial Public Class FrmGestellsystem
    ' Written from its caller UserGestellsystemCalnoviaAuslastung.6.vb(149): the roof drawing of the main frame, as the
    ' elmenia screens reach it (ModPVscout.g_dlgMain.navUserMainFrameUserContainer.userDachZeichnung1).
    Public ReadOnly Property userDachZeichnung1 As GUI.PVGenerator.UserDachZeichnung
        Get
            Return ModPVscout.g_dlgMain.navUserMainFrameUserContainer.userDachZeichnung1
        End Get
    End Property
    ' Written from its caller UserGestellsystemCalnovia.vb(327-335): the roof pitch the Calnovia screen writes onto the
    ' form it stands in (read late-bound, so Public); not shown on the form.
    Public klb_DachNeigung As New Galnelio.Controls.TextBoxDescValueUnitLanguage
End Class

Namespace GUI.PVGenerator
    Partial Public Class UserDachZeichnung
        ' Written from its caller UserGestellsystemCalnoviaAuslastung.6.vb(149): the height of the rack in the drawing
        ' (the carrier picture's offset); held, 0 until set.
        Public Property GestellLage As Decimal
    End Class
End Namespace
