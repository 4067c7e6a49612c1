/*
 * Works out the self-consumption (Direktverbrauch) liquidity of a project for each year and as a
 * running total, along with the helper figures it depends on. The chain is: a gross cash flow
 * built from income, avoided purchase costs and costs, minus credit and VAT payments; a net cash
 * flow after tax; and a liquidity value after the repair reserve and the deconstruction or
 * residual value. The cumulative method adds that liquidity over the years. Other methods supply
 * investment costs, running costs with part-year proration, a tariff weighted by power band, a
 * break-even and an amortisation year, and the direct-marketing share.
 */
using System;
using System.Windows.Forms;
using System.Xml.Serialization;

namespace Galnelio.Wirtschaftlichkeit.Data
{
    public partial class Project : Document
    {
        #region Liquiditätsregeln
        /*****************************************************************************
         * Berechnung der kummulierten Liquidität für den Eigennutzungsrechner 
         * ***************************************************************************/

        /// <summary>
        /// Berechnet die kummulierte Ertragsliquidität des Direktverbrauchers
        /// </summary>
        /// <param name="year">Jahr von Interesse</param>
        public decimal LiquidityAccDirektverbauch(int year)
        {
            // Years before 0 or after LastYear give 0, so a year past the horizon returns 0 rather
            // than the final running total.
            if(year < 0)
                return 0;

            decimal liquidity = 0;

            if (year > this.LastYear)
			{
				return 0;
			}
            else
            {
                liquidity = 0;
                // Adds years 0 through year inclusive, and each year runs the full cash-flow chain
                // again, so a call for year n makes n+1 liquidity calculations.
                for (int i = 0; i <= year; i++)
                {
                    liquidity += LiquidityDirektverbrauch(i);
                }
                return liquidity;
            }
        }

        /// <summary>
        /// Berechnet die Ertragsliquidität des Direktverbrauchers
        /// </summary>
        /// <param name="year">Jahr von Interesse</param>
        public decimal LiquidityDirektverbrauch(int year)
        {
            if (year < 0)
                return 0;

            if (year > this.LastYear)
            {
                return 0;
            }
            else
            {
                // Liquidity is the net cash flow, minus the repair reserve for the year, plus the
                // deconstruction and residual value for that year.
                return NetCashFlowLiqDirektverbrauch(year) - RepairReserve(year) + DeconstrAndResidual(year);
            }
        }

        /* ***************** Netto-Cashflow *********************************************/

        /// <summary>
        /// Berechnung des Netto-Cashflows für Liquiditätsberechnung Eigennutzungsrechner
        /// </summary>
        /// <param name="year">Jahr von Interesse</param>
        public decimal NetCashFlowLiqDirektverbrauch(int year)
        {
            if (year < 0)
                return 0;

            if (year > this.LastYear)
            {
                return 0;
            }
            else
            {
                // The net cash flow is the gross cash flow less the tax paid in that year.
                return GrossCashFlowLiqDirektverbrauch(year) - TaxPayment(year);
            }
        }

        /**************** Brutto-Cashflow Eigenverbauch********************************/

        /// <summary>
        /// Berechnung des gesamten Brutto-Cashflows für Liquiditätsberechnung Eigennutzungsrechner
        /// </summary>
        /// <param name="year">Jahr von Interesse</param>
        public decimal GrossCashFlowLiqDirektverbrauch(int year)
        {
            if (year < 0)
                return 0;

            if (year > this.LastYear)
            {
                return 0;
            }
            else
            {
                decimal cashflow = 0;
                // The investment is an outflow only in year 0. It always uses the gross cost,
                // whichever way Vorsteuerabzug is set.
                if (year == 0)
                {
                    cashflow = -InvestmentCostsGrossDirektverbrauch();
                }

                //Zusammenrechnung
                cashflow += IncomeFuerEinspeisungBeiEigennutzung(year)
                        + Direktverbauch(year)
                        - RunningCostsLiq(year)
                        - BetriebskostenEigenverbrauch(year)
                        + VermiedeneStrombezugskosten(year)
                        - get_EEGUmLAgeAbzuege(year)
                        + ErloeseDirektvermarktung(year);

                // Takes off the payment of every credit, index 0 to CreditCount-1, for this year
                // before the VAT payment.
                for (int i = 0; i < CreditCount; i++)
                {
                    cashflow -= CreditPayment(i,year);
                }
                cashflow -= VatPayment(year);
                return cashflow;
            }
        }

