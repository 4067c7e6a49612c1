// Schreibt die mitgelieferten Datenbanken mit dem Serialisierer des Programms, wie
// erzeugeDCOptimizerDB (ModPVscout.3.vb) und ModImportPreise sie schreiben. Aufruf: erzeuge.sh
using System.Collections.Generic;
using XT = Galnelio.Helper.XML.enumSerialisationType;

class Erzeuge
{
    static void Main(string[] args)
    {
        string z = args[0];
        var opt = Galnelio.Artikel.DCOptimizer.getHardcodedArtikel();
        Galnelio.Serialisation.XmlSerializer.SerializeToFile(z + "Datenbank_DCOptimizer.dat", opt, XT.Standard, false);
        Galnelio.Serialisation.XmlSerializer.SerializeToFile(z + "Datenbank_DCOptimizer.dat", opt, XT.Komprimiert, false);

        var preise = new List<Galnelio.DbPreise>();
        var verfuegbar = new List<Galnelio.Verfuegbarkeit>();
        decimal[] p = { 59.90m, 69.90m, 84.90m };
        for (int i = 0; i < opt.Count; i++)
        {
            preise.Add(new Galnelio.DbPreise { Artikelnummer = opt[i].Artikelnummer, Preis = p[i] });
            verfuegbar.Add(new Galnelio.Verfuegbarkeit(opt[i].Artikelnummer, true, 1));
        }
        Galnelio.Helper.XML.Serialisation<List<Galnelio.DbPreise>>.startSerialize(z, preise, XT.XML, false);
        Galnelio.Helper.XML.Serialisation<List<Galnelio.Verfuegbarkeit>>.startSerialize(z, verfuegbar, XT.XML, false);

        // Drei allgemeine PV-Module (kein Herstellerkatalog) für Modulauswahl und Dachzeichnung, Datenbank_PVModul.dat (getPVModul_PVscoutDatabase)
        var module = new List<Galnelio.Artikel.PVModul> {
            Modul("GM-400M", "Monomodul 400 W", Galnelio.Typ.Zellen.MONOKRISTALLIEN, 400m, 37.0m, 13.70m, 31.0m, 12.90m, 1722m, 1134m, 30m, 21.5m, 54),
            Modul("GM-370M", "Monomodul 370 W", Galnelio.Typ.Zellen.MONOKRISTALLIEN, 370m, 41.0m, 11.40m, 34.2m, 10.82m, 1755m, 1038m, 35m, 20.0m, 66),
            Modul("GM-300P", "Polymodul 300 W", Galnelio.Typ.Zellen.POLYKRISTALLIEN, 300m, 39.8m, 9.60m, 32.4m, 9.26m, 1650m, 992m, 35m, 18.5m, 60) };
        // SelraRio ordnet seine Stützen den Modulen nach deren Artikelnummer zu (getZuordnungStuetze): ein Modul unter einer dieser Nummern.
        var selraRioModul = Modul("295P", "Polymodul 295 W", Galnelio.Typ.Zellen.POLYKRISTALLIEN, 295m, 39.5m, 9.45m, 32.0m, 9.22m, 1650m, 992m, 35m, 18.5m, 60);
        selraRioModul.Artikelnummer = "295 Si-60/P";
        module.Add(selraRioModul);
        Galnelio.Helper.XML.Serialisation<List<Galnelio.Artikel.PVModul>>.startSerialize(z, module, XT.XML, false);

        ErzeugeWechselrichter(z);
        erzeugeLastgaenge(z);
        erzeugeCalnoviaUnterkonstruktion(z);
        erzeugeCalnoviaGestell(z);
        erzeugeKabelStrecken(z);
        erzeugeKreditkonditionen(z);
        erzeugeSpeicher(z);
        erzeugeRenvotro(z);
        erzeugeZenlalio(z);
        erzeugeElmenia(z);
        erzeugeHaken(z);
        erzeugeLANNELIA(z);
        erzeugeSelraRio(z);
        erzeugeLanvotra(z);
        erzeugeNeutralesGestellsystem(z);
        erzeugeMiveTro(z);
        erzeugeRALLATIX(z);
        erzeugeIXRATEC(z);
        erzeugeStandorte(z + "../Default Standorte/");
        // Die Kataloge ohne mitgelieferte Artikel als leere Listen: getArtikelDatabase (ModPVscout.26) legt alle zusammen,
        // und ein Katalog ohne Datei bleibt Nothing, an dem die Suche ohne Artikelgruppe (Anzahl ändern) scheitert.
        Galnelio.Helper.XML.Serialisation<List<PVscout.Artikel.Freischalter>>.startSerialize(z, new List<PVscout.Artikel.Freischalter>(), XT.XML, false);
        Galnelio.Helper.XML.Serialisation<List<PVscout.Artikel.Monitoring>>.startSerialize(z, new List<PVscout.Artikel.Monitoring>(), XT.XML, false);
        Galnelio.Helper.XML.Serialisation<List<PVscout.Artikel.Modulverteiler>>.startSerialize(z, new List<PVscout.Artikel.Modulverteiler>(), XT.XML, false);
        Galnelio.Helper.XML.Serialisation<List<PVscout.Artikel.Unterkonstruktion>>.startSerialize(z, new List<PVscout.Artikel.Unterkonstruktion>(), XT.XML, false);
        Galnelio.Helper.XML.Serialisation<List<Galnelio.Artikel.Verbindung>>.startSerialize(z, new List<Galnelio.Artikel.Verbindung>(), XT.XML, false);
    }

    // Die Haken der Hersteller (Datenbank_<Hersteller>_Haken.dat), gelesen von
    // getDatabaseHaken<Hersteller> (der Leser liest die Form, in der die Datei vorliegt). RALLATIX baut seine 14 Haken
    // und 20 Schienentypen selbst (erzeugeBefestigungsmittel, erzeugeSchienenTypen; Friend-Modul, daher über
    // Reflection gerufen);
    // ohne Schienentypen baut sein Bildschirm kein System (erzeugeIGestellsystem nimmt den ersten).
    static void erzeugeHaken(string z)
    {
        var rallatix = typeof(global::RALLATIX.Artikel.Haken).Assembly.GetType("ModDatenbankRALLATIX");
        Galnelio.Helper.XML.Serialisation<List<global::RALLATIX.Artikel.Haken>>.startSerialize(z,
            ((List<global::RALLATIX.Artikel.Haken>)rallatix.GetMethod("erzeugeBefestigungsmittel").Invoke(null, null)).ConvertAll(h => MitTabelle(h, HakenProQm())), XT.ORGINAL, false);
        // Ohne den Typ, den der Erbauer ohne Profilart anlegt (CALLENEX_21_35): er steht in keiner Schienenliste, und
        // gelesen ist seine leere Artenliste Nothing (WriteXml schreibt sie nicht), an der initSchienen des Bildschirms scheitert.
        Galnelio.Helper.XML.Serialisation<List<global::RALLATIX.Typ.Schienentyp>>.startSerialize(z,
            ((List<global::RALLATIX.Typ.Schienentyp>)rallatix.GetMethod("erzeugeSchienenTypen").Invoke(null, null)).FindAll(t => t.Arten.Count > 0).ConvertAll(t => MitTabelle(t, Stuetzweite())), XT.ORGINAL, false);

        // Die übrigen bauen ihre Haken aus einer Tabelle in den Ressourcen (<Hersteller>_Befestigungsmittel), die hier
        // nur ihren Namen hält: die Haken, die ihr Code nennt, mit den Dacheindeckungen, für die er sie nimmt.
        var ziegel = Galnelio.Typ.Dacheindeckung.ZIEGEL_DACHPFANNE;
        var trapez = Galnelio.Typ.Dacheindeckung.TRAPEZBLECH;
        // LANDANEX: "SM Klemmen", mit dem GestellsystemManager jedes Schrägdach auf Dachpfannen belegt; TR-461018, der
        // T-Schienen-Befestiger (Haken.istTRailBefestiger) des einlagigen Einlegesystems.
        Galnelio.Helper.XML.Serialisation<List<global::LANDANEX.Artikel.Haken>>.startSerialize(z, new List<global::LANDANEX.Artikel.Haken> {
            Haken(new global::LANDANEX.Artikel.Haken(), "SM Klemmen", "LANDANEX", ziegel),
            Haken(new global::LANDANEX.Artikel.Haken(), "TR-461018", "LANDANEX", ziegel) }, XT.XML, false);
        // Die zwei Klemmen und die Klemmenschraube, die die Stückliste des einlagigen Einlegesystems (des Systems, das
        // sein Bildschirm auf Dachpfannen vorwählt) unter ihren Artikelnummern sucht (EinlegesystemEinlagig.getStueckliste).
        Galnelio.Helper.XML.Serialisation<List<global::LANDANEX.Artikel.Klemme>>.startSerialize(z, new List<global::LANDANEX.Artikel.Klemme> {
            LANDANEXKlemme("CLICKFIX Mittelklemme mit Normalprofil", Galnelio.Typ.KlemmenArt.MITTELKLEMME),
            LANDANEXKlemme("CLICKFIX Endklemme mit Normalprofil", Galnelio.Typ.KlemmenArt.ENDKLEMME),
            // die End- und Mittelklemme, die die Stückliste des zweilagigen Klemmsystems unter ihrer Nummer sucht
            // (KlemmsystemZweilagig.getStueckliste: "99352", "99344").
            LANDANEXKlemme("99352", Galnelio.Typ.KlemmenArt.ENDKLEMME),
            LANDANEXKlemme("99344", Galnelio.Typ.KlemmenArt.MITTELKLEMME),
            // die Mittel- und Endklemme, die Schraube und die Schienen und Teile, die die Stückliste des Flex Ost-West unter
            // ihrer Nummer sucht (FlexOstWestAufstaenderung.getStueckliste).
            LANDANEXKlemme("462512", Galnelio.Typ.KlemmenArt.MITTELKLEMME),
            LANDANEXKlemme("462528", Galnelio.Typ.KlemmenArt.ENDKLEMME) }, XT.XML, false);
        var schraube = Artikel(new global::LANDANEX.Artikel.Schraube(), "CS-ECKKOP*M 8*20*8.8", "CS-ECKKOP*M 8*20*8.8");
        schraube.Hersteller = "LANDANEX";
        var flexSchraube = Artikel(new global::LANDANEX.Artikel.Schraube(), "471734", "Flex Schraube 471734");
        flexSchraube.Hersteller = "LANDANEX";
        Galnelio.Helper.XML.Serialisation<List<global::LANDANEX.Artikel.Schraube>>.startSerialize(z, new List<global::LANDANEX.Artikel.Schraube> { schraube, flexSchraube }, XT.XML, false);
        var flexTeile = new List<global::LANDANEX.Artikel.Schiene>();
        foreach (var nr in new[] { "472092", "472036", "472134", "472544", "472560", "472574" })
        {
            var t = Artikel(new global::LANDANEX.Artikel.Schiene(), nr, "Flex Ost-West " + nr);
            t.Hersteller = "LANDANEX";
            flexTeile.Add(t);
        }
        Galnelio.Helper.XML.Serialisation<List<global::LANDANEX.Artikel.Schiene>>.startSerialize(z, flexTeile, XT.XML, false);
        // Renvotro: "Triton", der Haken des einlagigen Systems auf dem Schrägdach (GestellsystemManager).
        Galnelio.Helper.XML.Serialisation<List<global::Renvotro.Artikel.Haken>>.startSerialize(z, new List<global::Renvotro.Artikel.Haken> {
            Haken(new global::Renvotro.Artikel.Haken(), "Triton", "Renvotro", ziegel) }, XT.exml, false);
        // Zenlalio: "Einlagig Standard" (Schrägdach), "TRfix Standard" (Trapezblech), wie der GestellsystemManager sie nimmt.
        Galnelio.Helper.XML.Serialisation<List<global::Zenlalio.Artikel.Haken>>.startSerialize(z, new List<global::Zenlalio.Artikel.Haken> {
            Haken(new global::Zenlalio.Artikel.Haken(), "Einlagig Standard", "Zenlalio", ziegel),
            Haken(new global::Zenlalio.Artikel.Haken(), "TRfix Standard", "Zenlalio", trapez) }, XT.CSV_File, false);
        // elmenia: "U 50/20/2", mit dem der GestellsystemManager Trapezblech und jede andere Eindeckung belegt.
        Galnelio.Helper.XML.Serialisation<List<global::elmenia.Artikel.Haken>>.startSerialize(z, new List<global::elmenia.Artikel.Haken> {
            Haken(new global::elmenia.Artikel.Haken(), "U 50/20/2", "elmenia", trapez, ziegel) }, XT.XML, false);
        // MiveTro: die zwei Dachhaken (Haken.istHaken: 273644, 273660) und die zwei Befestiger auf der Eindeckung
        // (MiveTro.istBefestiungAufDachEindeckung: IHAT.GP185, IHAT.GP135).
        Galnelio.Helper.XML.Serialisation<List<global::MiveTro.Artikel.Haken>>.startSerialize(z, new List<global::MiveTro.Artikel.Haken> {
            Haken(new global::MiveTro.Artikel.Haken(), "273644", "MiveTro", ziegel),
            Haken(new global::MiveTro.Artikel.Haken(), "273660", "MiveTro", ziegel),
            Haken(new global::MiveTro.Artikel.Haken(), "IHAT.GP185", "MiveTro", trapez),
            Haken(new global::MiveTro.Artikel.Haken(), "IHAT.GP135", "MiveTro", trapez) }, XT.XML, false);
    }

