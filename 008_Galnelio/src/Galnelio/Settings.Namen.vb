Namespace Galnelio
    ''' <summary>
    ''' Die Einstellungen unter den Namen, unter denen ModPVscout, die Stückliste und die
    ''' Modulauswahl sie lesen: jeder führt auf die gespeicherte Einstellung.
    ''' </summary>
    Partial Public Class Settings

        ''' <summary>Das Standard-PV-Modul (DefaultPVM): bevorzugtes, vorgegebenes und zuletzt gewähltes Modul.</summary>
        Public Function getBevorzugtesModul() As Galnelio.Artikel.PVModul
            Return DefaultPVM
        End Function

        Public Function getDefaultModul() As Galnelio.Artikel.PVModul
            Return DefaultPVM
        End Function

        Public ReadOnly Property PVModul As Galnelio.Artikel.PVModul
            Get
                Return DefaultPVM
            End Get
        End Property

        Public ReadOnly Property LetztesPVModul As Galnelio.Artikel.PVModul
            Get
                Return DefaultPVM
            End Get
        End Property

        ''' <summary>
        ''' Die Prüfung der Phasenschieflast: mit dem von Hand gesetzten Höchstwert (kVA,
        ''' getMaxSchieflast) oder, ohne ihn, mit den 4,6 kVA der Norm. Der Dialog der
        ''' Programmeinstellungen schließt beide gegenseitig aus (cbBenutzeUserMaxSchieflast_CheckedChanged
        ''' hakt "Maximale Schieflast beachten" ab), der Höchstwert von Hand gilt also für sich.
        ''' </summary>
        Public Function isSchieflastPruefungAktiv() As Boolean
            Return MaximalePhasenSchieflastManuell
        End Function

        Public Function isSchieflast4600PruefungAktiv() As Boolean
            Return MaximalePhasenSchieflastBeachten AndAlso Not MaximalePhasenSchieflastManuell
        End Function

        Public Function getMaxSchieflast() As Decimal
            Return MaximalePhasenSchieflastManuellWert
        End Function

        ''' <summary>Der Standardstandort: Dateiname und ID, unter denen er gespeichert ist.</summary>
        Public Function getStandortDefaultname() As String
            Return DefaultStandortDateiName
        End Function

        Public Function getStandortDefaultDescription() As String
            Return DefaultStandortID
        End Function

        ''' <summary>
        ''' Die Wetterdaten des Vorgabe-Standorts: die Datei des Standardstandorts (DefaultStandortDateiName),
        ''' ob eine eingestellt ist und ob eine Datei (mit oder ohne Pfad und Endung) sie ist.
        ''' </summary>
        Public Function hasDefaultWetterdatenFilename() As Boolean
            Return Not String.IsNullOrEmpty(DefaultStandortDateiName)
        End Function

        Public Function getDefaultWetterdatenFilename() As String
            Return DefaultStandortDateiName
        End Function

        Public Function isDefaultWetterdatenFilename(ByVal p_Datei As String) As Boolean
            If String.IsNullOrEmpty(p_Datei) OrElse String.IsNullOrEmpty(DefaultStandortDateiName) Then Return False
            Return String.Equals(System.IO.Path.GetFileNameWithoutExtension(p_Datei), System.IO.Path.GetFileNameWithoutExtension(DefaultStandortDateiName), StringComparison.OrdinalIgnoreCase)
        End Function

        ''' <summary>Das Standard-PV-Modul (DefaultPVM) unter dem Namen der Modulauswahl.</summary>
        Public ReadOnly Property g_CatalogPVModule As Galnelio.Artikel.PVModul
            Get
                Return DefaultPVM
            End Get
        End Property

        ''' <summary>Der Umsatzsteuersatz in Prozent (Mehrwertsteuer_prozent).</summary>
        Public Function getUmsatzsteuersatz() As Decimal
            Return Mehrwertsteuer_prozent
        End Function

        Public Function getStandort(ByVal p_Standardwert As String) As String
            If String.IsNullOrEmpty(DefaultStandortDateiName) Then Return p_Standardwert
            Return DefaultStandortDateiName
        End Function

        ''' <summary>Der Ertrag in den Auslegungsalternativen zeigen (AuslegungsalternativenErtragZeigen).</summary>
        Public ReadOnly Property zeigeSpezifischenErtrag As Boolean
            Get
                Return AuslegungsalternativenErtragZeigen
            End Get
        End Property

        ''' <summary>Trennzeichen und Spalten des Stücklistenexports.</summary>
        Public ReadOnly Property StandardTrennzeichenStueckliste As String
            Get
                Return StuecklistenExportSeperator
            End Get
        End Property

        Public ReadOnly Property StuecklisteSpalte1 As String
            Get
                Return StuecklistenExportTextKeySpalte1
            End Get
        End Property

        Public ReadOnly Property StuecklisteSpalte2 As String
            Get
                Return StuecklistenExportTextKeySpalte2
            End Get
        End Property

        Public ReadOnly Property StuecklisteSpalte3 As String
            Get
                Return StuecklistenExportTextKeySpalte3
            End Get
        End Property

        Public ReadOnly Property StuecklisteSpalte4 As String
            Get
                Return StuecklistenExportTextKeySpalte4
            End Get
        End Property

        Public ReadOnly Property StuecklisteSpalte5 As String
            Get
                Return StuecklistenExportTextKeySpalte5
            End Get
        End Property

        Public ReadOnly Property StuecklisteSpalte6 As String
            Get
                Return StuecklistenExportTextKeySpalte6
            End Get
        End Property

        Public ReadOnly Property StuecklisteSpalte7 As String
            Get
                Return StuecklistenExportTextKeySpalte7
            End Get
        End Property

        ''' <summary>Der Proxy des Netzwerkdialogs: die gespeicherten Proxyeinstellungen; die Domäne nur gehalten.</summary>
        Public Property WIN32_PROXY_Enabled As Boolean
            Get
                Return ProxyServerVerwenden
            End Get
            Set(value As Boolean)
                ProxyServerVerwenden = value
            End Set
        End Property

        Public Property WIN32_PROXY_Server As String
            Get
                Return ProxyServerAdresse
            End Get
            Set(value As String)
                ProxyServerAdresse = value
            End Set
        End Property

        Public Property WIN32_PROXY_User As String
            Get
                Return ProxyServerBenutzer
            End Get
            Set(value As String)
                ProxyServerBenutzer = value
            End Set
        End Property

        Public Property WIN32_PROXY_Password As String
            Get
                Return ProxyServerPasswort
            End Get
            Set(value As String)
                ProxyServerPasswort = value
            End Set
        End Property

        Public Property WIN32_PROXY_Domain As String

        ''' <summary>
        ''' Die sechs Spalten des CSV-Stücklistenexports in ihrer Reihenfolge (die Textschlüssel der Spalten 1 bis 6)
        ''' und das Trennzeichen, unter den Namen, unter denen ModPVscout.14 sie liest.
        ''' </summary>
        Public ReadOnly Property ZeichenkombinationAnfang As String
            Get
                Return StuecklisteSpalte1
            End Get
        End Property

        Public ReadOnly Property Menge As String
            Get
                Return StuecklisteSpalte2
            End Get
        End Property

        Public ReadOnly Property Einheit As String
            Get
                Return StuecklisteSpalte3
            End Get
        End Property

        Public ReadOnly Property Beschreibung As String
            Get
                Return StuecklisteSpalte4
            End Get
        End Property

        Public ReadOnly Property Leistung As String
            Get
                Return StuecklisteSpalte5
            End Get
        End Property

        Public ReadOnly Property ArtikelgruppeCSVExport As String
            Get
                Return StuecklisteSpalte6
            End Get
        End Property

        Public ReadOnly Property DecimalnummerCSVExport As String
            Get
                Return StandardTrennzeichenStueckliste
            End Get
        End Property

        ''' <summary>Der Ordner der Anwenderdaten (mit Trennzeichen am Ende), in dem die Einstellungen und die lokalen Datenbanken liegen.</summary>
        Public Function getPath() As String
            Return GetPfad()
        End Function

        ''' <summary>Der Expertenmodus der PV-Modulauswahl (gespeicherter Filter als Vorgabe); ohne Einstellung aus.</summary>
        Public Property ExpertenMode As Boolean

            ''' <summary>Die Ertragsprognose in den Auslegungsalternativen zeigen (AuslegungsalternativenErtragZeigen).</summary>
        Public ReadOnly Property ZeigeErtragsprognose As Boolean
            Get
                Return AuslegungsalternativenErtragZeigen
            End Get
        End Property

        ''' <summary>Die Kultur der Oberfläche (CultureInfo).</summary>
        Public Property Kultur As System.Globalization.CultureInfo
            Get
                Return CultureInfo
            End Get
            Set(value As System.Globalization.CultureInfo)
                CultureInfo = value
            End Set
        End Property

        ''' <summary>Die Einstellungen speichern (SaveSettings).</summary>
        Public Sub Save()
            SaveSettings()
        End Sub

        ''' <summary>Ob der Proxyserver verwendet wird (ProxyServerVerwenden).</summary>
        Public ReadOnly Property UseProxy As Boolean
            Get
                Return ProxyServerVerwenden
            End Get
        End Property

        ''' <summary>Der höchste zulässige Spannungsabfall (MaximalerSpannungsabfall).</summary>
        Public ReadOnly Property Spannung_SpannungsabfallMax_V As Decimal
            Get
                Return MaximalerSpannungsabfall
            End Get
        End Property

        ' Used by UserProjektdaten.vb: the default lightning protection of new
        ' project data (Nothing: none given) and whether the project's own values are shown over it
        ' (on, since no setting screen switches it).
        Public Class Blitzschutzeinstellung
            Public Property Blitzschutz As Boolean
            Public Property BlitzschutzTyp2 As Boolean
        End Class
        Public Property Blitzschutzvorgabe As Blitzschutzeinstellung
        Public Property BlitzschutzAusProjekt As Boolean = True

        ' Used by ModPVscout.44/.52/.57: the expert design switches
        ' (off until set), the default file name of the exported bill of materials (its own name) and
        ' the default credit interest rate in percent (no value in the code: 0 until set).
        Public Property isExperteAuslegung As Boolean
        Public Property isExperteAuslegung_SolarEdgeMaxAnzahlPhasenUnterschiedlich As Boolean
        Public ReadOnly Property DateinameStueckliste As String
            Get
                Return "DateinameStueckliste"
            End Get
        End Property
        Public Property KreditZinssatz As Decimal
        Public Function getKreditZinssatz() As Decimal
            Return KreditZinssatz
        End Function

        ' Used by GUI/Auslegung/UserAuslegungAlternative.vb: whether the
        ' certificate column is shown; off until set.
        Public Property CertificatePO As Boolean

        ' Used by GUI/Auslegung/UserFilterWechselrichter.10.vb: the general
        ' settings; the program runs as the full version only as the licence says.
        Public Class Allgemein
            Public ReadOnly Property RunningOnFullVersion As Boolean
                Get
                    Return Global.ModMelvaToLizenz.isVollVersion()
                End Get
            End Property
        End Class
        Public ReadOnly Property EinstellungenAllgemein As New Allgemein

        ' Used by GUI/PVGenerator/UserFilterPVModule.5.vb: whether a chosen
        ' module filter is applied at once; off until set.
        Public Property FilterAutomatischAnwenden As Boolean

End Class
End Namespace
