Namespace GUI.Report
    ''' <summary>
    ''' Was die Seite Präsentation anbieten darf: die Freischaltungen lesen den Stand der Lizenz
    ''' (ModMelvaToLizenz / Galnelio.Lizenz.Lizenzverwaltung); ohne gültige Lizenz wird nichts
    ''' freigeschaltet. Dazu der Datumstyp der Ausdrucke und die eigenen Seiten des Projekts.
    ''' </summary>
    Partial Class UserPraesentation
        Inherits Galnelio.UserControl

        ''' <summary>Das Angebot darf gedruckt werden: die Lizenz ist eine Angebotsversion.</summary>
        Private Function istAngebotLizenziert() As Boolean
            Return ModStyleVerwaltung.IstAngebotVersion()
        End Function

        ''' <summary>Die erweiterte Version (eigene Seiten, Dachnotizen, Angebotstext): Lizenzstufe Expert.</summary>
        Private Function istErweiterteVersion() As Boolean
            Return ModStyleVerwaltung.IstExpertVersion()
        End Function

        ''' <summary>Die Dachzeichnung darf gedruckt werden, wenn dieser Rechner eine gültige Lizenz hat.</summary>
        Private Function istDachzeichnungErlaubt() As Boolean
            Return Galnelio.Lizenz.Lizenzverwaltung.IstLizenziert()
        End Function

        ''' <summary>Der Bauantrag darf gedruckt werden, wenn dieser Rechner eine gültige Lizenz hat.</summary>
        Private Function istBauantragErlaubt() As Boolean
            Return Galnelio.Lizenz.Lizenzverwaltung.IstLizenziert()
        End Function

        ''' <summary>Der Lageplan darf gedruckt werden, wenn dieser Rechner eine gültige Lizenz hat.</summary>
        Private Function istLageplanErlaubt() As Boolean
            Return Galnelio.Lizenz.Lizenzverwaltung.IstLizenziert()
        End Function

        ''' <summary>Ohne gültige Lizenz ist der Lageplan gesperrt.</summary>
        Private Function istLageplanGesperrt() As Boolean
            Return Not Galnelio.Lizenz.Lizenzverwaltung.IstLizenziert()
        End Function

        ''' <summary>Die Konfigurationszeichnung ist mit einer gültigen Lizenz freigeschaltet.</summary>
        Private Function istKonfigurationszeichnungLizenziert() As Boolean
            Return Galnelio.Lizenz.Lizenzverwaltung.IstLizenziert()
        End Function

        ''' <summary>Die Wirtschaftlichkeit ist mit einer gültigen Lizenz freigeschaltet.</summary>
        Private Function istWirtschaftlichkeitLizenziert() As Boolean
            Return Galnelio.Lizenz.Lizenzverwaltung.IstLizenziert()
        End Function

        ''' <summary>Ohne gültige Lizenz ist der Ausdruck der Wetterdaten abgeschaltet.</summary>
        Private Function istWetterdatenDeaktiviert() As Boolean
            Return Not Galnelio.Lizenz.Lizenzverwaltung.IstLizenziert()
        End Function

        ''' <summary>Der Datumstyp der Ausdrucke, wie das Projekt ihn hält.</summary>
        Private Function getDatumsTypFuerAusdrucke() As Galnelio.Typ.ArtenVonDatum
            Return ModPVscout.g_projekt.DruckeTypDatumFuerAusdrucke
        End Function

        ''' <summary>Zeigt den Datumstyp in seiner Auswahl, wie schreibeWerteAufGui; Nothing lässt sie, wie sie ist.</summary>
        Private Sub setDatumsTyp(ByVal p_DatumsTyp As Galnelio.Typ.ArtenVonDatum)
            If p_DatumsTyp IsNot Nothing Then
                Me.comboDatum.Text = p_DatumsTyp.ToString()
            End If
        End Sub

        ''' <summary>Ob das Projekt eigene Seiten (Freitext, Logo oder Bilder) zum Drucken hat.</summary>
        Private Function eigeneSeitenVorhanden() As Boolean
            Dim l_daten As Galnelio.Druck.DruckdatenEigeneSeiten = ModPVscout.getDruckdatenEigeneSeiten()
            If l_daten Is Nothing Then Return False
            Return Not String.IsNullOrEmpty(l_daten.Freitext) OrElse Not String.IsNullOrEmpty(l_daten.LogoPfad) _
                OrElse (l_daten.Bilderliste IsNot Nothing AndAlso l_daten.Bilderliste.Count > 0)
        End Function

    End Class
End Namespace
