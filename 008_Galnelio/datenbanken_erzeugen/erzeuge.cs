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

        ErzeugeWechselrichter(z);
    }

    // x17 (Issue 17): drei allgemeine Wechselrichter für die Auslegung, wie getWechselrichterDatabase (ModPVscout.28) sie liest.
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
        for (int i = 0; i < tracker; i++)
            w.ListMPPTracker.Add(new Galnelio.Datentypen.MPPTracker(1, 16m, pac * 1.1m / tracker, 20m, 160m, 800m, 160m, 800m, null));
        return w;
    }
}