    static global::LANDANEX.Artikel.Klemme LANDANEXKlemme(string nr, Galnelio.Typ.KlemmenArt art)
    {
        var k = Artikel(new global::LANDANEX.Artikel.Klemme(), nr, nr);
        k.Hersteller = "LANDANEX"; k.KlemmenArt = art; k.RahmenArt = Galnelio.Typ.PVModulrahmen.RAHMEN;
        k.MinModulDicke_mm = 30; k.MaxModulDicke_mm = 50;
        return k;
    }

    // Ein Haken, wie die erzeugeBefestigungsmittel der Hersteller ihn aus einer Tabellenzeile bauen.
    static T Haken<T>(T h, string nr, string hersteller, params Galnelio.Typ.Dacheindeckung[] eindeckungen) where T : Galnelio.Artikel.Haken
    {
        Artikel(h, nr, nr);
        h.Hersteller = hersteller; h.IstEigenerArtikel = false; h.Verpackungseinheit = 1;
        typeof(T).GetProperty("GeeigneteDacheindeckungstypen").SetValue(h, new List<Galnelio.Typ.Dacheindeckung>(eindeckungen), null);
        return MitTabelle(h, HakenProQm());
    }

    // Die Statiktabellen der Haken und Schienentypen (StatikWerteTabelle: Dachneigung, Modulhöhe, Windlast, Schneelast),
    // die die Statik der Modulfelder liest (getHakenProQmTheoretisch, MaximalerBefestigungsMittelabstandErsteDimension_m).
    // Ihre Ressourcen halten nur ihren Namen, und Zenlalio und LANDANEX bilden den Schlüssel mit einem geleerten Literal
    // (Replace("", …)): die Tabelle reist im XML des Artikels mit (ReadXmlSelect "StatikWerteTabelle"), in ihrer
    // schlichtesten Form: Werte, die mit Wind- und Schneelast steigen (Haken je m²) oder fallen (Stützweite in m).
    static Galnelio.Statik.StatikWerteTabelle Tabelle(decimal grund, decimal jeLast)
    {
        var inv = System.Globalization.CultureInfo.InvariantCulture;
        var text = new System.Text.StringBuilder("Neigung;Modulhoehe;Windlast;0.5;1;2;3\n");
        foreach (var n in new[] { 0, 30, 60 })
            foreach (var hoehe in new[] { 1.2m, 2m })
                foreach (var wind in new[] { 0.5m, 1m, 1.5m })
                {
                    text.Append(n + ";" + hoehe.ToString(inv) + ";" + wind.ToString(inv));
                    foreach (var schnee in new[] { 0.5m, 1m, 2m, 3m }) text.Append(";" + (grund + jeLast * (wind + schnee)).ToString(inv));
                    text.Append("\n");
                }
        return new Galnelio.Statik.StatikWerteTabelle(new System.IO.StringReader(text.ToString()));
    }
    static Galnelio.Statik.StatikWerteTabelle HakenProQm() { return Tabelle(0.6m, 0.3m); }
    static Galnelio.Statik.StatikWerteTabelle Stuetzweite() { return Tabelle(3m, -0.3m); }

    // Setzt die Tabelle über die Eigenschaft StatikWerteTabelle des Artikels (bei Zenlalio, elmenia und IXRATEC mit der
    // Materialart als Index, den der Setter nicht liest).
    static T MitTabelle<T>(T a, Galnelio.Statik.StatikWerteTabelle t)
    {
        foreach (var p in a.GetType().GetProperties())
            if (p.Name == "StatikWerteTabelle" && p.CanWrite && p.PropertyType == typeof(Galnelio.Statik.StatikWerteTabelle))
            {
                var index = p.GetIndexParameters();
                var werte = new object[index.Length];
                for (int i = 0; i < index.Length; i++) werte[i] = index[i].ParameterType.IsValueType ? System.Activator.CreateInstance(index[i].ParameterType) : null;
                p.SetValue(a, t, werte);
            }
        return a;
    }

    // Die Artikeltabellen der Gestellsystem-Hersteller, die ihre Bildschirme lesen
    // (Datenbank_<Hersteller>_<Klasse>.dat).
    static T Artikel<T>(T a, string nr, string text) where T : Galnelio.Artikel.Artikel
    {
        a.Artikelnummer = nr; a.BestellNummer = nr; a.Beschreibung1 = new Galnelio.Datentypen.ArtikelText(text, text);
        a.ArtikelIstVerfuegbar = true; a.Einheit = Galnelio.Typ.Unit.STUECK; a.UpdateDatum = new System.DateTime(2026, 12, 15);
        return a;
    }

    // Renvotro (ModDatenbank in Renvotro/Datenbank): die zwei Klemmen, die Klemme.getKlemmen sucht
    // (ModArtikelkonstanten); die Zylinderkopfschrauben der Klemmen je Modulhöhe, die Basis nennt (für die
    // Stückliste; ihr Schraubentyp steht unter einem verborgenen Namen, Schraube.WriteXml U8IPZoo1I(1026),
    // und bleibt unbekannt); die Teile des Triton Süd.
    static void erzeugeRenvotro(string z)
    {
        var klemmen = new List<global::Renvotro.Artikel.Klemme> {
            RenvotroKlemme("KMAKlemmebaseplus", "KMA Klemme base plus"), RenvotroKlemme("KMAMontageklammer", "KMA Montageklammer") };
        Galnelio.Helper.XML.Serialisation<List<global::Renvotro.Artikel.Klemme>>.startSerialize(z, klemmen, XT.exml, false);

        var schrauben = new List<global::Renvotro.Artikel.Schraube>();
        foreach (var nr in new[] { "13021046", "13021047", "13086073", "13086074", "13086075", "13021118", "13021119", "13021120" })
            schrauben.Add(Artikel(new global::Renvotro.Artikel.Schraube(), nr, "Zylinderkopfschraube " + nr));
        Galnelio.Helper.XML.Serialisation<List<global::Renvotro.Artikel.Schraube>>.startSerialize(z, schrauben, XT.exml, false);

        // Die Teile des Triton Süd unter den Nummern, nach denen seine Stückliste fragt (TritonSuedAufstaenderung.getStueckliste:
        // Dachhaken 10° und 15°, Vorspannelemente, Laufschienen, Mittelklemmen).
        var uk = new List<global::Renvotro.Artikel.Unterkonstruktion>();
        foreach (var t in new[] { new[] { "51130-0", "Triton Haken 10°" }, new[] { "51130-2", "Triton Haken 15°" }, new[] { "51130-4", "Triton Endhaken 10°" },
                                  new[] { "51130-6", "Triton Endhaken 15°" }, new[] { "17390-0", "Triton Vorspannelement" }, new[] { "17390-1", "Triton Laufschiene" },
                                  new[] { "17390-7", "Triton Mittelklemme" } })
        {
            var a = Artikel(new global::Renvotro.Artikel.Unterkonstruktion(), t[0], t[1]);
            a.Hersteller = "Renvotro";
            uk.Add(a);
        }
        Galnelio.Helper.XML.Serialisation<List<global::Renvotro.Artikel.Unterkonstruktion>>.startSerialize(z, uk, XT.exml, false);
    }

