using System;
using System.Collections;

namespace Galnelio.Wirtschaftlichkeit.Data
{
    /// <summary>
    /// Namen, unter denen die Berechnung des Projekts die Anlagendaten liest.
    /// </summary>
    public partial class Installation
    {
        #region Leistung und Inbetriebnahme

        /// <summary>Nennleistung der Anlage in kWp</summary>
        public decimal Leistung { get { return Size; } }
        public decimal NominalPower { get { return Size; } }
        public decimal InstallationPower { get { return Size; } }
        public decimal PVPower { get { return Size; } }
        public decimal GesamtLeistung { get { return Size; } }
        public double PVAnlageSpitzenleistung { get { return (double)Size; } }

        public InstallationType InstallationType { get { return Type; } }

        /// <summary>Inselanlagen speisen nur einen Teil des Stroms ein</summary>
        public bool IsInselanlage { get { return Type == InstallationType.Inselanlagen_September2014; } }

        /// <summary>Die Einspeisequote einer Inselanlage ist nicht fest</summary>
        public bool VariableEinspeisequote { get { return IsInselanlage; } }

        public int InbetriebnahmeJahr { get { return Year; } }
        public int InbetriebnahmeMonat { get { return Month; } }
        public int Inbetriebnahme { get { return Month; } }
        public int StartMonth { get { return Month; } }

        /// <summary>Monat der Inbetriebnahme, von dem an die Jahre der Berechnung zählen</summary>
        public int MonthBegin
        {
            get { return Month; }
            set { Month = value; }
        }

        /// <summary>Datum der Inbetriebnahme</summary>
        public DateTime Assessment
        {
            get { return new DateTime(Math.Max(Year, 1), Math.Min(Math.Max(Month, 1), 12), 1); }
        }

        /// <summary>Laufzeit in Jahren, wenn sie nicht die EEG-Laufzeit ist</summary>
        public int GetDuration()
        {
            return Duration;
        }

        /// <summary>Ein abweichender Berichtszeitraum (1 = 30 Jahre) ist nicht gewählt.</summary>
        public int AlternateReportingPeriod { get { return 0; } }

        /// <summary>Jahre, für die die Anlage ausgelegt ist</summary>
        public int PVAnlageAuslegungJahre { get { return DurationType == DurationType.EegDuration ? 20 : Duration; } }

        #endregion

        #region Ertrag, Leistungsminderung, Vergütung

        /// <summary>spezifischer Jahresertrag in kWh/kWp</summary>
        public decimal SpecificYield { get { return Profit; } }
        public Hashtable AnnualProduction { get { return ProfitDetail; } }

        public decimal Leistungsminderung { get { return PowerLoss; } }
        public Hashtable ListLeistungsminderung { get { return PowerLossDetail; } }
        public ArtLeistungsminderungTyp LeistungsminderungTyp { get { return ArtLeistungsminderung; } }

        public Hashtable ListPayment { get { return PaymentDetail; } }
        public Hashtable ListPaymentAfterEeg { get { return PaymentAfterEegDetails; } }

        #endregion

        #region Kosten

        public InvestmentCosts ListInvestmentCosts { get { return InvestmentCosts; } }
        public InvestmentCosts Investitionskosten { get { return InvestmentCosts; } }
        public RunningCosts ListRunningCosts { get { return RunningCosts; } }
        public RunningCosts Betriebskosten { get { return RunningCosts; } }

        public InvestmentCostType InvestmentCostType { get { return InvestmentCosts.Type; } }
        public decimal ModuleCost { get { return InvestmentCosts.Generator; } }
        public decimal InverterCost { get { return InvestmentCosts.Inverter; } }
        public decimal MountingCost { get { return InvestmentCosts.Installation; } }
        public decimal InstallationCost { get { return InvestmentCosts.Counter; } }
        public decimal GridConnectionCost { get { return InvestmentCosts.Connection; } }
        public decimal PlantInsuranceCostOne { get { return InvestmentCosts.Misc; } }
        /// <summary>Zuschüsse, die von den Investitionskosten abgehen</summary>
        public decimal PEGAccountingCosts { get { return InvestmentCosts.Subsidy; } }
        /// <summary>Gesamtkosten der Anlage</summary>
        public decimal PlantCost { get { return InvestmentCosts.Total; } }
        /// <summary>Restwert am Ende der Laufzeit</summary>
        public decimal Residual { get { return InvestmentCosts.Residual; } }

        /// <summary>Für den Rückbau werden in den letzten Jahren Rücklagen gebildet</summary>
        public bool Deconstruction { get { return InvestmentCosts.WithReserve; } }
        /// <summary>jährliche Rücklage für den Rückbau</summary>
        public decimal DeconPayment { get { return InvestmentCosts.DeconstrReserve; } }
        /// <summary>Jahre, in denen die Rücklage gebildet wird</summary>
        public int DeconstructionTime { get { return InvestmentCosts.Years; } }
        /// <summary>Rückbaukosten als Einmalbetrag im letzten Jahr</summary>
        public decimal RestPaymentFreeTime { get { return InvestmentCosts.Deconstruction; } }

        #endregion

        #region Import

        /// <summary>Baumonat und Baujahr: Monat und Jahr der Inbetriebnahme</summary>
        public int MonthOfConstruction
        {
            get { return Month; }
            set { Month = value; }
        }

        public int YearOfConstruction
        {
            get { return Year; }
            set { Year = value; }
        }

        /// <summary>Leistung der Anlage in kWp</summary>
        public decimal Power
        {
            get { return Size; }
            set { Size = value; }
        }

        /// <summary>Anteil des Eigenverbrauchs und Einspeiseart aus dem Import</summary>
        public decimal SelfConsumption { get; set; }
        public decimal FeedInMoney { get; set; }
        public bool FullFeedIn { get; set; } = true;
        public bool SurplusFeedIn { get; set; } = true;

        #endregion
    }
}
