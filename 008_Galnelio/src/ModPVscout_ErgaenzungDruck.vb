' Module members that the location, print and roof parts of ModPVscout (ModPVscout.19, .58, .70, ModPVscout_Datenbanken, PVscout/ModPVscout.8) ask for.
Partial Public Module ModPVscout

    ''' <summary>Namensteil der Standortdateien zwischen Standort-ID (mit Lieferant) und Dateierweiterung: jeder Name.</summary>
    Public Const Standortdateiname As String = "*"

    ''' <summary>Vor dem Druck den Druckdialog zeigen.</summary>
    Public MustPrintDialog As Boolean = True

    ''' <summary>Die Seiteneinstellungen des letzten Drucks übernehmen.</summary>
    Public MustPrintLastPageSettings As Boolean = False

    ''' <summary>
    ''' Zeigt das Fenster mittig über dem Hauptfenster modal an.
    ''' </summary>
    Public Sub FensterZentrierenUndModalAnzeigen(ByVal p_Fenster As Form)
        p_Fenster.StartPosition = FormStartPosition.CenterParent
        p_Fenster.ShowDialog(g_dlgMain)
    End Sub

    ''' <summary>
    ''' Mehrere Dächer gehören zur Auslegung, die die eingeschränkte Version (Gestellsystem) nicht hat.
    ''' </summary>
    Public Function IstMehrereDaecherFreigeschaltet() As Boolean
        Return Not ModMelvaToLizenz.isGestellversionVersion()
    End Function

    ''' <summary>
    ''' Lädt die Datenbank der Projektstandorte (Rohdaten), die getRohdatenAusDB und getAngenaeherteRohdatenAusDB lesen.
    ''' </summary>
    Private Sub ladeDatenbanken()
        getStandorteProjektDatabase()
    End Sub

    ''' <summary>Die Schwelle der AC-Schieflast (kVA) aus den Einstellungen.</summary>
    Public Function ACSchieflastSchwelle_kVA(ByVal p_Settings As Galnelio.Settings) As Decimal
        Return p_Settings.MaximalePhasenSchieflastManuellWert
    End Function

    ''' <summary>Die phasenseitige Schieflast wird ignoriert, wenn die Einstellungen sie nicht beachten.</summary>
    Public Function CheckPhasenseitigeSchieflast(ByVal p_Settings As Galnelio.Settings) As Boolean
        Return Not p_Settings.MaximalePhasenSchieflastBeachten
    End Function

    ''' <summary>Die Grenze nach Norm gilt, wenn die Schieflast beachtet und nicht von Hand vorgegeben wird.</summary>
    Public Function SchieflastGrenzeNachNorm(ByVal p_Settings As Galnelio.Settings) As Boolean
        Return p_Settings.MaximalePhasenSchieflastBeachten AndAlso Not p_Settings.MaximalePhasenSchieflastManuell
    End Function

    ''' <summary>True, wenn eine Netzwerkverbindung eingerichtet ist.</summary>
    Public Function IstInternetVerbindungVorhanden() As Boolean
        Return Galnelio.Web.ModWeb.InternetConnectionAvailableOverWinAPI()
    End Function

    ''' <summary>Die Texte eines neu gesetzten Standorts (Bezeichnung, Beschreibung): leer, wie die Programmeinstellungen sie setzen.</summary>
    Private ReadOnly StandortText As String = String.Empty

End Module