    static global::Renvotro.Artikel.Klemme RenvotroKlemme(string nr, string text)
    {
        var k = Artikel(new global::Renvotro.Artikel.Klemme(), nr, text);
        k.Hersteller = "Renvotro";
        k.KlemmenArt = Galnelio.Typ.KlemmenArt.MITTELKLEMME; k.RahmenArt = Galnelio.Typ.PVModulrahmen.RAHMEN;
        k.MinModulDicke_mm = 30; k.MaxModulDicke_mm = 50; k.AbstandPVModule_mm = 20;
        return k;
    }

    // Zenlalio (ModDatenbankZenlalio, Tabellen CSV_File): die vier Schienentypen, wie erzeugeSchienenTypen
    // sie baut (Friend-Modul, daher über Reflection gerufen), und "Rigold Z"; je Typ eine Schiene von 4,4 und 6,0 m; die Teile der TRICFbox Süd.
    static void erzeugeZenlalio(string z)
    {
        var modul = typeof(global::Zenlalio.Typ.Schienentyp).Assembly.GetType("ModDatenbankZenlalio");
        var typen = (List<global::Zenlalio.Typ.Schienentyp>)modul.GetMethod("erzeugeSchienenTypen").Invoke(null, null);
        // Dazu der Schienentyp, unter dessen Bezeichnung die Stückliste der TRICFbox Süd ihre Bodenschienen sucht
        // (TRICFBoxSuedAufstaenderung.getStueckliste, "Rigold Z"); als Einlegeprofil, so dass ihn die Listen des
        // Schrägdach-Bildschirms (Grund- und Modulträgerprofil) nicht führen (eine leere Liste liest die Tabelle als Nothing).
        typen.Add(new global::Zenlalio.Typ.Schienentyp(null, new List<Galnelio.Typ.Profilart> { Galnelio.Typ.Profilart.Einlegeprofil },
            new Galnelio.Datentypen.ArtikelText("Rigold Z", "", "", "", "", ""), false, "Rigold Z", "Rigold Z"));
        Galnelio.Helper.XML.Serialisation<List<global::Zenlalio.Typ.Schienentyp>>.startSerialize(z, typen, XT.CSV_File, false);

        var schienen = new List<global::Zenlalio.Artikel.Schiene>();
        foreach (var t in typen)
            foreach (double l in new[] { 4400.0, 6000.0 })
            {
                var s = Artikel(new global::Zenlalio.Artikel.Schiene(), t.Bezeichnung + " " + l, t.Bezeichnung + " " + (l / 1000).ToString(System.Globalization.CultureInfo.InvariantCulture) + " m");
                s.Hersteller = "Zenlalio"; s.Schienentyp = t; s.SchienenLaenge_mm = l; s.IstStange = true;
                schienen.Add(s);
            }
        Galnelio.Helper.XML.Serialisation<List<global::Zenlalio.Artikel.Schiene>>.startSerialize(z, schienen, XT.CSV_File, false);

        // Die Teile der TRICFbox Süd unter den Nummern, nach denen ihre Stückliste fragt (TRICFBoxSuedAufstaenderung.getStueckliste:
        // Konsole je Stütze, Konsolenelement, Bautenschutz Alu und Standard, Unterkonstruktion je Feld).
        var uk = new List<global::Zenlalio.Artikel.Unterkonstruktion>();
        foreach (var t in new[] { new[] { "5151110", "TRICFbox Konsole" }, new[] { "5151400", "TRICFbox Konsolenelement" }, new[] { "5153210", "TRICFbox Bautenschutz Alu" },
                                  new[] { "5153211", "TRICFbox Bautenschutz" }, new[] { "5900400", "TRICFbox Unterkonstruktion" } })
        {
            var a = Artikel(new global::Zenlalio.Artikel.Unterkonstruktion(), t[0], t[1]);
            a.Hersteller = "Zenlalio";
            uk.Add(a);
        }
        Galnelio.Helper.XML.Serialisation<List<global::Zenlalio.Artikel.Unterkonstruktion>>.startSerialize(z, uk, XT.CSV_File, false);
    }

    // elmenia (ModDatenbankElmenia): die drei Schienentypen, wie erzeugeSchienenTypen sie baut (die Schienenwahl
    // des Bildschirms, fuelleSchienenAuswahl), je Typ eine Schiene von 4,4 und 6,0 m.
    static void erzeugeElmenia(string z)
    {
        var modul = typeof(global::elmenia.Typ.Schienentyp).Assembly.GetType("ModDatenbankElmenia");
        var typen = (List<global::elmenia.Typ.Schienentyp>)modul.GetMethod("erzeugeSchienenTypen").Invoke(null, null);
        Galnelio.Helper.XML.Serialisation<List<global::elmenia.Typ.Schienentyp>>.startSerialize(z, typen.ConvertAll(t => MitTabelle(t, Stuetzweite())), XT.XML, false);

        var schienen = new List<global::elmenia.Artikel.Schiene>();
        foreach (var t in typen)
            foreach (double l in new[] { 4400.0, 6000.0 })
            {
                var s = Artikel(new global::elmenia.Artikel.Schiene(), t.Bezeichnung + " " + l, t.Bezeichnung + " " + (l / 1000).ToString(System.Globalization.CultureInfo.InvariantCulture) + " m");
                s.Hersteller = "elmenia"; s.Schienentyp = t; s.SchienenLaenge_mm = l; s.IstStange = true;
                schienen.Add(s);
            }
        Galnelio.Helper.XML.Serialisation<List<global::elmenia.Artikel.Schiene>>.startSerialize(z, schienen, XT.XML, false);

        // Die Teile der Süd-Aufständerung unter den Nummern, nach denen ihre Stückliste fragt (SuedAufstaenderung.getStueckliste,
        // getDatabaseArtikelelmenia(278288) ...), in der Tabelle, die diese Suche zuerst fragt (Schrauben, Schraubentyp
        // unbekannt): jede spätere vergleicht die Zahl mit den Artikelnummern der Schienen und Haken ("Q-Rail 4400",
        // "U 50/20/2"), die keine Zahlen sind (InvalidCast).
        var uk = new List<global::elmenia.Artikel.Schraube>();
        foreach (var t in new[] { new[] { "278288", "Stielstütze 10°" }, new[] { "278308", "Süd-Aufständerung 10° je Modul" },
                                  new[] { "278328", "Stielstütze 18°" }, new[] { "278348", "Süd-Aufständerung 18° je Modul" },
                                  new[] { "278368", "Bautenschutz" }, new[] { "278388", "Bautenschutz Alu" }, new[] { "278408", "Klemmset" } })
        {
            var a = Artikel(new global::elmenia.Artikel.Schraube(), t[0], t[1]);
            a.Hersteller = "elmenia";
            uk.Add(a);
        }
        Galnelio.Helper.XML.Serialisation<List<global::elmenia.Artikel.Schraube>>.startSerialize(z, uk, XT.XML, false);
    }

    // LANNELIA (ModDatenbankLANNELIA, Friend-Modul: über Reflection gerufen) baut seine Tabellen
    // selbst: Schrauben, Schienen, Schienentypen, Haken, Unterkonstruktion und Klemmen aus den erzeuge-Funktionen.
    // Dazu die zwei Schienentypen, die der Bildschirm unter ihrer Bezeichnung sucht und deren Namen er zeigt
    // (UserGestellsystemLANNELIA: Trägerschiene "AluTraegerschiene", Grundprofil "KassetteAluMittelEinlagig").
    // Die Leser nennen die Binärform; geschrieben wird XML, das sie ebenso lesen: Schienentyp.ReadXMLSelect
    // überspringt vor den Profilarten den Leerraum, den nur die Textform hat.
    static void erzeugeLANNELIA(string z)
    {
        var modul = typeof(global::LANNELIA.Typ.Schienentyp).Assembly.GetType("ModDatenbankLANNELIA");
        var datum = new System.DateTime(2026, 12, 15);
        var schrauben = (List<global::LANNELIA.Artikel.Schraube>)modul.GetMethod("erzeugeSchraube").Invoke(null, null);
        var schienen = (List<global::LANNELIA.Artikel.Schiene>)modul.GetMethod("erzeugeSchienen").Invoke(null, null);
        var haken = (List<global::LANNELIA.Artikel.Haken>)modul.GetMethod("erzeugeBefestigungsmittel").Invoke(null, null);
        var uk = (List<global::LANNELIA.Artikel.Unterkonstruktion>)modul.GetMethod("erzeugeUkArtikel").Invoke(null, null);
        var klemmen = (List<global::LANNELIA.Artikel.Klemme>)modul.GetMethod("erzeugeKlemmen").Invoke(null, null);
        foreach (var a in schrauben) a.UpdateDatum = datum;
        foreach (var a in schienen) a.UpdateDatum = datum;
        foreach (var a in haken) MitTabelle(a, HakenProQm()).UpdateDatum = datum;
        foreach (var a in uk) a.UpdateDatum = datum;
        foreach (var a in klemmen) a.UpdateDatum = datum;
        var typen = (List<global::LANNELIA.Typ.Schienentyp>)modul.GetMethod("erzeugeSchienenTypen").Invoke(null, null);
        typen.Add(new global::LANNELIA.Typ.Schienentyp(null, new List<Galnelio.Typ.Profilart> { Galnelio.Typ.Profilart.Modultraegerprofil },
            new Galnelio.Datentypen.ArtikelText("Alu-Trägerschiene", "", "", "", "", ""), false, "AluTraegerschiene", "AluTraegerschiene"));
        typen.Add(new global::LANNELIA.Typ.Schienentyp(null, new List<Galnelio.Typ.Profilart> { Galnelio.Typ.Profilart.Basisprofil },
            new Galnelio.Datentypen.ArtikelText("Kassette Alu Mittel einlagig", "", "", "", "", ""), false, "KassetteAluMittelEinlagig", "KassetteAluMittelEinlagig"));
        // Die zwei Modulträgerschienen, die das System unter ihrer Bezeichnung sucht (BaseGestellsystem.LANNELIA.erzeugeIGestellsystem);
        // ohne sie ist sein Schienentyp Nothing, und seine Stückliste bricht ab (ModDatenbankLANNELIA.ber).
        foreach (var b in new[] { "LANNELIA_Microrailsystem_M_Kurzx", "LANNELIA_Microrailsystem_M_Lang" })
            typen.Add(new global::LANNELIA.Typ.Schienentyp(null, new List<Galnelio.Typ.Profilart> { Galnelio.Typ.Profilart.Modultraegerprofil },
                new Galnelio.Datentypen.ArtikelText(b, "", "", "", "", ""), false, b, b));
        Galnelio.Helper.XML.Serialisation<List<global::LANNELIA.Artikel.Schraube>>.startSerialize(z, schrauben, XT.XML, false);
        Galnelio.Helper.XML.Serialisation<List<global::LANNELIA.Artikel.Schiene>>.startSerialize(z, schienen, XT.XML, false);
        Galnelio.Helper.XML.Serialisation<List<global::LANNELIA.Typ.Schienentyp>>.startSerialize(z, typen.ConvertAll(t => MitTabelle(t, Stuetzweite())), XT.XML, false);
        Galnelio.Helper.XML.Serialisation<List<global::LANNELIA.Artikel.Haken>>.startSerialize(z, haken, XT.XML, false);
        Galnelio.Helper.XML.Serialisation<List<global::LANNELIA.Artikel.Unterkonstruktion>>.startSerialize(z, uk, XT.XML, false);
        Galnelio.Helper.XML.Serialisation<List<global::LANNELIA.Artikel.Klemme>>.startSerialize(z, klemmen, XT.XML, false);
    }

