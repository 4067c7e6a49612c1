Partial Public Class FrmModulverteiler
    ' ---- Aus den Aufrufern geschrieben (Session 6) ----

    ''' <summary>Eine neue, noch nicht vergebene Artikelnummer für einen eigenen Modulverteiler (beim Speichern eines Artikels ohne oder mit vergebener Nummer).</summary>
    Private Shared Function getNeueArtikelnummer() As String
        Return Guid.NewGuid().ToString("N")
    End Function

    ''' <summary>Die Liste der eigenen Modulverteiler steht bereit (eine fehlende wird leer angelegt); der Dialog bekommt sie vom Aufrufer.</summary>
    Private Sub liestAlleModuleAusBenutzerDatenbankEin()
        If Me.m_ModulverteilerListBenutzer Is Nothing Then Me.m_ModulverteilerListBenutzer = New List(Of Galnelio.Artikel.Modulverteiler)
    End Sub

    ''' <summary>Die Artikelübersicht und die Import-/Exportliste der Modulverteiler werden eingerichtet (initListViews).</summary>
    Private Sub initDGVArtikel()
        Me.initListViewOverview()
    End Sub

    ''' <summary>Schaltet die Eingabefelder eines eigenen Modulverteilers (die getBenutzerModulverteiler liest) bearbeitbar oder gesperrt.</summary>
    Private Sub toggleEditierbar(ByVal p_Editierbar As Boolean)
        For Each feld As System.Windows.Forms.Control In New System.Windows.Forms.Control() {Me.txtBezeichnung, Me.txtHerstellername, Me.txtTyp, Me.txtHoehe, Me.txtWidth, Me.txtTiefe, Me.txtAnzAnschlusse, Me.txtMaxModule, Me.txtStk, Me.txtpreis, Me.txtUnterkonstruktion, Me.chkUeberspannungsschutz, Me.chkTrennschalter, Me.CmBxAnschlussType}
            feld.Enabled = p_Editierbar
        Next
    End Sub

    Private Sub initDGVVerteiler()
        Me.initListViewImportExport()
    End Sub

End Class
