' Fills a lookup from each MenuePunkt menu step to a FirmenEinstellungen.NavigationsItem
' describing it. Each item is built from five values in order: a caption, the screen it opens, a
' flag, the screen name of the step it sits under, and one more string. Top-level steps leave the
' parent empty. Every other step names a top-level step's screen there, which sorts the steps into
' eight families: project, generator, design, storage, parts list, economics, report and tools.
' Keys are the enum values, so captions and screen names may repeat without clashing.
Partial Module ModPVscout


    ''' <summary>
    ''' Liste von Menüitems
    ''' </summary>
    Private navigationsItemListe As Hashtable

    ''' <summary>
    ''' Sequenz der Schritte
    ''' </summary>
    Private Sub buildNavigation()

        ' The table is created only when it is absent, so it survives later calls. However,
        ' Hashtable.Add rejects a key that is already present, so calling this method again on a
        ' filled table throws ArgumentException at the first Add below.
        If navigationsItemListe Is Nothing Then
            navigationsItemListe = New Hashtable
        End If

        ' Project is the first top-level step: its caption and parent are empty and it opens
        ' Q07Anl, which the next four entries name as their parent.
        navigationsItemListe.Add(MenuePunkt.Project, New FirmenEinstellungen.NavigationsItem("", "Q07Anl", False, "", ""))
        ' The location and roof-choice steps name the screen they open as the other steps do (the page's type without
        ' "User", UserMainFrame.setAktive); their captions are hidden strings and stay empty.
        navigationsItemListe.Add(MenuePunkt.Location, New FirmenEinstellungen.NavigationsItem("", "Standort", False, "Q07Anl", ""))
        navigationsItemListe.Add(MenuePunkt.Verbrauch, New FirmenEinstellungen.NavigationsItem("Strombedarf", "Verbrauch", False, "Q07Anl", ""))
        navigationsItemListe.Add(MenuePunkt.Projektdaten, New FirmenEinstellungen.NavigationsItem("Projektdaten", "Projektdaten", False, "Q07Anl", ""))
        navigationsItemListe.Add(MenuePunkt.Kundendaten, New FirmenEinstellungen.NavigationsItem("Kundendaten", "Kundendaten", False, "Q07Anl", ""))
        ' PVGenerator is a top-level step that has a caption, unlike Project and Auslegung. Its
        ' screen name is the parent of the next eight entries, DachAuswahl through Komplettsystem.
        navigationsItemListe.Add(MenuePunkt.PVGenerator, New FirmenEinstellungen.NavigationsItem("Erzeugeranpassung", "PVGenerator", False, "", ""))
        navigationsItemListe.Add(MenuePunkt.DachAuswahl, New FirmenEinstellungen.NavigationsItem("", "DachAuswahl", False, "PVGenerator", ""))
        ' Generatorparameter both opens and sits under PVGenerator, so two keys here share one
        ' screen name.
        navigationsItemListe.Add(MenuePunkt.Generatorparameter, New FirmenEinstellungen.NavigationsItem("Spitzenleistung", "PVGenerator", False, "PVGenerator", ""))
        navigationsItemListe.Add(MenuePunkt.Roof, New FirmenEinstellungen.NavigationsItem("Dachmaße", "FrmDach", False, "PVGenerator", ""))
        ' Only the five steps from here to Komplettsystem set the flag True. Each of them also
        ' passes Dachmaße, the caption of the Roof step just above, as its fifth string.
        navigationsItemListe.Add(MenuePunkt.AddDisturb, New FirmenEinstellungen.NavigationsItem("Verschattungshindernis", "FrmStoerobjekt", True, "PVGenerator", "Dachmaße"))
        navigationsItemListe.Add(MenuePunkt.ModulAuswahl, New FirmenEinstellungen.NavigationsItem("Benutzermodule", "FrmAuswahlModul", True, "PVGenerator", "Dachmaße"))
        navigationsItemListe.Add(MenuePunkt.Gestellsystem, New FirmenEinstellungen.NavigationsItem("Dachhaken", "FrmGestellsystem", True, "PVGenerator", "Dachmaße"))
        navigationsItemListe.Add(MenuePunkt.AddModul, New FirmenEinstellungen.NavigationsItem("Benutzermodul", "FrmModulfeld", True, "PVGenerator", "Dachmaße"))
        navigationsItemListe.Add(MenuePunkt.Komplettsystem, New FirmenEinstellungen.NavigationsItem("Gesamtsystem", "FrmKomplettsystem", True, "PVGenerator", "Dachmaße"))
        ' Auslegung has an empty caption and opens Q04Planen, which is the parent of the six
        ' design steps that follow.
        navigationsItemListe.Add(MenuePunkt.Auslegung, New FirmenEinstellungen.NavigationsItem("", "Q04Planen", False, "", ""))
        navigationsItemListe.Add(MenuePunkt.AuslegungWRFilter, New FirmenEinstellungen.NavigationsItem("WR Anpassung", "AuslegungAlternativenWR", False, "Q04Planen", ""))
        navigationsItemListe.Add(MenuePunkt.AuslegungErgebnis, New FirmenEinstellungen.NavigationsItem("Auswahl", "AuslegungAlternativenErgebnis", False, "Q04Planen", ""))
        navigationsItemListe.Add(MenuePunkt.AuslegungAlternativen, New FirmenEinstellungen.NavigationsItem("Modulauswahl", "AuslegungAlternativen", False, "Q04Planen", ""))
        navigationsItemListe.Add(MenuePunkt.AuslegungStrangverschaltung, New FirmenEinstellungen.NavigationsItem("Strangverschaltung", "AuslegungStrangverschaltung", False, "Q04Planen", ""))
        navigationsItemListe.Add(MenuePunkt.Verkabelung, New FirmenEinstellungen.NavigationsItem("Kabelübersicht", "Verkabelung", False, "Q04Planen", ""))
        navigationsItemListe.Add(MenuePunkt.ACAnschlussplan, New FirmenEinstellungen.NavigationsItem("AC-Anschlussplan", "ACAnschlussplan", False, "Q04Planen", ""))
        ' PVSpeicherGrund is both the screen of this top-level storage step and the parent of the
        ' four storage steps below it.
        navigationsItemListe.Add(MenuePunkt.PVSpeicher, New FirmenEinstellungen.NavigationsItem("Solarspeicher Grunddaten", "PVSpeicherGrund", False, "", ""))
        navigationsItemListe.Add(MenuePunkt.PVSpeicherFilter, New FirmenEinstellungen.NavigationsItem("Solarspeicher Filter", "PVSpeicherFilter", False, "PVSpeicherGrund", ""))
        navigationsItemListe.Add(MenuePunkt.PVSpeicherErgebnis, New FirmenEinstellungen.NavigationsItem("Solarspeicher Ergebnis", "PVSpeicherErgebnisUebersicht", False, "PVSpeicherGrund", ""))
        ' Modulauswahl repeats the caption of AuslegungAlternativen; Hashtable.Add only compares
        ' keys, so both entries are kept.
        navigationsItemListe.Add(MenuePunkt.PVSpeicherAlternativen, New FirmenEinstellungen.NavigationsItem("Modulauswahl", "PVSpeicher", False, "PVSpeicherGrund", ""))
        navigationsItemListe.Add(MenuePunkt.PVSpeicherPraesentation, New FirmenEinstellungen.NavigationsItem("Solarspeicher Präsentation", "PVSpeicherPraes", False, "PVSpeicherGrund", ""))
        ' The parts list steps have their own top-level step: named Q04Planen like Auslegung, both made a group of that
        ' name (one tab showing the first, the steps in the second), and all nine steps in one bar ran past its end.
        navigationsItemListe.Add(MenuePunkt.Warenkorb, New FirmenEinstellungen.NavigationsItem("", "Warenkorb", False, "", ""))
        ' StuecklisteAktuell and the three steps after it all name Warenkorb, the screen of the
        ' parts list top-level step, as their parent.
        navigationsItemListe.Add(MenuePunkt.StuecklisteAktuell, New FirmenEinstellungen.NavigationsItem("Stückliste", "Stueckliste", False, "Warenkorb", ""))
        navigationsItemListe.Add(MenuePunkt.Monitoring, New FirmenEinstellungen.NavigationsItem("Monitoring", "Monitoring", False, "Warenkorb", ""))
        navigationsItemListe.Add(MenuePunkt.StuecklisteManuell, New FirmenEinstellungen.NavigationsItem("Direkteingabe", "StuecklisteEingabe", False, "Warenkorb", ""))
        navigationsItemListe.Add(MenuePunkt.Preiskalkulation, New FirmenEinstellungen.NavigationsItem("Kalkulation", "Preiskalkulation", False, "Warenkorb", ""))
        ' Wirtschaftlichkeit is a top-level step with its own caption, and its screen name is the
        ' parent of the three economics steps that follow.
        navigationsItemListe.Add(MenuePunkt.Wirtschaftlichkeit, New FirmenEinstellungen.NavigationsItem("Wirtschaftlichkeit", "Wirtschaftlichkeit", False, "", ""))
        ' The input step opens the same screen as its parent step, as Spitzenleistung does.
        navigationsItemListe.Add(MenuePunkt.WirtschaftlichkeitEingaben, New FirmenEinstellungen.NavigationsItem("Eingaben", "Wirtschaftlichkeit", False, "Wirtschaftlichkeit", ""))
        navigationsItemListe.Add(MenuePunkt.WirtschaftlichkeitUndFinanzierung, New FirmenEinstellungen.NavigationsItem("Szenarienvergleich", "WirtschaftlichkeitUebersicht", False, "Wirtschaftlichkeit", ""))
        navigationsItemListe.Add(MenuePunkt.Wirtschaftlichkeitsanalyse, New FirmenEinstellungen.NavigationsItem("Infoblatt", "WirtschaftlichkeitErgebnis", False, "Wirtschaftlichkeit", ""))
        ' Report is top-level. Its screen name rpt_reportDruckAktuellesProjekt serves as a parent
        ' for just one step, Ausdruck.
        navigationsItemListe.Add(MenuePunkt.Report, New FirmenEinstellungen.NavigationsItem("Report", "rpt_reportDruckAktuellesProjekt", False, "", ""))
        ' The print step names the print choice page as the location step names its page (UserPraesentation without
        ' "User", UserMainFrame.setAktive); blank, it opened nothing. Its caption is a hidden string and stays empty.
        navigationsItemListe.Add(MenuePunkt.Ausdruck, New FirmenEinstellungen.NavigationsItem("", "Praesentation", False, "rpt_reportDruckAktuellesProjekt", ""))
        ' Tools is the last top-level step, captioned Verwalten and opening the
        ' FirmenEinstellungen screen.
        navigationsItemListe.Add(MenuePunkt.Tools, New FirmenEinstellungen.NavigationsItem("Verwalten", "FirmenEinstellungen", False, "", ""))
        ' Schnellauslegung is the only entry whose screen name is empty, and its caption is empty
        ' as well. It belongs to the tools family solely by naming FirmenEinstellungen as its
        ' parent.
        navigationsItemListe.Add(MenuePunkt.Schnellauslegung, New FirmenEinstellungen.NavigationsItem("", "", False, "FirmenEinstellungen", ""))

    End Sub

End Module