    // SelraRio (ModDatenbankSelraRio) baut seine Stützen und seine Unterkonstruktion selbst
    // (erzeugestuetze, erzeugeUnterkunstruktion); die Modulprüfung sucht die Stütze des Moduls darin
    // (getStuetzeZuPvModul über getZuordnungStuetze).
    static void erzeugeSelraRio(string z)
    {
        var modul = typeof(global::SelraRio.Artikel.Stuetze).Assembly.GetType("ModDatenbankSelraRio");
        var datum = new System.DateTime(2026, 12, 15);
        var stuetzen = (List<global::SelraRio.Artikel.Stuetze>)modul.GetMethod("erzeugestuetze").Invoke(null, null);
        var uk = (List<global::SelraRio.Artikel.Unterkonstruktion>)modul.GetMethod("erzeugeUnterkunstruktion").Invoke(null, null);
        foreach (var a in stuetzen) a.UpdateDatum = datum;
        foreach (var a in uk) a.UpdateDatum = datum;
        Galnelio.Helper.XML.Serialisation<List<global::SelraRio.Artikel.Stuetze>>.startSerialize(z, stuetzen, XT.XML, false);
        Galnelio.Helper.XML.Serialisation<List<global::SelraRio.Artikel.Unterkonstruktion>>.startSerialize(z, uk, XT.XML, false);
    }

    // Zwei allgemeine AC-Speicher (5 und 10 kWh) für die Speicherwahl, wie getAkkuDatabase sie liest.
    static void erzeugeSpeicher(string z)
    {
        var l = new List<Galnelio.Artikel.PvSpeicher> {
            Speicher("SP-5", "Speicher 5 kWh", 5000, 4500, 2500),
            Speicher("SP-10", "Speicher 10 kWh", 10000, 9000, 4600) };
        Galnelio.Helper.XML.Serialisation<List<Galnelio.Artikel.PvSpeicher>>.startSerialize(z, l, XT.Standard, false);
    }

    static Galnelio.Artikel.PvSpeicher Speicher(string nr, string name, double kapazitaet, double nutzbar, double leistung)
    {
        var s = new Galnelio.Artikel.PvSpeicher();
        s.Artikelnummer = nr; s.Hersteller = "Allgemein"; s.Name = name; s.Typbezeichnung = name;
        s.Energiespeicher = kapazitaet; s.Nutzkapazitaet = nutzbar; s.Nennleistung = leistung;
        s.Berechnungssystem = Galnelio.Typ.PVSpeicherBerechnungssystem.AC_SYSTEM; s.MaxAnzahlZyklen = 6000;
        return s;
    }

    // Die Kreditkonditionen, aus denen die Finanzierungsseite ihre Kredite wählt
    // (LeseKreditkonditionen: XML-serialisierte List(Of Kreditkondition)), als Kreditkonditionen-Datei
    // "Finanzierung" der Installationskopie, die der Start (KreditKonditionenKopieren) kopiert.
    // Zwei Programme: das KfW-Programm 270 (Annuität, vierteljährlich, tilgungsfreie Anlaufjahre)
    // und ein Ratenkredit der Hausbank, vierteljährlich; die Zinsen und Darlehenssummen sind Beispielwerte (der
    // Kreditkonditionen-Editor nimmt nur Varianten mit einer Darlehenssumme über 0 an, einen Ratenkredit nicht monatlich).
    static void erzeugeKreditkonditionen(string z)
    {
        var kfw = new Galnelio.Wirtschaftlichkeit.Konverter.Kreditkondition("KfW 270 Erneuerbare Energien", 100m,
            Galnelio.Wirtschaftlichkeit.Konverter.Typ.Tilgungsart.Annuitaet, Galnelio.Wirtschaftlichkeit.Konverter.Typ.Tilgungsfrequenz.Vierteljaehrlich,
            false, 0m, "KfW-Förderkredit über die Hausbank", new List<Galnelio.Wirtschaftlichkeit.Konverter.Variante> {
                new Galnelio.Wirtschaftlichkeit.Konverter.Variante("5 Jahre", 5, 1, 5, 4.30m) { Darlehenssumme = 50000m, Auszahlung = 50000m },
                new Galnelio.Wirtschaftlichkeit.Konverter.Variante("10 Jahre", 10, 2, 10, 4.60m) { Darlehenssumme = 50000m, Auszahlung = 50000m },
                new Galnelio.Wirtschaftlichkeit.Konverter.Variante("20 Jahre", 20, 3, 10, 4.80m) { Darlehenssumme = 50000m, Auszahlung = 50000m } }) { Bindungsdauer = 10 };
        var raten = new Galnelio.Wirtschaftlichkeit.Konverter.Kreditkondition("Ratenkredit Hausbank", 100m,
            Galnelio.Wirtschaftlichkeit.Konverter.Typ.Tilgungsart.Rate, Galnelio.Wirtschaftlichkeit.Konverter.Typ.Tilgungsfrequenz.Vierteljaehrlich,
            false, 0m, "Ratenkredit mit gleichen Tilgungsraten", new List<Galnelio.Wirtschaftlichkeit.Konverter.Variante> {
                new Galnelio.Wirtschaftlichkeit.Konverter.Variante("10 Jahre", 10, 0, 10, 5.50m) { Darlehenssumme = 20000m, Auszahlung = 20000m },
                new Galnelio.Wirtschaftlichkeit.Konverter.Variante("15 Jahre", 15, 0, 15, 5.90m) { Darlehenssumme = 20000m, Auszahlung = 20000m } }) { Bindungsdauer = 10 };
        Galnelio.Helper.XML.Serialisation<List<Galnelio.Wirtschaftlichkeit.Konverter.Kreditkondition>>.startSerialize(
            z + "../Finanzierung", new List<Galnelio.Wirtschaftlichkeit.Konverter.Kreditkondition> { kfw, raten }, XT.XML, false);
    }

    // Die zwei Windbleche der AluGrid-Aufständerung (10° und 15°), die die Tabelle
    // AluGrid_WindsafeBleche (Resources.resx) nennt, als Calnovia-Unterkonstruktion, wie
    // ModDatenbankCalnovia.getDatabaseUnterkonstruktionCalnovia sie liest.
    // Dazu die zwei Modulauflager (Tabelle AluGrid_Modulauflage), die die Stückliste
    // des AluGrid je Mittelklemme nennt; die Befestigungsklammer des Modultragprofils
    // (AluGridPlus.c_ArtNrBefestigungsklammerModultragprofil), die die Stückliste des AluGrid Plus je Mittelklemme nennt.
    static void erzeugeCalnoviaUnterkonstruktion(string z)
    {
        var uk = new List<global::Calnovia.Artikel.Unterkonstruktion>();
        foreach (var nr in new[] { "AG-WS10", "AG-WS15" })
            uk.Add(new global::Calnovia.Artikel.Unterkonstruktion { Artikelnummer = nr, Bezeichnung = "Windblech " + nr.Substring(5) + "°" });
        foreach (var nr in new[] { "AG-MA10", "AG-MA15" })
            uk.Add(new global::Calnovia.Artikel.Unterkonstruktion { Artikelnummer = nr, Bezeichnung = "Modulauflager " + nr.Substring(5) + "°" });
        uk.Add(new global::Calnovia.Artikel.Unterkonstruktion { Artikelnummer = "AG-BKMT", Bezeichnung = "Befestigungsklammer Modultragprofil" });
        // Die Verbinder der Schienentypen (Schienentyp.getVerbinder: TraegerProfilArt.SOLO_05 und PROFIPLUS "SoloVerbinder",
        // ECO_05 "ecoVerbinder", PROFI_05 "ProfiVerbinder", des AluGrid "4.133345") und die Endkappen, die das zweilagige Klemmsystem nennt (je Schienenkreuzung "V1KASS0106U04", je Ende
        // der Modulträgerschiene Schienentyp.getEndkappe "399360").
        foreach (var v in new[] { new[] { "SoloVerbinder", "Schienenverbinder Solo" }, new[] { "ecoVerbinder", "Schienenverbinder eco" },
                                  new[] { "ProfiVerbinder", "Schienenverbinder Profi" }, new[] { "4.133345", "Schienenverbinder AluGrid" },
                                  new[] { "V1KASS0106U04", "Endkappe Kreuzung" }, new[] { "399360", "Endkappe Solo" } })
            uk.Add(new global::Calnovia.Artikel.Unterkonstruktion { Artikelnummer = v[0], Bezeichnung = v[1] });
        // Jedes Teil mit Hersteller und Text (Beschreibung1), die die Stückliste in ihren Spalten zeigt (nur mit Bezeichnung blieben sie leer).
        foreach (var u in uk) { Artikel(u, u.Artikelnummer, u.Bezeichnung); u.Hersteller = "Calnovia"; }
        Galnelio.Helper.XML.Serialisation<List<global::Calnovia.Artikel.Unterkonstruktion>>.startSerialize(z, uk, XT.XML, false);
    }

