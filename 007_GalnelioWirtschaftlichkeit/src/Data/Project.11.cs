/*
 * Works out the economics of using the plant's own power directly: yearly cash balances, avoided
 * grid-purchase costs, EEG levy deductions, feed-in income and a dynamic payback year. Year
 * indexes are relative: 0 is the investment year and year n falls in calendar year
 * InbetriebnahmeJahr + n - 1. Most methods return 0 outside their valid year range.
 * BalanceDirektverbrauch sums the yearly income and cost terms, and Balance2Direktverbrauch builds
 * on it. KostenNetzbezugsStromProKWH can move Eigenstromnutzung.StartJahr forward, which changes
 * what the other methods that read StartJahr return.
 */
using System;

namespace Galnelio.Wirtschaftlichkeit.Data
{
    public partial class Project : Document
    {
        /// <summary>
        /// Returns the first year n whose sign of -CreditCapital(n) +
        /// AccountBalanceAfterIntTaxDirektverbrauch(n) differs from the sign in year 0. For
        /// example, if year 0 totals -5000 and the total first turns non-negative in year 9, the
        /// result is 9.
        /// </summary>
        public decimal DynamicAmortisationDirektverbrauch()
        {
            decimal residual = -CreditCapital(0);
            decimal balance = AccountBalanceAfterIntTaxDirektverbrauch(0);
            // A zero total counts as non-negative, and a crossing in either direction ends the
            // scan.
            bool negative = residual + balance < 0;
            int n = 1;
            while (n <= LastYear)
            {
                residual = -CreditCapital(n);
                balance = AccountBalanceAfterIntTaxDirektverbrauch(n);
                if (negative != (residual + balance < 0))
                {
                    return n;
                }
                n++;
            }
            // If the sign never changes up to LastYear, a plain Exception is thrown, so callers
            // must expect it.
            throw new Exception();
        }

        public decimal Balance2Direktverbrauch(int year)
        {
            // Unlike BalanceDirektverbrauch, year 0 is valid here, so the year-0 credit payments
            // and the investment are included.
            if ((year < 0) || (year > LastYear))
            {
                return new decimal(0);
            }
            // Deconstruction and residual value are added before the payments on every credit are
            // subtracted.
            decimal amount = BalanceDirektverbrauch(year) + DeconstrAndResidual(year);
            int i = 0;
            while (i < CreditCount)
            {
                amount = amount - CreditPayment(i, year);
                i++;
            }
            if (year == 0)
            {
                // The investment counts only once, in year 0.
                amount = amount - InvestmentCostsDirektverbrauch();
            }
            return amount;
        }

        public decimal BalanceDirektverbrauch(int year)
        {
            if ((year <= 0) || (year > LastYear))
            {
                return new decimal(0);
            }
            // Income terms are avoided purchase costs, the Direktverbauch term, direct-marketing
            // revenue and feed-in income. Cost terms are EEG levy, own-use operating costs,
            // running costs and repair reserve.
            decimal kalkulatorisch = VermiedeneStrombezugskosten(year) - get_EEGUmLAgeAbzuege(year) - BetriebskostenEigenverbrauch(year) - this.RunningCosts(year) - RepairReserve(year) + Direktverbauch(year) + ErloeseDirektvermarktung(year) + IncomeFuerEinspeisungBeiEigennutzung(year);
            return kalkulatorisch;
        }

        public decimal IncomeFuerEinspeisungBeiEigennutzung(int year)
        {
            if ((year <= 0) || (year > LastYear))
            {
                return new decimal(0);
            }
            if (installation.Leistung <= 0)
            {
                return new decimal(0);
            }
            if (Payment(year) <= 0)
            {
                return new decimal(0);
            }
            decimal zuschlag = get_PaymentZuschlag_FuerEEGUmlageUndEigenverbrauch(year);
            // EinseiseQuote is a percentage. For example, 1000 kWh × (0.12 + 0) × 40 / 100 = 48.
            return Production(year) * (Payment(year) + zuschlag) * EinspeiseQuote(year) / 100;
        }

