Partial Public Module ModPVscout

    ''' <summary>Ob die PV-Module im Dialog der Moduldatenbank bearbeitet (mit OK übernommen) wurden.</summary>
    Friend DialogEditierDaten As Boolean

    ''' <summary>
    ''' Zeigt die Dialoge der Datenbanken (Angebotsdaten, PV-Module, Speicher, Modulverteiler) modal
    ''' über dem Hauptfenster, wenn ein anderer Handler als das Hauptfenster sie anfordert; das
    ''' Ergebnis des Dialogs geht zurück.
    ''' </summary>
    Private Sub StartAngebotsdatenbankDialog(ByVal p_Hauptfenster As FrmMain, ByVal p_Dialog As FrmAngebotdaten)
        p_Dialog.ShowDialog(p_Hauptfenster)
    End Sub

    Private Function StartEigenschaftenAendernPVModuleDialog(ByVal p_Hauptfenster As FrmMain, ByVal p_Dialog As FrmPVModule) As DialogResult
        Return p_Dialog.ShowDialog(p_Hauptfenster)
    End Function

    Private Function StartEigenschaftenAendernAkkuDialog(ByVal p_Hauptfenster As FrmMain, ByVal p_Dialog As FrmPVSpeicher) As DialogResult
        Return p_Dialog.ShowDialog(p_Hauptfenster)
    End Function

    Private Function StartEigenschaftenAendernModulverteilerDialog(ByVal p_Hauptfenster As FrmMain, ByVal p_Dialog As FrmModulverteiler) As DialogResult
        Return p_Dialog.ShowDialog(p_Hauptfenster)
    End Function

End Module