    // Calnovia (ModDatenbankCalnovia): die Schienentypen der Trägerprofile, die die Seite anbietet (TraegerProfilArt.getSchienentyp:
    // SOLO_05 "SOLO", ECO_05 "ECO", PROFI_05 "PROFI", PROFIPLUS "PROFIPLUS"; seine Stützweitentabelle liest der Typ aus der
    // Ressource seiner Bezeichnung); ein Ziegelhaken (ECO S 135, Artikelnummern.EcoS135), den der Bildschirm dem System gibt.
    // Die Schienen, aus denen die Stücklisten zuschneiden: je Schienentyp 4 und 6 m (die Stangen des Trägerprofils,
    // TraegerProfilArt.ArtikelNummerStange4m/6m), der AluGrid-Durchlaufträger 6 m (ALUGRID_DURCHLAUFTRAEGER) und die
    // Modultragprofile des AluGrid Plus (Tabelle AluGrid_Modultragprofil, Modultragprofil.Artikel); die Klemmen, die die
    // Klemmsysteme nach Rahmen und Modulhöhe suchen (Aluminium und Rapid, je End- und Mittelklemme; die Aluminium-Mittelklemme
    // auch mit Erdung, die die Klemmsysteme mit Erdung als Erdungsmittelklemme suchen), und die Modulklemmen des AluGrid
    // für die Modulhöhen der mitgelieferten Module (Berechnungen.ArtNrModulklemme: 30 und 35 mm).
    static void erzeugeCalnoviaGestell(string z)
    {
        var solo = new global::Calnovia.Typ.Schienentyp { Bezeichnung = "SOLO", Name = new Galnelio.Datentypen.ArtikelText("Solo 05", "Solo 05") };
        var eco = new global::Calnovia.Typ.Schienentyp { Bezeichnung = "ECO", Name = new Galnelio.Datentypen.ArtikelText("eco 05", "eco 05") };
        var profi = new global::Calnovia.Typ.Schienentyp { Bezeichnung = "PROFI", Name = new Galnelio.Datentypen.ArtikelText("Profi 05", "Profi 05") };
        var profiPlus = new global::Calnovia.Typ.Schienentyp { Bezeichnung = "PROFIPLUS", Name = new Galnelio.Datentypen.ArtikelText("ProfiPlus", "ProfiPlus") };
        Galnelio.Helper.XML.Serialisation<List<global::Calnovia.Typ.Schienentyp>>.startSerialize(z, new List<global::Calnovia.Typ.Schienentyp> { solo, eco, profi, profiPlus }, XT.XML, false);

        var schienen = new List<global::Calnovia.Artikel.Schiene>();
        foreach (var s in new[] { new { Nr = "41336", Text = "Solo 05 4 m", L = 4000.0, Typ = solo }, new { Nr = "41337", Text = "Solo 05 6 m", L = 6000.0, Typ = solo },
                                  new { Nr = "4.159.1-001", Text = "eco 05 4 m", L = 4000.0, Typ = eco }, new { Nr = "4.159.1-002", Text = "eco 05 6 m", L = 6000.0, Typ = eco },
                                  new { Nr = "361724", Text = "Profi 05 4 m", L = 4000.0, Typ = profi }, new { Nr = "361725", Text = "Profi 05 6 m", L = 6000.0, Typ = profi },
                                  new { Nr = "4.99714", Text = "ProfiPlus 4 m", L = 4000.0, Typ = profiPlus }, new { Nr = "4.99715", Text = "ProfiPlus 6 m", L = 6000.0, Typ = profiPlus },
                                  new { Nr = "KU389 070N", Text = "AluGrid Durchlaufträger 6 m", L = 6000.0, Typ = (global::Calnovia.Typ.Schienentyp)null },
                                  new { Nr = "AG-MT10", Text = "Modultragprofil 10°", L = 0.0, Typ = (global::Calnovia.Typ.Schienentyp)null },
                                  new { Nr = "AG-MT15", Text = "Modultragprofil 15°", L = 0.0, Typ = (global::Calnovia.Typ.Schienentyp)null } })
        {
            var a = Artikel(new global::Calnovia.Artikel.Schiene(), s.Nr, s.Text);
            a.Hersteller = "Calnovia"; a.Schienentyp = s.Typ; a.SchienenLaenge_mm = s.L; a.Laenge_m = (decimal)s.L / 1000; a.IstStange = s.L > 0;
            schienen.Add(a);
        }
        Galnelio.Helper.XML.Serialisation<List<global::Calnovia.Artikel.Schiene>>.startSerialize(z, schienen, XT.XML, false);

        var klemmen = new List<global::Calnovia.Artikel.Klemme>();
        foreach (var k in new[] { new { Nr = "Endklemme Alu", Art = Galnelio.Typ.KlemmenArt.ENDKLEMME, System = global::Calnovia.Typ.Klemmsystem.ALUMINIUM, Min = 30m, Max = 50m },
                                  new { Nr = "Mittelklemme Alu", Art = Galnelio.Typ.KlemmenArt.MITTELKLEMME, System = global::Calnovia.Typ.Klemmsystem.ALUMINIUM, Min = 30m, Max = 50m },
                                  new { Nr = "Mittelklemme Alu Erdung", Art = Galnelio.Typ.KlemmenArt.MITTELKLEMME, System = global::Calnovia.Typ.Klemmsystem.ALUMINIUM, Min = 30m, Max = 50m },
                                  new { Nr = "Endklemme Rapid", Art = Galnelio.Typ.KlemmenArt.ENDKLEMME, System = global::Calnovia.Typ.Klemmsystem.RAPID, Min = 30m, Max = 50m },
                                  new { Nr = "Mittelklemme Rapid", Art = Galnelio.Typ.KlemmenArt.MITTELKLEMME, System = global::Calnovia.Typ.Klemmsystem.RAPID, Min = 30m, Max = 50m },
                                  new { Nr = "397132", Art = Galnelio.Typ.KlemmenArt.MITTELKLEMME, System = global::Calnovia.Typ.Klemmsystem.ALUGRID, Min = 30m, Max = 30m },
                                  new { Nr = "397252", Art = Galnelio.Typ.KlemmenArt.MITTELKLEMME, System = global::Calnovia.Typ.Klemmsystem.ALUGRID, Min = 35m, Max = 35m } })
        {
            var a = Artikel(new global::Calnovia.Artikel.Klemme(), k.Nr, k.System != global::Calnovia.Typ.Klemmsystem.ALUGRID ? k.Nr.Replace(" Alu", " Aluminium") + " " + k.Min + "-" + k.Max + " mm" : "AluGrid Modulklemme " + k.Min + " mm");
            a.Hersteller = "Calnovia"; a.KlemmenArt = k.Art; a.KlemmSystem = k.System; a.RahmenArt = Galnelio.Typ.PVModulrahmen.RAHMEN;
            a.MinModulDicke_mm = k.Min; a.MaxModulDicke_mm = k.Max; a.MitErdung = k.Nr.EndsWith(" Erdung");
            klemmen.Add(a);
        }
        Galnelio.Helper.XML.Serialisation<List<global::Calnovia.Artikel.Klemme>>.startSerialize(z, klemmen, XT.XML, false);

        var haken = Artikel(new global::Calnovia.Artikel.Haken(), global::Calnovia.Artikel.Artikelnummern.EcoS135, "ECO S 135");
        haken.Hersteller = "Calnovia";
        Galnelio.Helper.XML.Serialisation<List<global::Calnovia.Artikel.Haken>>.startSerialize(z, new List<global::Calnovia.Artikel.Haken> { haken }, XT.XML, false);

        // Die Aufständerung (Aufstaenderung.getStueckliste) nennt je Stütze die gewählte Stütze (die Seite wählt aus dieser
        // Tabelle; die Nummer ist die, die ihre Liste nennt, FLUKE_TERMINATOR_KP_STEALTH) und die Schrauben M8_35_Alu und M8_35.
        var stuetze = Artikel(new global::Calnovia.Artikel.Stuetze(), PVscout.Artikel.ArtikelSchluesselAufstaenderung.FLUKE_TERMINATOR_KP_STEALTH, "Stütze Aufständerung");
        stuetze.Hersteller = "Calnovia";
        Galnelio.Helper.XML.Serialisation<List<global::Calnovia.Artikel.Stuetze>>.startSerialize(z, new List<global::Calnovia.Artikel.Stuetze> { stuetze }, XT.XML, false);
        var schrauben = new List<global::Calnovia.Artikel.Schraube>();
        foreach (var v in new[] { new[] { PVscout.Artikel.ArtikelSchluesselAufstaenderung.M8_35_Alu, "Schraube M8x35 Alu" }, new[] { PVscout.Artikel.ArtikelSchluesselAufstaenderung.M8_35, "Schraube M8x35" } })
        {
            var a = Artikel(new global::Calnovia.Artikel.Schraube(), v[0], v[1]);
            a.Hersteller = "Calnovia";
            schrauben.Add(a);
        }
        // Die Holzschraube, die die Seite (initHolzschrauben: Schraubentyp HolzSchraube) anbietet und die Voreinstellungen
        // des Systems (setzeStandardWerte*) unter ihrem Schlüssel suchen.
        var holzschraube = Artikel(new global::Calnovia.Artikel.Schraube(), "StdHolzschraube", "Holzschraube Standard");
        holzschraube.Hersteller = "Calnovia"; holzschraube.Schraubentyp = global::Calnovia.Artikel.Schraube.enumSchraubenTyp.HolzSchraube;
        schrauben.Add(holzschraube);
        Galnelio.Helper.XML.Serialisation<List<global::Calnovia.Artikel.Schraube>>.startSerialize(z, schrauben, XT.XML, false);
    }

