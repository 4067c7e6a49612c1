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
    }
}
