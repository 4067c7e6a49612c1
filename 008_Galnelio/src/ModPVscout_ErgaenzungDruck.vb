' Module members that the location, print and roof parts of ModPVscout (ModPVscout.19, .58, .70, ModPVscout_Datenbanken) ask for.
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

End Module