    // Kennwerte bei STC; Temperaturkoeffizienten aus typischen Anteilen: Uoc -0,27 %/K, Isc +0,05 %/K, Umpp -0,37 %/K, Impp +0,04 %/K, Pmpp -0,34 %/K.
    static Galnelio.Artikel.PVModul Modul(string typ, string text, Galnelio.Typ.Zellen zellen, decimal p, decimal uoc, decimal isc, decimal umpp, decimal impp,
                                          decimal laenge, decimal breite, decimal dicke, decimal gewicht, int zellenInReihe)
    {
        var m = new Galnelio.Artikel.PVModul();
        m.Artikelnummer = "PV-" + typ;
        m.Hersteller = "Allgemein";
        m.Typ = typ;
        m.Beschreibung1 = new Galnelio.Datentypen.ArtikelText(text, text);
        m.Technologie = zellen;
        m.Zellenmaterial = Galnelio.Typ.Zellenmaterial.SILIZIUM;
        m.ModulRahmen = Galnelio.Typ.PVModulrahmen.RAHMEN;
        m.Anschluss = Galnelio.Typ.Anschluss.MC4;
        m.Pmpp_W = p; m.Uoc_V = uoc; m.Isc_A = isc; m.Umpp_V = umpp; m.Impp_A = impp;
        m.TK_Uoc_VproK = System.Math.Round(-0.0027m * uoc, 4);
        m.TK_Isc_AproK = System.Math.Round(0.0005m * isc, 4);
        m.TK_Umpp_VproK = System.Math.Round(-0.0037m * umpp, 4);
        m.TK_Impp_AproK = System.Math.Round(0.0004m * impp, 4);
        m.TemperaturkoeffizientLeistung = -0.34m;
        m.UmaxSystem_V = 1000m;
        m.Laenge_mm = laenge; m.Breite_mm = breite; m.Dicke_mm = dicke; m.Gewicht_Kg = gewicht;
        m.Pmpp_NegTol = 0m; m.Pmpp_PosTol = 5m;
        m.ZellenInReihe = zellenInReihe;
        m.NOCT = 45m;
        m.Wirkungsgrad = System.Math.Round(p * 100000m / (laenge * breite), 2); // % = P / (Fläche m² * 1000 W/m²) * 100
        return m;
    }

    // Drei allgemeine Wechselrichter für die Auslegung, wie getWechselrichterDatabase (ModPVscout.28) sie liest.
    static void ErzeugeWechselrichter(string z)
    {
        var wr = new List<PVscout.Artikel.Wechselrichter>
        {
            Wechselrichter("WR-3000-1", "Wechselrichter 3 kW, 1 MPP-Tracker", 3000m, 1, 1),
            Wechselrichter("WR-5000-2", "Wechselrichter 5 kW, 2 MPP-Tracker", 5000m, 2, 3),
            Wechselrichter("WR-8000-2", "Wechselrichter 8 kW, 2 MPP-Tracker", 8000m, 2, 3),
        };
        Galnelio.Helper.XML.Serialisation<List<PVscout.Artikel.Wechselrichter>>.startSerialize(z, wr, XT.Standard, false);
    }

    // Udc max 1000 V, MPP 160-800 V, je Tracker eine Klemme mit 16 A (Kurzschluss 20 A; ein Strang aus 400-W-Modulen mit Impp 12,9 A braucht bei 70 °C mehr als 13 A), DC-Leistung 110 % der AC-Leistung.
    static PVscout.Artikel.Wechselrichter Wechselrichter(string nummer, string bezeichnung, decimal pac, int tracker, int phasen)
    {
        var w = new PVscout.Artikel.Wechselrichter();
        w.Artikelnummer = nummer;
        w.Bezeichnung = bezeichnung;
        // Die Beschreibung, unter der die Seiten ihn zeigen und wählen (getBeschreibung1), wie bei den Modulen
        w.Beschreibung1 = new Galnelio.Datentypen.ArtikelText(bezeichnung, bezeichnung);
        w.Hersteller = "Allgemein";
        w.HerstellerID = "ALG";
        w.Aktiv = true;
        w.ArtikelIstVerfuegbar = true;
        w.UdcMax_V = 1000m;
        w.UdcMin_V = 120m;
        w.UmppMin_V = 160m;
        w.UmppMax_V = 800m;
        w.PacNenn_VA = pac;
        w.PacMax_VA = pac;
        w.PdcNenn_W = pac * 1.1m;
        w.AnzahlEinspeisephasen = phasen;
        w.EtaMax_Absolute = 0.975m;
        w.EtaEuro_Absolute = 0.965m;
        w.EtaEuro_pro = 96.5m;
        // DC-Klemmen für Leiter von 2,5 bis 6 mm² (die Kabelwahl der Verkabelung, ModPVscout.55, liest sie)
        w.minEingangsquerschnitt_qmm = 2.5m;
        w.maxEingangsquerschnitt_qmm = 6m;
        for (int i = 0; i < tracker; i++)
            w.ListMPPTracker.Add(new Galnelio.Datentypen.MPPTracker(1, 16m, pac * 1.1m / tracker, 20m, 160m, 800m, 160m, 800m, null));
        return w;
    }

    // Die Lastgangvorlage, wie getLastgaengeDatabase sie liest: ein Datenjahr mit
    // einem Haushaltsprofil, die mittlere Leistung (W) je Monat (im Jahr 4035 kWh), das GetLastprofil
    // auf den Jahresverbrauch des Projekts skaliert.
    static void erzeugeLastgaenge(string z)
    {
        double[] w = { 560, 530, 480, 430, 400, 380, 380, 390, 420, 470, 530, 580 };
        var werte = new Galnelio.Berechnung.Elektrik.Lastprofil.Lastprofil_Data.Wert[w.Length];
        for (int i = 0; i < w.Length; i++)
            werte[i] = new Galnelio.Berechnung.Elektrik.Lastprofil.Lastprofil_Data.Wert(new System.DateTime(2010, i + 1, 1), w[i]);
        var lp = new Galnelio.Berechnung.Elektrik.Lastprofil.Lastprofil_Data();
        lp.Werte = werte;
        lp.LastprofilBasics = new Galnelio.Berechnung.Elektrik.Lastprofil.LastprofilBasics();
        lp.LastprofilBasics.Profil = new Galnelio.Berechnung.Elektrik.Lastprofil.ProfilDict();
        lp.LastprofilBasics.Profil.key = Galnelio.Berechnung.Elektrik.Lastprofil.Profil.Haushalt_ermittelt;
        lp.LastprofilBasics.Profil.value = "Haushalt";
        var jahr = new Galnelio.Berechnung.Elektrik.Lastprofil.Lastprofil_Datasets();
        jahr.Jahr = "2010";
        jahr.ArrayLastprofil = new[] { lp };
        var liste = new List<Galnelio.Berechnung.Elektrik.Lastprofil.Lastprofil_Datasets> { jahr };
        Galnelio.Helper.XML.Serialisation<List<Galnelio.Berechnung.Elektrik.Lastprofil.Lastprofil_Datasets>>.startSerialize(z, liste, XT.Binaer, false);
    }

    // Solarkabel als Meterware (4, 6, 10, 16 mm², ohne Stecker), wie getKabelStreckenDatabase
    // (ModPVscout.29) sie liest; Standardverkabelung und Kabelwahl (ModPVscout.53/.55) suchen Meterware ohne Stecker.
    static void erzeugeKabelStrecken(string z)
    {
        var kabel = new List<PVscout.Artikel.KabelStrecke>();
        foreach (decimal q in new[] { 4m, 6m, 10m, 16m })
        {
            var k = new PVscout.Artikel.KabelStrecke();
            k.Artikelnummer = "SK-" + q.ToString(System.Globalization.CultureInfo.InvariantCulture);
            k.Bezeichnung = "Solarkabel " + q.ToString(System.Globalization.CultureInfo.InvariantCulture) + " mm²";
            k.Typ = k.Bezeichnung;
            k.Hersteller = "Allgemein";
            k.Aktiv = true;
            k.ArtikelIstVerfuegbar = true;
            k.Nennquerschnitt_mm2 = q;
            k.Anschluss = Galnelio.Typ.Anschluss.UNBEKANNT;
            k.Stecker = Galnelio.Typ.Stecker.UNBEKANNT;
            k.StreckenTyp = Galnelio.Typ.Strecke.METERWARE;
            k.EinfacheLaenge_m = 1.0;
            kabel.Add(k);
        }
        Galnelio.Helper.XML.Serialisation<List<PVscout.Artikel.KabelStrecke>>.startSerialize(z, kabel, XT.XML, false);
    }

