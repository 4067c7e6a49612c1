Imports Galnelio.Lizenz

Partial Public Class FrmMain

#Region "Events"

    ''' <summary>
    ''' Dieses Event wird feuert, wenn sich die Standortdaten geändert haben.
    ''' </summary>
    Public Event SchreibeStandortAufGui As SchreibeStandortAufGuiEventHandler
    ''' <summary>
    ''' Only code inside FrmMain can raise these events; other classes can only add or remove
    ''' handlers. RaiseEvent does nothing when no handler is attached, so an unsubscribed event is
    ''' skipped without an error.
    ''' </summary>
    Public Event StadtabstandWechseln As StadtabstandWechselnEventHandler
    Public Event KuestenabstandWechseln As KuestenabstandWechselnEventHandler
    Public Event TieflandWechseln As TieflandWechselnEventHandler
    Public Event LasteingabeWechseln As LasteingabeWechselnEventHandler
    Public Event GelaendeKategorieChanged As GelaendeKategorieChangedEventHandler
    Public Event WindlastzoneChanged As WindlastzoneChangedEventHandler
    Public Event SchneelastzoneChanged As SchneelastzoneChangedEventHandler

    ''' <summary>
    ''' Wird ausgelöst, um dem Benutzer die Höhe eines Standortes in die GUI schreiben zu können.
    ''' </summary>
    Public Event StandortHoleBenutzerHNNAusProjekt As StandortHoleBenutzerHNNAusProjektEventHandler

    ''' <summary>
    ''' Wird ausgelöst, um dem Benutzer die Höhe eines Standortes wieder zurück auf den Wert zu setzen, der zuvor gespeichert wurde.
    ''' z.B. beim Wechsel des Standortes oder bei der Wahl einer neuen Anlage.
    ''' </summary>
    Public Event StandortSetzeZurueckBenutzerHNNAusProjekt As StandortSetzeZurueckBenutzerHNNAusProjektEventHandler
    Public Event StandortSchreibeBenutzerHNNInProjekt As StandortSchreibeBenutzerHNNInProjektEventHandler
    Public Event isOnLoading As isOnLoadingEventHandler

    ''' <summary>
    ''' SchreibeManuelleBillOfMatierialsAufGui is a separate event, so subscribing to only one of
    ''' the two leaves the other unhandled.
    ''' </summary>
    Public Event SchreibeBillOfMatierialsAufGui As SchreibeBillOfMatierialsAufGuiEventHandler
    Public Event StartStuecklistenExport As StartStuecklistenExportEventHandler
    Public Event StartStuecklistenAusdruck As StartStuecklistenAusdruckEventHandler
    Public Event StartStuecklistenAusdruckVorschau As StartStuecklistenAusdruckVorschauEventHandler
    Public Event holeArtiekelmitArtikelgruppe As holeArtiekelmitArtikelgruppeEventHandler
    Public Event FuegeArtiekelzuDifferenzStueckliste As FuegeArtiekelzuDifferenzStuecklisteEventHandler
    Public Event SetzeStuecklisteZurueck As SetzeStuecklisteZurueckEventHandler

    Public Event SchreibeManuelleBillOfMatierialsAufGui As SchreibeManuelleBillOfMatierialsAufGuiEventHandler

    ''' <summary>
    ''' Wird ausgelöst, um den Zeitpunkt des letzten Abspeicherns des Projektes abzufragen bzw. vom Benutzer zu erhalten.
    ''' </summary>
    Public Event GetAenderungsdatum As GetAenderungsdatumEventHandler

    ''' <summary>
    ''' Wird ausgelöst, um die Kundengrunddaten abzufragen.
    ''' </summary>
    Public Event GetKundendaten As GetKundendatenEventHandler

    ''' <summary>
    ''' Wird ausgelöst, um die Projektgrunddaten abzufragen.
    ''' </summary>
    Public Event GetProjektdaten As GetProjektdatenEventHandler
    ''' <summary>
    ''' Wird ausgelöst, um die Nutzerdaten abzufragen.
    ''' Auslöser ist das Formular zur Gestaltung des Ausdrucks
    ''' </summary>
    Public Event GetAnwenderdaten As GetAnwenderdatenEventHandler

    ''' <summary>
    ''' Wird ausgelöst, um die Anlagengröße abzufragen.
    ''' Auslöser ist das Formular zur Gestaltung des Ausdrucks
    ''' </summary>
    Public Event GetAnlagengroesse As GetAnlagengroesseEventHandler

    ''' <summary>
    ''' Wird ausgelöst, um die Anlagengröße abzufragen.
    ''' Auslöser ist ein Bestellvorschlagsformular, wo zu unterschiedlichen Stücklisten die Fläche gebraucht wird.
    ''' </summary>
    Public Event GetAnlagengroesseByStueckliste As GetAnlagengroesseByStuecklisteEventHandler

    ''' <summary>
    ''' Nothing answers these requests unless a handler has been attached before the event is
    ''' raised.
    ''' </summary>
    Public Event GetMaterialliste As GetMateriallisteEventHandler
    ''' <summary>
    ''' GetPreiskalkulationWerte and GetPreiskalkulationsWerte differ only by the "s" and use
    ''' different handler types. They are separate events, so a handler attached to one is never
    ''' called when the other is raised.
    ''' </summary>
    Public Event GetPreiskalkulationWerte As GetPreiskalkulationWerteEventHandler
    Public Event GetPreiskalkulationsWerte As GetPreiskalkulationsWerteEventHandler

#End Region


End Class