        public decimal get_PaymentZuschlag_FuerEEGUmlageUndEigenverbrauch(int year)
        {
            if (installation.Leistung <= 0)
            {
                return new decimal(0);
            }
            if (installation.InstallationType == InstallationType.Inselanlagen_September2014)
            {
                return new decimal(0);
            }
            // The calendar year is passed as InbetriebnahmeJahr + year - 1, and the own-use quota
            // is turned from a percentage into a fraction. The result goes through double, so
            // decimal precision is lost.
            return (decimal)(double)EigenverbrauchsZuschlag((double)installation.Leistung, installation.InbetriebnahmeJahr, installation.InbetriebnahmeMonat, installation.InbetriebnahmeJahr + year - 1, eigenstromnutzung.Eigenverbrauch == EnumJaNein.Ja, (double)installation.GesamtLeistung, (double)(eigenstromnutzung.EigenverbrauchsQuote / 100));
        }

        public decimal GewinnVerlustEigennutzungProKWH(int year)
        {
            if ((year <= 0) || (year > LastYear))
            {
                return new decimal(0);
            }
            // Years up to StartJahr - InbetriebnahmeJahr come before own use begins. With
            // commissioning in 2010 and StartJahr 2012, years 1 and 2 return 0.
            if (year <= (this.Eigenstromnutzung.StartJahr - this.Installation.InbetriebnahmeJahr))
            {
                return new decimal(0);
            }
            decimal zuschlag = get_PaymentZuschlag_FuerEEGUmlageUndEigenverbrauch(year);
            // Gain per kWh is the grid price minus the forgone feed-in payment plus surcharge. The
            // own-use remuneration is added only for years up to 21.
            return KostenNetzbezugsStromProKWH(year) - (Payment(year) + zuschlag) + ((year > 21) ? new decimal(0) : VerguetungFuerEigennutzungProkWh());
        }

        public decimal KostenNetzbezugsStromProKWH(int year)
        {
            if ((year < 0) || (year > LastYear))
            {
                return new decimal(0);
            }
            decimal ret = eigenstromnutzung.Strompreis;
            if (this.Eigenstromnutzung.StartJahr < installation.InbetriebnahmeJahr)
            {
                // This writes back into Eigenstromnutzung, so a StartJahr before commissioning is
                // clamped for all later calls.
                this.Eigenstromnutzung.StartJahr = installation.InbetriebnahmeJahr;
            }
            int offset = this.Eigenstromnutzung.StartJahr - installation.InbetriebnahmeJahr;
            if ((year <= offset) || (offset < 0))
            {
                // Until own use starts, the unescalated base price applies.
                return ret;
            }
            if ((eigenstromnutzung.StrompreissteigerungProJahr != null) && (eigenstromnutzung.StrompreissteigerungProJahr.Count != 0))
            {
                if (year == 1)
                {
                    // With yearly rates, year 1 returns the base price.
                    return ret;
                }
                // Applies year - 1 - offset increases, reading list entries offset through year -
                // 2. With offset 0, year 3 and 2 % each: 0.30 → 0.306 → 0.31212. The list needs at
                // least year - 1 entries.
                for (int o = offset; o < year - 1; o++)
                {
                    ret = ret * (100 + (decimal)eigenstromnutzung.StrompreissteigerungProJahr[o]) / 100;
                }
                return ret;
            }
            if (year == 1)
            {
                return ret;
            }
            for (int i = offset; i < year - 1; i++)
            {
                // Without a per-year list, the single rate Strompreissteigerung compounds the same
                // way.
                ret = ret * (100 + eigenstromnutzung.Strompreissteigerung) / 100;
            }
            return ret;
        }

        public decimal VermiedeneStrombezugskostenTotal()
        {
            decimal ret = 0;
            int i = 0;
            // Sums years 0 to LastYear; year 0 always yields 0.
            while (i <= LastYear)
            {
                ret = ret + VermiedeneStrombezugskosten(i);
                i++;
            }
            return ret;
        }