    // Lanvotra (ModDatenbankLanvotra.getDatabase_LanvotraSchienentyp): die vier Schienentypen, die
    // Schienentyp.getSchienentypen nach ihrer Bezeichnung sucht (Medium und Strong, beim Plan-System
    // Little Plan und Plan), Modul- und Basisprofil, wie erzeugeSchienenTypen sie baut.
    static void erzeugeLanvotra(string z)
    {
        var typen = new List<global::Lanvotra.Typ.Schienentyp>();
        foreach (var b in new[] { global::Lanvotra.Typ.Schienentyp.c_Typ_Medium, global::Lanvotra.Typ.Schienentyp.c_Typ_Strong,
                                  global::Lanvotra.Typ.Schienentyp.c_Typ_Little_Plan, global::Lanvotra.Typ.Schienentyp.c_Typ_Plan })
            typen.Add(new global::Lanvotra.Typ.Schienentyp(Stuetzweite(), new List<Galnelio.Typ.Profilart> { Galnelio.Typ.Profilart.Modultraegerprofil, Galnelio.Typ.Profilart.Basisprofil },
                new Galnelio.Datentypen.ArtikelText(b, b, b, b, b, string.Empty), false, b, b));
        Galnelio.Helper.XML.Serialisation<List<global::Lanvotra.Typ.Schienentyp>>.startSerialize(z, typen, XT.XML, false);

        // Haken und Schrauben baut erzeugeBefestigungsmittel/erzeugeSchraube aus Ressourcen, die nur ihren
        // Namen halten: der Haken "Standard" und die Holzschraube "Standard", die der GestellsystemManager jedem Schrägdach
        // gibt, und die Schrauben, die die Stückliste nennt (BasisGestellLanvotra: 73000808 und 73000971 je Haken,
        // getSchraubeRahmenKlemmen: RT009351-1, 73001655, SCHRAUBE_45_50 je Klemme nach Modulhöhe).
        Galnelio.Helper.XML.Serialisation<List<global::Lanvotra.Artikel.Haken>>.startSerialize(z, new List<global::Lanvotra.Artikel.Haken> {
            Haken(new global::Lanvotra.Artikel.Haken(), "Standard", "Lanvotra", Galnelio.Typ.Dacheindeckung.ZIEGEL_DACHPFANNE, Galnelio.Typ.Dacheindeckung.BIBERSCHWANZ,
                  Galnelio.Typ.Dacheindeckung.MOENCH_NONNE, Galnelio.Typ.Dacheindeckung.SCHIEFER, Galnelio.Typ.Dacheindeckung.WELLETERNIT) }, XT.XML, false);
        var schrauben = new List<global::Lanvotra.Artikel.Schraube>();
        foreach (var nr in new[] { "Standard", "73000808", "73000971", "RT009351-1", "73001655", "SCHRAUBE_45_50" })
        {
            var sc = Artikel(new global::Lanvotra.Artikel.Schraube(), nr, nr);
            sc.Hersteller = "Lanvotra"; sc.Verpackungseinheit = 1;
            if (nr == "Standard") sc.Schraubentyp = global::Lanvotra.Artikel.Schraube.enumSchraubenTyp.HolzSchraube;
            schrauben.Add(sc);
        }
        Galnelio.Helper.XML.Serialisation<List<global::Lanvotra.Artikel.Schraube>>.startSerialize(z, schrauben, XT.XML, false);
    }
    // Die Artikel des herstellerneutralen Gestellsystems (MelvaTo_OneFitsAll.berechneStueckliste), die es
    // unter ihren Artikelnummern (Galnelio.Typ.Artikeltyp) in den allgemeinen Tabellen sucht: die Schiene als Meterware
    // (getSchieneDatabase, Datenbank_Schiene.dat), Mittelklemme und Montageplatte (getKlemmenAusDB, Datenbank_Klemme.dat),
    // der Dachhaken (getHakenAusDB, Datenbank_Haken.dat).
    static void erzeugeNeutralesGestellsystem(string z)
    {
        var schiene = Artikel(new PVscout.Artikel.Schiene(), "AluSchieneLang", "Aluminium-Montageschiene");
        schiene.Einheit = Galnelio.Typ.Unit.METER_ZWEI_NKST;
        Galnelio.Helper.XML.Serialisation<List<PVscout.Artikel.Schiene>>.startSerialize(z, new List<PVscout.Artikel.Schiene> { schiene }, XT.XML, false);
        var klemmen = new List<PVscout.Artikel.Klemme> {
            Artikel(new PVscout.Artikel.Klemme(), "KlemmeMittel", "Mittelklemme"),
            Artikel(new PVscout.Artikel.Klemme(), "KlemmeMontageplatte", "Montageplatte") };
        Galnelio.Helper.XML.Serialisation<List<PVscout.Artikel.Klemme>>.startSerialize(z, klemmen, XT.XML, false);
        var haken = new List<PVscout.Artikel.Haken> { Artikel(new PVscout.Artikel.Haken(), "HakenSchraubeHolzbalken", "Dachhaken mit Holzschraube") };
        Galnelio.Helper.XML.Serialisation<List<PVscout.Artikel.Haken>>.startSerialize(z, haken, XT.XML, false);
        // Die Stütze der Aufständerung auf dem Flachdach, je Stütze der Bedarfsliste (berechneStueckliste, getStuetzenAusDB).
        var stuetzen = new List<PVscout.Artikel.Stuetzen> { Artikel(new PVscout.Artikel.Stuetzen(), "Stuetze", "Stütze der Aufständerung") };
        Galnelio.Helper.XML.Serialisation<List<PVscout.Artikel.Stuetzen>>.startSerialize(z, stuetzen, XT.XML, false);
    }

    // MiveTro (ModDatenbankMiveTro). Sein Schienentyp aus dem eigenen Erbauer (erzeugeSchienenTypen:
    // "Typ 1"; die Aufständerung nimmt den ersten der Tabelle); die Schrauben und die Unterkonstruktion, die seine
    // Stücklisten unter ihrer Nummer suchen (Aufstaenderung.getStueckliste: Klemmen, Schrauben, Seitenbleche,
    // Distanzstück, die Schutzmatten der Bautenschutz-Typen; BasisGestellMiveTro.getStueckliste: die Schrauben zu
    // Haken und Modulen). Die erzeuge-Funktionen der Artikel lesen Ressourcentabellen, die hier nur ihren Namen halten.
    static void erzeugeMiveTro(string z)
    {
        var modul = typeof(global::MiveTro.Typ.Schienentyp).Assembly.GetType("ModDatenbankMiveTro");
        Galnelio.Helper.XML.Serialisation<List<global::MiveTro.Typ.Schienentyp>>.startSerialize(z,
            (List<global::MiveTro.Typ.Schienentyp>)modul.GetMethod("erzeugeSchienenTypen").Invoke(null, null), XT.XML, false);
        var schrauben = new List<global::MiveTro.Artikel.Schraube>();
        foreach (var t in new[] { new[] { "4101696", "Schraube Flachkopf 8,0x20 blank" }, new[] { "4100582", "Schraube Sechskant 8,0x35-15 blank" },
                                  new[] { "4100576", "Distanzstück Sechskant 8,0x22 blank" }, new[] { "CRP/A4/A4 6.3/19 (20mm)", "CRP/A4/A4 6.3/19 (20mm)" },
                                  new[] { "CRS/M/B 8.0/118/13 (70mm)", "CRS/M/B 8.0/118/13 (70mm)" }, new[] { "CR1/M/B 7.5/25", "CR1/M/B 7.5/25" } })
        {
            var a = Artikel(new global::MiveTro.Artikel.Schraube(), t[0], t[1]);
            a.Hersteller = "MiveTro"; a.Verpackungseinheit = 1;
            schrauben.Add(a);
        }
        Galnelio.Helper.XML.Serialisation<List<global::MiveTro.Artikel.Schraube>>.startSerialize(z, schrauben, XT.XML, false);
        var uk = new List<global::MiveTro.Artikel.Unterkonstruktion>();
        foreach (var t in new[] { new[] { "4100690", "Mittelklemme" }, new[] { "4101102", "Endklemme" }, new[] { "4100664", "Seitenblech alt" },
                                  new[] { "4100674", "Seitenblech neu" }, new[] { "Schwere Schutzmatte", "Schwere Schutzmatte" },
                                  new[] { "PVA Systemschutz M UV Ultra", "PVA Systemschutz M UV Ultra" }, new[] { "4.903.142", "Schraube Unterkonstruktion" } })
        {
            var a = Artikel(new global::MiveTro.Artikel.Unterkonstruktion(), t[0], t[1]);
            a.Hersteller = "MiveTro"; a.Verpackungseinheit = 1;
            uk.Add(a);
        }
        Galnelio.Helper.XML.Serialisation<List<global::MiveTro.Artikel.Unterkonstruktion>>.startSerialize(z, uk, XT.XML, false);
        // Die Schiene, aus deren 5-m-Stangen die Stückliste die Grundschienen der Aufständerung schneidet
        // (BasisGestellMiveTro.getSchienen: 4.931.030, je Stange die Schraube 4.903.142).
        var schiene = Artikel(new global::MiveTro.Artikel.Schiene(), "4.931.030", "Schiene 5 m");
        schiene.Hersteller = "MiveTro"; schiene.Verpackungseinheit = 1; schiene.IstStange = true; schiene.SchienenLaenge_mm = 5000;
        Galnelio.Helper.XML.Serialisation<List<global::MiveTro.Artikel.Schiene>>.startSerialize(z, new List<global::MiveTro.Artikel.Schiene> { schiene }, XT.XML, false);
    }

    // RALLATIX (ModDatenbankRALLATIX, Tabellen ORGINAL): die Schrauben und der Nutenstein, die die
    // Stückliste seines einlagigen Systems unter ihrer Nummer sucht (EinlagigesKlemmsystem.getStueckliste: die Schraube
    // der Endklemmen, Schraube.getArtNrSchraubeFuerEndklemme M8x25, bei Laminatklemmen 334206/338694; je Klemme der
    // Nutenstein 1007503 oder die Schraube 8000946). Sein Modul baut keine Artikeltabelle selbst.
    static void erzeugeRALLATIX(string z)
    {
        var schrauben = new List<global::RALLATIX.Artikel.Schraube>();
        foreach (var t in new[] { new[] { global::RALLATIX.Artikel.Schraube.c_ARTNR_M8x25, "Schraube M8x25" }, new[] { "334206", "Schraube Laminatklemme" },
                                  new[] { "338694", "Schraube Laminatklemme Pro" }, new[] { "8000946", "Schraube Klemme" } })
        {
            var a = Artikel(new global::RALLATIX.Artikel.Schraube(), t[0], t[1]);
            a.Hersteller = "RALLATIX"; a.Verpackungseinheit = 1;
            schrauben.Add(a);
        }
        Galnelio.Helper.XML.Serialisation<List<global::RALLATIX.Artikel.Schraube>>.startSerialize(z, schrauben, XT.ORGINAL, false);
        var nutenstein = Artikel(new global::RALLATIX.Artikel.Unterkonstruktion(), "1007503", "Nutenstein");
        nutenstein.Hersteller = "RALLATIX"; nutenstein.Verpackungseinheit = 1;
        Galnelio.Helper.XML.Serialisation<List<global::RALLATIX.Artikel.Unterkonstruktion>>.startSerialize(z,
            new List<global::RALLATIX.Artikel.Unterkonstruktion> { nutenstein }, XT.ORGINAL, false);
    }