        /// <summary>
        ///- Emittlung der Anzahl der Jahre bis Wirtschaftlichkeit, dann, wenn der Gewinn der Eigennutzung im Zeitverlauf bereits größer/gleich 0 wird 
        /// </summary>
        public int EigenstromnutzungSinvoll()
        {
            // Checks years 0 to LastYear-1, so LastYear itself is never tested. The first year
            // whose profit per kWh is zero or more is returned.
            for (int year = 0; year < LastYear; year++)
            {
                if (GewinnVerlustEigennutzungProKWH(year) >= 0)
                {
                    return year;
        
                }
            }
            // int.MaxValue means no year broke even, and callers must treat it as that sentinel.
            return int.MaxValue;
        }
        
        /// <summary>
        /// Bestimmung der Investkosten auf der Basis der Besteuerung (netto vs. brutto)
        /// </summary>
        public decimal InvestmentCostsDirektverbrauch()
        {
            // With input-tax deduction the net cost counts, otherwise the gross cost.
            if (this.Tax.Vorsteuerabzug)
            {
                return InvestmentCostsNetDirektverbrauch();
            }
            else
            {
                return InvestmentCostsGrossDirektverbrauch();
            }

        }

        /// <summary>
        /// Investkosten netto
        /// </summary>
        public decimal InvestmentCostsNetDirektverbrauch()
        {
			decimal investmentCosts = 0;	
			InvestmentCostType investmentCostsType;
			investmentCostsType = this.Installation.Investitionskosten.InvestmentCostsType;
			
				// Total takes the single overall figure. Detailed adds up the components but
				// subtracts Gutachten. Any other type starts at 0, and the one-time costs below
				// are added in every case.
				switch(investmentCostsType)
				{
					case InvestmentCostType.Total:
					investmentCosts = this.Installation.Investitionskosten.InvestitionsKostenGesamt; 
						
						break;
						
					case InvestmentCostType.Detailed:
					investmentCosts = this.Installation.Investitionskosten.Stromzaehler 
										+ this.Installation.Investitionskosten.Mehrkosten 
										+ this.Installation.Investitionskosten.Lager 
										+ this.Installation.Investitionskosten.Planung
										+ this.Installation.Investitionskosten.Elektroinstallation
											+ this.Installation.Investitionskosten.Baukosten
											- this.Installation.Investitionskosten.Gutachten;
						break;
				
					default:
						investmentCosts = 0 ;
						break;
				}

			investmentCosts += EinmaligeKostenDirektverbrauch();

			return investmentCosts;
        }

        /// <summary>
        /// Laufende Kosten des Direktverbrauchs für die Liquiditätsberechnung
        /// </summary>
		public decimal RunningCostsLiqDirektverbrauch(int year)
		{
            decimal sum;
		    decimal sumZeitwert_Nutzungsdauer;

            // The percentage type delegates for every year, before the range check below, so it is
            // not cut to 0 outside 0..LastYear.
            if (this.Installation.Betriebskosten.RunningCostsType == RunningCostsType.Percentage)
            {
                return RunningCosts(year) + BetriebskostenEigenverbrauch(year);
            }

            if (year < 0 || year > LastYear)
            {
                return 0;
            }

            sumZeitwert_Nutzungsdauer = this.Installation.Betriebskosten.ZeitwertWechselrichter
                                        + this.Installation.Betriebskosten.ZeitwertBatterie;
            sum = this.Installation.Betriebskosten.Wartung
                  + this.Installation.Betriebskosten.Versicherung
                  + this.Installation.Betriebskosten.Zaehlermiete
                  + this.Installation.Betriebskosten.Pacht
                  + this.Installation.Betriebskosten.Sonstiges
                  + BetriebskostenEigenverbrauch(year);

            // Year 0 carries only the inverter and battery time values, prorated by the months
            // left: MonthBegin 4 gives (13-4)/12 = 0.75 of them.
            if (year == 0)
            {
                return sumZeitwert_Nutzungsdauer * (13M - MonthBegin()) / 12M;
            }
            else if (year == 1)
            {
                // Year 1 takes the full time values plus the prorated running costs. When LastYear
                // is 1, this branch wins over the last-year branch.
                return sumZeitwert_Nutzungsdauer + sum * (13M - MonthBegin()) / 12M;
            }
            else if (year == LastYear)
            {
                // The last year is prorated by months in use: MonthEnd 6 gives half of the yearly
                // sum.
                return sum * MonthEnd() / 12M;
            }
            else
            {
                return RunningCosts(year) + BetriebskostenEigenverbrauch(year);
            }
		}

