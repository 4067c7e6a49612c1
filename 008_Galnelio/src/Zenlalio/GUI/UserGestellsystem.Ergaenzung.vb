Namespace Zenlalio.GUI

    ' Written from the older handlers of the screen (UserGestellsystem.7.vb): the pictures of the carrier
    ' and base rail, which no designer creates, and the roof hook choice anew for the current roof.
    Partial Public Class UserGestellsystem

        Friend WithEvents BildSchieneProfilTraeger As New System.Windows.Forms.PictureBox
        Friend WithEvents BildSchieneProfilGrund As New System.Windows.Forms.PictureBox

        ' The hooks the current roof (its covering and construction) and the chosen system offer, as
        ' the screen fills them (initDachhaken).
        Private Sub setDachhaken(ByVal p_PVModul As Galnelio.Artikel.PVModul, ByVal p_Schienentyp As Zenlalio.Typ.Schienentyp)
            Dim dach As PVscout.Dachzeichnung.DatenDachzeichnung = ModPVscout.getAktuellesDach()
            If dach Is Nothing Then Return
            Me.initDachhaken(dach.Dacheindeckung, dach.DachKonstruktion, TryCast(Me.comboGestellsystemTyp.SelectedItem, PVscout.Gestellsystem.Gestellsystemtyp))
        End Sub

    End Class

End Namespace