    // IXRATEC (ModDatenbankIXRATEC) baut Haken und Klemmen aus Tabellen in den Ressourcen, die hier nur
    // ihren Namen halten: die Haken, die der GestellsystemManager für Relay nennt ("Relay 19" für die übrigen
    // Schrägdach-Eindeckungen, "Blechfalz", "Kalzip"), und die Klemmen, die getEndKlemme/getMittelKlemme für gerahmte
    // Module nennen (THEndklemme: ETX_25_mm, ETX_35_mm End-, ETZ_25_mm, ETZ_35_mm Mittelklemmen), wie erzeugeKlemmen sie baut.
    static void erzeugeIXRATEC(string z)
    {
        Galnelio.Helper.XML.Serialisation<List<global::IXRATEC.Artikel.Haken>>.startSerialize(z, new List<global::IXRATEC.Artikel.Haken> {
            Haken(new global::IXRATEC.Artikel.Haken(), "Relay 19", "IXRATEC", Galnelio.Typ.Dacheindeckung.ZIEGEL_DACHPFANNE, Galnelio.Typ.Dacheindeckung.BIBERSCHWANZ,
                  Galnelio.Typ.Dacheindeckung.MOENCH_NONNE, Galnelio.Typ.Dacheindeckung.SCHIEFER, Galnelio.Typ.Dacheindeckung.WELLETERNIT),
            Haken(new global::IXRATEC.Artikel.Haken(), "Blechfalz", "IXRATEC", Galnelio.Typ.Dacheindeckung.BLECHFALZ),
            Haken(new global::IXRATEC.Artikel.Haken(), "Kalzip", "IXRATEC", Galnelio.Typ.Dacheindeckung.KALZIPDACH) }, XT.XML, false);
        var klemmen = new List<global::IXRATEC.Artikel.Klemme>();
        foreach (var nr in new[] { global::IXRATEC.Typ.THEndklemme.ETX_25_mm, global::IXRATEC.Typ.THEndklemme.ETX_35_mm, global::IXRATEC.Typ.THEndklemme.ETZ_25_mm, global::IXRATEC.Typ.THEndklemme.ETZ_35_mm })
        {
            var k = Artikel(new global::IXRATEC.Artikel.Klemme(), nr, nr);
            k.Hersteller = "IXRATEC"; k.Verpackungseinheit = 1;
            k.KlemmenArt = nr.StartsWith("ETX") ? Galnelio.Typ.KlemmenArt.ENDKLEMME : Galnelio.Typ.KlemmenArt.MITTELKLEMME;
            k.RahmenArt = Galnelio.Typ.PVModulrahmen.RAHMEN;
            k.MinModulDicke_mm = 30; k.MaxModulDicke_mm = 50; k.AbstandPVModule_mm = 20;
            klemmen.Add(k);
        }
        Galnelio.Helper.XML.Serialisation<List<global::IXRATEC.Artikel.Klemme>>.startSerialize(z, klemmen, XT.XML, false);
    }

    // Die Rohdaten der Projektstandorte (getRohdatenAusDB, Datenbank der Projektstandorte in Solar-Standorte,
    // die der Start aus "Default Standorte" kopiert): fünf deutsche Orte mit ihren Koordinaten, der Höhe und den
    // langjährigen Monatssummen der Globalstrahlung auf die Horizontale (kWh/m²) und Monatsmitteln der Temperatur (°C).
    static void erzeugeStandorte(string z)
    {
        var db = new ALVAVEL.Ertrag.StandortProjekt();
        db.RohdatenListe.Add(Rohdaten("0101010001", 52.52, 13.40, 34,
            new double[] { 19, 33, 68, 112, 147, 152, 151, 129, 86, 51, 22, 14 },
            new double[] { 0.6, 2.3, 5.1, 10.2, 14.8, 17.9, 20.3, 19.7, 15.3, 10.0, 5.0, 1.5 }));
        db.RohdatenListe.Add(Rohdaten("0101020001", 53.55, 10.00, 6,
            new double[] { 17, 32, 64, 110, 146, 146, 145, 124, 82, 47, 21, 12 },
            new double[] { 1.4, 1.9, 4.6, 8.9, 13.1, 16.0, 18.4, 18.1, 14.7, 10.1, 5.6, 2.4 }));
        db.RohdatenListe.Add(Rohdaten("0101030001", 50.94, 6.96, 53,
            new double[] { 21, 36, 70, 113, 143, 149, 150, 130, 89, 54, 25, 16 },
            new double[] { 2.6, 3.4, 6.6, 10.3, 14.5, 17.3, 19.3, 18.8, 15.2, 11.1, 6.5, 3.5 }));
        db.RohdatenListe.Add(Rohdaten("0101040001", 48.14, 11.58, 519,
            new double[] { 30, 48, 85, 121, 150, 160, 163, 142, 100, 63, 33, 24 },
            new double[] { -0.5, 0.9, 4.8, 9.0, 13.6, 16.8, 18.9, 18.5, 14.5, 9.5, 4.3, 0.8 }));
        db.RohdatenListe.Add(Rohdaten("0101050001", 47.99, 7.85, 278,
            new double[] { 30, 47, 84, 117, 145, 158, 162, 139, 99, 60, 32, 23 },
            new double[] { 1.9, 3.3, 7.0, 10.6, 14.9, 18.2, 20.3, 19.8, 15.8, 11.1, 6.0, 2.8 }));
        Galnelio.Helper.XML.Serialisation<ALVAVEL.Ertrag.StandortProjekt>.startSerialize(z, db, XT.XML, false);
        erzeugeKlimadatei(z, db);
    }

    // Die Klimadatei zur ID, die die Standortseite einem von Hand eingegebenen deutschen Standort gibt
    // (EU DE000 000 0000), im Klartextformat 0002, das Standort.getEinstrahlungsdaten und getMittTemperaturwerte
    // lesen (getKlartextStream findet sie unter der ID): aus dem Mittel der Monatswerte der Projektstandorte
    // oben, über die Wettersynthese des Programms (wie die Erzeugungskurve des Speichers) für jede Neigung
    // und jeden Azimut ihres Rasters (getNeigungIndex, getAzimutIndex; 180° Süden). Nach der Typzeile 12
    // Kopfzeilen, dann je Einstrahlungsklasse i (i W/m²) eine Zeile: die Minuten im Jahr je Azimut * 15 +
    // Neigung, in Spalte 165 die mittlere Modultemperatur der Klasse (Luft + 25 K je 800 W/m²).
    static void erzeugeKlimadatei(string z, ALVAVEL.Ertrag.StandortProjekt db)
    {
        int n = db.RohdatenListe.Count, k = Galnelio.Standort.Standort.c_Einstrahlungsklassen;
        double[] e = new double[12], t = new double[12];
        double breite = 0, laenge = 0, hoehe = 0;
        foreach (var r in db.RohdatenListe)
        {
            breite += r.Breitengrad / n; laenge += r.Laengengrad / n; hoehe += r.HNN / n;
            for (int m = 0; m < 12; m++) { e[m] += r.Einstrahlungen[m + 1] / n; t[m] += r.Temperaturen[m + 1] / n; }
        }
        var par = new Galnelio.WetSynService.ZeitschritteParameter { Albedo = 0.2, Zeitzone = 1, AnzahlJahre = 1 };
        var uebergabe = new Galnelio.WetSynService.ZeitschritteUebergabe
        {
            Rohdaten = new Galnelio.WetSynService.Rohdaten { Breitengrad = breite, Laengengrad = laenge, Einstrahlungsdaten = e, Temperaturwerte = t },
            ZeitschritteParameter = par
        };
        int[] neigung = { 0, 5, 10, 15, 20, 25, 28, 30, 35, 40, 45, 50, 60, 75, 90 };
        int[] azimut = { 0, 30, 60, 90, 105, 120, 135, 150, 160, 170, 180 };
        var minuten = new int[k + 1, 165];
        var tSumme = new double[k + 1];
        var tAnzahl = new int[k + 1];
        for (int x = 0; x < 11; x++)
            for (int i = 0; i < 15; i++)
            {
                par.Neigung = neigung[i]; par.Ausrichtung = azimut[x] - 180;
                var rueck = new Galnelio.WetterdatenSynthese.Data.Zeitschritte.ZeitschritteRueckgabe();
                var dienst = new Galnelio.WetSynService.service();
                dienst.Inject(rueck);
                dienst.GetZeitschritteFuenfZehnMinuten(uebergabe);
                for (int j = 0; j < rueck.GesamtSchiefeEbende.Length; j++)
                {
                    double g = rueck.GesamtSchiefeEbende[j];
                    int c = System.Math.Min(k, (int)System.Math.Round(g));
                    minuten[c, x * 15 + i] += 15;
                    tSumme[c] += rueck.Temperatur[j] + 25 * g / 800; tAnzahl[c]++;
                }
            }
        var inv = System.Globalization.CultureInfo.InvariantCulture;
        var text = new System.Text.StringBuilder();
        text.Append("0002\nEUDE0000000000\nMittel der Projektstandorte (Datenbank_ALVAVEL_StandortProjekt.dat)\n");
        text.Append("Breite " + breite.ToString("0.00", inv) + "\nLaenge " + laenge.ToString("0.00", inv) + "\nHoehe " + hoehe.ToString("0", inv) + "\nZeitzone 1\nAlbedo 0.2\n");
        text.Append("Einstrahlung kWh/m2 " + string.Join(";", System.Array.ConvertAll(e, v => v.ToString("0.0", inv))) + "\n");
        text.Append("Temperatur C " + string.Join(";", System.Array.ConvertAll(t, v => v.ToString("0.0", inv))) + "\n");
        text.Append("Klasse i = i W/m2\nMinuten je Jahr je Azimut * 15 + Neigung\nSpalte 165 mittlere Modultemperatur\n");
        for (int c = 0; c <= k; c++)
        {
            for (int s = 0; s < 165; s++) text.Append(minuten[c, s].ToString(inv)).Append(';');
            text.Append(tAnzahl[c] > 0 ? (tSumme[c] / tAnzahl[c]).ToString("0.0", inv) : "0").Append('\n');
        }
        System.IO.File.WriteAllText(z + "EUDE0000000000.mdb1", text.ToString(), new System.Text.UTF8Encoding(false));
    }

    static ALVAVEL.Ertrag.Rohdaten Rohdaten(string id, double breite, double laenge, double hoehe, double[] einstrahlung, double[] temperatur)
    {
        var r = new ALVAVEL.Ertrag.Rohdaten();
        r.Id = id; r.Breitengrad = breite; r.Laengengrad = laenge; r.HNN = hoehe;
        r.Temperaturzone = "1"; r.Truebungszone = "1"; r.Zeitzone = "1";
        for (int m = 0; m < 12; m++) { r.Einstrahlungen.Add(m + 1, einstrahlung[m]); r.Temperaturen.Add(m + 1, temperatur[m]); }
        return r;
    }
}
