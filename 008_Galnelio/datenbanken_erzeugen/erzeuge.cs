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

        // x12: drei allgemeine PV-Module (kein Herstellerkatalog) für Modulauswahl und Dachzeichnung, Datenbank_PVModul.dat (getPVModul_PVscoutDatabase)
        var module = new List<Galnelio.Artikel.PVModul> {
            Modul("GM-400M", "Monomodul 400 W", Galnelio.Typ.Zellen.MONOKRISTALLIEN, 400m, 37.0m, 13.70m, 31.0m, 12.90m, 1722m, 1134m, 30m, 21.5m, 54),
            Modul("GM-370M", "Monomodul 370 W", Galnelio.Typ.Zellen.MONOKRISTALLIEN, 370m, 41.0m, 11.40m, 34.2m, 10.82m, 1755m, 1038m, 35m, 20.0m, 66),
            Modul("GM-300P", "Polymodul 300 W", Galnelio.Typ.Zellen.POLYKRISTALLIEN, 300m, 39.8m, 9.60m, 32.4m, 9.26m, 1650m, 992m, 35m, 18.5m, 60) };
        Galnelio.Helper.XML.Serialisation<List<Galnelio.Artikel.PVModul>>.startSerialize(z, module, XT.XML, false);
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
}
