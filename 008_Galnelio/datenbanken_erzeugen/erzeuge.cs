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
        erzeugeLastgaenge(z);
    }

    // x11 (issue 11): die Lastgangvorlage, wie getLastgaengeDatabase sie liest: ein Datenjahr mit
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
}
