Namespace elmenia.GUI

    ' Members the rail and column set-up of UserGestellsystemAuslastung.4 calls and that no file
    ' declares; written from those callers.
    Partial Public Class UserGestellsystemAuslastung

        ' As the other screens with a tab strip (FrmStandort...): after the designer, the tab strip's
        ' set-up initRegisterkarte, which nothing else calls; it selects the input card.
        Public Sub New()
            InitializeComponent()
            initRegisterkarte()
        End Sub

        ' Fills the lower and the upper rail choice with the maker's rail types and selects the
        ' given ones.
        Private Sub fillSchienen(ByVal p_SchieneUnten As Typ.Schienentyp, ByVal p_SchieneOben As Typ.Schienentyp)
            Me.fuelleSchienenAuswahl(Me.cbSchieneUnten, p_SchieneUnten)
            Me.fuelleSchienenAuswahl(Me.cbSchieneOben, p_SchieneOben)
        End Sub

        ' Whether the hook is an NwP49, by the name the hook carries.
        Private Function isHaken_NwP49(ByVal p_Haken As Artikel.Haken) As Boolean
            Return p_Haken IsNot Nothing AndAlso CStr(p_Haken.getBefestigungsmittelName()).Contains("NwP49")
        End Function


        ' Written from its callers (.8.vb, .9.vb): empties the result column of a utilisation
        ' list, so that a new calculation starts from the bare rows.
        Private Sub AuslastungListeLeeren(ByVal p_lv As ListView)
            For Each item As ListViewItem In p_lv.Items
                While item.SubItems.Count > 1
                    item.SubItems.RemoveAt(1)
                End While
            Next
        End Sub

        ' The rail and base-carrier lists that the calculation without statics rates.
        Private Sub ListenZuruecksetzen()
            Me.AuslastungListeLeeren(Me.listViewSchienenHalterPosition)
            Me.AuslastungListeLeeren(Me.listViewGrundTraegerHalterPosition)
        End Sub

    End Class

End Namespace