        /// <summary>
        /// Gewichteter Vergütungssatz des Eigenverbrauchs nach Leistungsstufen: bis 30 kWp, 30 bis 100 kWp, 100 bis 500 kWp, über 500 kWp
        /// </summary>
        private decimal BerechneVerguetung(decimal EigenverbrauchKleiner30kWp, decimal EigenverbrauchGroeßer30Kleiner100kWp, decimal EigenverbrauchGroeßer100Kleiner500kWp, decimal EigenverbrauchGroeßer500kWp)
        {
            decimal result;

            // Each band's rate is weighted by the kWp that falls in it. For example, 50 kWp with
            // rates 0.10 and 0.08 gives (30*0.10 + 20*0.08)/50 = 0.092. Power under 30, including
            // 0, takes the first rate and never divides.
            if(installation.Leistung < 30)
            {
                result = EigenverbrauchKleiner30kWp;
            }
            else if (installation.Leistung < 100)
            {
                result = (EigenverbrauchKleiner30kWp * 30 + EigenverbrauchGroeßer30Kleiner100kWp * (installation.Leistung - 30)) / installation.Leistung;
            }
            else if (installation.Leistung <= 500)
            {
                result = (EigenverbrauchKleiner30kWp * 30 + EigenverbrauchGroeßer30Kleiner100kWp * 70 + EigenverbrauchGroeßer100Kleiner500kWp * (installation.Leistung - 100)) / installation.Leistung;
            }
            else if (installation.Leistung > 500)
            {
                result = (EigenverbrauchKleiner30kWp * 30 + EigenverbrauchGroeßer30Kleiner100kWp * 70 + EigenverbrauchGroeßer100Kleiner500kWp * 400 + EigenverbrauchGroeßer500kWp * (installation.Leistung - 500)) / installation.Leistung;
            }
            else
            {
                // Not reached by any power value; falls back to the first-band rate.
                result = EigenverbrauchKleiner30kWp;
            }
            return result;
        }

        /// <summary>
        /// Liquiditätsbeeinflussende factoren
        /// </summary>
        /// <param name="creditNum">Index des Kredits</param>
        /// <param name="year">Jahr</param>
        public decimal BausparerAnsparung(int creditNum, int year)
        {
            // A negative credit index or year gives 0. Only a credit with Bausparer conditions
            // adds its savings contribution, based on the project's start month.
            if (creditNum >= 0 && year >= 0)
            {
                Credit credit = (Credit)this.Financing.Credits[creditNum];

                if (credit != null && credit.Darlehensbedingung != null)
                {
                    if(credit.Darlehensbedingung.TypDarlehensbedingung == CreditConditionTyp.Bausparer)
                        return credit.BausparangebotAnsparung(year, this.MonthBegin());
                    else
                        return 0;
                }
            }
            return 0;
        }