        public decimal VermiedeneStrombezugskosten(int year)
        {
            decimal ret = 0;
            if ((year < 0) || (year > LastYear))
            {
                return new decimal(0);
            }
            if (year <= this.Eigenstromnutzung.StartJahr - this.Installation.InbetriebnahmeJahr)
            {
                return new decimal(0);
            }
            try
            {
                EnumJaNein Befreit = this.Eigenstromnutzung.Steuerbefreit;
                // The calendar year decides the branch: 2012 and later is one case, earlier years
                // are the other.
                if (installation.InbetriebnahmeJahr + year - 1 >= 2012)
                {
                    if (Befreit == EnumJaNein.Nein)
                    {
                        // For the self-consumed share (price × production × quota percent), VAT is
                        // added when not exempt.
                        ret = KostenNetzbezugsStromProKWH(year) * Production(year) * DirektverbauchsQuote(year) / 100 * (1 + this.Tax.UStSatz / 100);
                    }
                    else if (Befreit == EnumJaNein.Ja)
                    {
                        ret = KostenNetzbezugsStromProKWH(year) * Production(year) * DirektverbauchsQuote(year) / 100;
                    }
                }
                else
                {
                    if (Befreit == EnumJaNein.Nein)
                    {
                        if (this.Tax.Vorsteuerabzug)
                        {
                            // Before 2012, with input tax deduction, VAT on UStBemessungsanteil
                            // for the self-consumed kWh is subtracted from the gross avoided cost.
                            ret = KostenNetzbezugsStromProKWH(year) * Production(year) * DirektverbauchsQuote(year) / 100 * (1 + this.Tax.UStSatz / 100) - tax.UStSatz / 100 * UStBemessungsanteil(year) * Production(year) * DirektverbauchsQuote(year) / 100;
                        }
                        else
                        {
                            ret = KostenNetzbezugsStromProKWH(year) * Production(year) * DirektverbauchsQuote(year) / 100 * (1 + this.Tax.UStSatz / 100);
                        }
                    }
                    else if (Befreit == EnumJaNein.Ja)
                    {
                        ret = KostenNetzbezugsStromProKWH(year) * Production(year) * DirektverbauchsQuote(year) / 100;
                    }
                }
            }
            catch (Exception ex)
            {
                // Any exception is logged and swallowed. Every branch assigns ret only as its last
                // step, so the method then returns 0.
                Log.WriteToFile(String.Concat(ex.Message, GalnelioMessages.Default.GetString(1934), ex.StackTrace));
            }
            return ret;
        }

        public decimal get_EEGUmLAgeAbzuege(int year)
        {
            if (installation.Leistung <= 0)
            {
                return new decimal(0);
            }
            if (this.Installation.InstallationType == InstallationType.Inselanlagen_September2014)
            {
                return new decimal(0);
            }
            decimal amount = eigenstromnutzung.EegUmlage;
            // When the per-year collection contains year, its entry replaces the flat EegUmlage
            // for that year.
            if ((eigenstromnutzung.EegUmlageProJahr != null) && eigenstromnutzung.EegUmlageProJahr.Contains(year))
            {
                amount = (decimal)eigenstromnutzung.EegUmlageProJahr[year];
            }
            // The levy rate × factor × production × quota is divided by 100 twice: once for the
            // quota percentage and once more for the levy rate.
            return amount * (decimal)(double)EegUmlageFaktor((double)installation.Leistung, installation.InbetriebnahmeJahr, installation.InbetriebnahmeMonat, installation.InbetriebnahmeJahr + year - 1, eigenstromnutzung.Eigenverbrauch == EnumJaNein.Ja, (double)installation.GesamtLeistung, (double)(eigenstromnutzung.EigenverbrauchsQuote / 100)) * Production(year) * DirektverbauchsQuote(year) / 100 / 100;
        }

        public decimal BetriebskostenEigenverbrauch(int year)
        {
            decimal ret = 0;
            if ((year <= 0) || (year > LastYear))
            {
                return new decimal(0);
            }
            if (!this.Eigenstromnutzung.Aktiv)
            {
                return new decimal(0);
            }
            // Costs start in the first year whose calendar year is at least StartJahr. With
            // commissioning in 2010 and StartJahr 2012, year 2 (2011) gives 0 and year 3 gives
            // costs, matching GewinnVerlustEigennutzungProKWH.
            if (this.Eigenstromnutzung.StartJahr >= (year + this.Installation.InbetriebnahmeJahr))
            {
                return ret;
            }
            if ((this.Eigenstromnutzung.BetriebskostenProJahr != null) && (this.Eigenstromnutzung.BetriebskostenProJahr.Count != 0))
            {
                // A non-empty per-year list replaces the flat Betriebskosten. It is indexed by
                // year directly, not from the start offset.
                return ret + (decimal)this.Eigenstromnutzung.BetriebskostenProJahr[year];
            }
            return ret + this.Eigenstromnutzung.Betriebskosten;
        }

        public decimal EinmaligeKostenDirektverbrauch()
        {
            // One-time costs count only while own use is active.
            if (this.Eigenstromnutzung.Aktiv)
            {
                return this.Eigenstromnutzung.EinmaligeKosten;
            }
            return new decimal(0);
        }
    }
}
