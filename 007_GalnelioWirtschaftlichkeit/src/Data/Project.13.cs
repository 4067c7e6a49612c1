/*
 * Computes yearly shares of produced energy that are fed in or self-used, the direct-marketing
 * price and revenue, and the equity percentage of the investment. The methods take a year index
 * from 1 to LastYear and read the shared eigenstromnutzung and installation settings.
 * ErloeseDirektvermarktung combines Production, DirektvermarktungsQuote and
 * GetDirektvermarktungsPreisProkWh for the same year.
 */
using Galnelio.Wirtschaftlichkeit.Helper;
using System.Windows.Forms;
using Galnelio.Wirtschaftlichkeit.models;
using System.Runtime.CompilerServices;

namespace Galnelio.Wirtschaftlichkeit.Data
{
  public partial class Project : Document
  {
    #region Methods

    /// <summary>
    /// Bestimmung der Einspeisequote nach Einspeisetarif, Erlöse aus Eigenstromnutzung werden dabei nicht betrachtet 
    /// vgl. http://www.solarserver.de/solarmagazin/artikel-februar2006/pvq-finanziell.html
    /// </summary>
    /// <param name="p_Year">Berechnungsjahr</param>
    /// <returns></returns>
    public decimal EinspeiseQuote(int p_Year)
    {
      double quote;
      IProzentualeVerteilungDerProduziertenEnergie einspeisequote;
      double pvq;

      if( p_Year <= 0 )
        return 0;
      else if( p_Year <= LastYear )
      {
        // The year index is added to the installation year, so the capped branch applies once that
        // sum reaches 2014.
        if( p_Year + Installation.Year >= 2014 )
        {
          quote = MaxEinspeiseQuote(p_Year);

          // The per-year self-use profile is used only if it exists and MaxJahr is positive and
          // covers p_Year; otherwise the flat Selbstnutzung value applies. Inactive self-use
          // counts as 0.
          if( eigenstromnutzung.Verlauf != null && eigenstromnutzung.Verlauf.MaxJahr > 0 && eigenstromnutzung.Verlauf.MaxJahr >= p_Year )
            pvq = eigenstromnutzung.Aktiv ? (double) eigenstromnutzung.Verlauf.Selbstnutzung(p_Year) : 0.0;
          else
            pvq = eigenstromnutzung.Aktiv ? (double) eigenstromnutzung.Selbstnutzung : 0.0;

          // The feed-in percentage comes from this object, built from the year's production, the
          // maximum feed-in quote, the self-use share and the factor.
          einspeisequote = new EinspeisequoteMitEigenstromnutzungDeckelung(Production(p_Year), quote, pvq, (double) eigenstromnutzung.Faktor);

          return (decimal) einspeisequote.Prozent;
        }

        // Below the threshold the feed-in share is simply 100 minus the self-use percentage, or
        // 100 when self-use is inactive.
        if( !eigenstromnutzung.Aktiv )
          return 100;
        if( eigenstromnutzung.Verlauf != null && eigenstromnutzung.Verlauf.MaxJahr > 0 && eigenstromnutzung.Verlauf.MaxJahr >= p_Year )
          return 100 - (decimal) eigenstromnutzung.Verlauf.Selbstnutzung(p_Year);

        return 100 - eigenstromnutzung.Selbstnutzung;
      }

      return 0;
    }



    /// <summary>
    /// Bestimmung des Direktvermarktungspreis pro kWh
    /// </summary>
    /// <param name="p_Year"></param>
    /// <returns></returns>
    public decimal GetDirektvermarktungsPreisProkWh(int p_Year)
    {
      decimal preis;
      decimal zuschlag;

      // Year 0 passes this check, and the loop below then runs zero times, so it gets the same
      // price as year 1.
      if( p_Year < 0 || p_Year > LastYear )
        return 0;

      preis = eigenstromnutzung.Strompreis;
      zuschlag = eigenstromnutzung.GetDirektVermarktungsPreis(installation.Year, installation.Month);

      if( p_Year == 1 )
        return preis + zuschlag;

      decimal result = preis;

      // Only the base price grows, by Preissteigerung percent per year after the first, and the
      // surcharge is added unchanged. Example: price 0.10 at 2 percent in year 3 gives 0.10 × 1.02
      // × 1.02 = 0.10404 plus the surcharge.
      for( int i = 0; i < p_Year - 1; i++)
      {
        result = result * (1 + eigenstromnutzung.Preissteigerung / 100);
      }

      return result + zuschlag;
    }

    /// <summary>
    /// Bestimmung der Erlöse bei Direktvermarktung
    /// </summary>
    /// <param name="p_Year"></param>
    /// <returns></returns>
    public decimal ErloeseDirektvermarktung(int p_Year)
    {
      decimal result;

      if( p_Year < 0 || p_Year > LastYear)
        result = 0;
      else
        result = Production(p_Year) * DirektvermarktungsQuote(p_Year) * GetDirektvermarktungsPreisProkWh(p_Year);
      
      return result;
    }

    /// <summary>
    /// Eigenkapitalanteil berechnet sich aus dem Eigenkapital, das in Höhe des Nichtfinanzierungsanteils
    /// einzubringen ist, bezogen auf die Gesamtinvestitionskosten // http://www.solarserver.de/magazin/pvq2005/pvqkonvent.html
    /// </summary>
    /// <returns></returns>
    public decimal EigenkapitalAnteil()
    {
      decimal eigenkapital;
      decimal investitionen;

      eigenkapital = this.OwnCapital();
      investitionen = this.InvestmentCostsGross();

      // Returning 0 here avoids a division by zero.
      if( investitionen == 0 )
        return 0;

      // Gives a percentage, e.g. 20000 equity of 100000 investment gives 20.
      return (eigenkapital * 100) / investitionen;
    }
    
    #endregion //Methods
  }
}