        /// <summary>
        /// Amortisationsrechung des Eigenstrom verbrauchers
        /// </summary>
        public int ZusatzinvestAmortisationsJahr() {
            int year = 0;
            decimal Kapital = 0;

            // The starting capital is the sum of TilgungsZeitKredit when RemainingCreditNegative
            // has entries. Otherwise it is Bankzins added once per design year.
            if (this.Eigenstromnutzung.RemainingCreditNegative != null && this.Eigenstromnutzung.RemainingCreditNegative.Count > 0)
            {
                for (int i = 0; i < this.Eigenstromnutzung.TilgungsZeitKredit.Count; i++)
                {
                    Kapital += (decimal)this.Eigenstromnutzung.TilgungsZeitKredit[i];
                }
            }
            else
            {
                for (int i = 0; i < installation.PVAnlageAuslegungJahre; i++) {
                    Kapital += this.Eigenstromnutzung.Bankzins;
                }
            }

            Kapital += this.Eigenstromnutzung.Zusatzinvestition;

            // From year 1 the capital falls by the avoided purchase costs and the direct
            // consumption and rises by the EEG levy deductions. The first year it drops below 0 is
            // returned, and if it never does, year ends at 100.
            for (year = 1; year < 100; year++)
            {
                Kapital -= VermiedeneStrombezugskosten(year);
                Kapital += get_EEGUmLAgeAbzuege(year);
                Kapital -= Direktverbauch(year);
                if (Kapital < 0)
                {
                    return year;
                }
            }
            return year;
        }

        /// <summary>
        /// Direktverbrauchsanteil
        /// </summary>
        /// <param name="p_Year">Angabe des Jahres</param>
        public decimal DirektvermarktungsQuote(int p_Year)
        {
            // The maximum feed-in quota is worked out first, because a quota of 0 ends the
            // calculation below.
            double maxEinspeiseQuote = MaxEinspeiseQuote(p_Year);
            models.IProzentualeVerteilungDerProduziertenEnergie verteilung;

            // Year 0, years past the design life, or a zero feed-in quota give a share of 0.
            if (p_Year <= 0 || p_Year > installation.PVAnlageAuslegungJahre || maxEinspeiseQuote == 0)
            {
                return 0;
            }
            else if (eigenstromnutzung.Eigenverbrauchsprofil == null)
            {   //Alte Berechnung auf der Basis der Eigenverbrauchshöhe
                // Without a profile, the yearly self-use kWh counts only if an electricity meter
                // is present, otherwise 0 is passed.
                verteilung = new models.ProzentualeVerteilungDerProduziertenEnergie(maxEinspeiseQuote, (eigenstromnutzung.HasStromzaehler ? eigenstromnutzung.EigenstromnutzungInKWH : 0), eigenstromnutzung.DurchschnittlicherVerguetungssatz);
            }
            else
            {   //Berechnung auf der Basis des Eigenverbrauchsprofils
                // With a profile, the self-use value for this year comes from the profile entry at
                // p_Year, again only with a meter.
                verteilung = new models.ProzentualeVerteilungDerProduziertenEnergie(maxEinspeiseQuote, (eigenstromnutzung.HasStromzaehler ? (double)eigenstromnutzung.Eigenverbrauchsprofil[p_Year] : 0), eigenstromnutzung.DurchschnittlicherVerguetungssatz);
            }
            // Turns the percentage into a share of 1: if 70 percent falls under the 10 kWp band,
            // the result is (100-70)/100 = 0.30.
            return ((decimal)(100 - verteilung.ProzentProduzierteEnergieKleiner10kWp) / 100);
        }

        /// <summary>
        /// Berechnung der Abhängigkeit der Einspeisevergütung bei entsprechender Insel-Installation
        /// </summary>
        private double MaxEinspeiseQuote(int p_Year)
        {
		    //Abfrage des Installationstyp
            if (!this.Installation.IsInselanlage || p_Year > 21)
            {
                // Installations that are not island systems, and any year after 21, get the full
                // quota of 100.
                return 100;
            }

            // The year is passed as p_Year-1, so project year 1 becomes index 0 for the quota
            // lookup.
            return models.ProzentualeVerteilungDerProduziertenEnergie.MoeglicheEinspeiseQuote((double)this.Installation.Leistung, this.Installation.PVAnlageSpitzenleistung, this.Installation.VariableEinspeisequote, p_Year-1, Properties.Settings.Default.EEGVerguetungInselschlüssel);
        }
        #endregion
    }
}
