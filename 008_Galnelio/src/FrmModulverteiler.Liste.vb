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

    ''' <summary>Schaltet das Bearbeiten der Übersicht ein oder aus (p_Overview: "Leaving the overview turns editing off",
    ''' buCopy_Click: "disable edit if active"); die Felder der Maske bleiben bearbeitbar, sonst könnte nach dem Verlassen
    ''' der Übersicht nichts mehr eingegeben werden.</summary>
    Private Sub toggleEditierbar(ByVal p_Editierbar As Boolean)
        Me.buBearbeiten.Enabled = p_Editierbar
    End Sub

    Private Sub initDGVVerteiler()
        Me.initListViewImportExport()
    End Sub

End Class
