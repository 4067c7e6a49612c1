using Galnelio.Wirtschaftlichkeit.Data;
using Xunit;

namespace GalnelioWirtschaftlichkeit.Tests
{
    public class DatenTests
    {
        [Fact]
        public void EegVerguetungNachJahrMonatUndGroesse()
        {
            var eeg = new PaymentEeg(null);

            // 2010, roof, 10 kWp: the rate up to 30 kWp, 0.3914 EUR/kWh.
            Assert.Equal(0.3914M, eeg.GetPayment(2010, 3, InstallationType.RoofInstallation, 10M));
            // From July 2010 roof rates fall by 13 %: 0.3914 * 0.87 = 0.340518.
            Assert.Equal(0.340518M, eeg.GetPayment(2010, 7, InstallationType.RoofInstallation, 10M));
            // From October 2010 another 3 %: 0.340518 * 0.97 = 0.33030246.
            Assert.Equal(0.33030246M, eeg.GetPayment(2010, 10, InstallationType.RoofInstallation, 10M));
            // 2009, 50 kWp is paid by bands: (30 * 0.4301 + 20 * 0.4091) / 50 = 0.4217.
            Assert.Equal(0.4217M, eeg.GetPayment(2009, 1, InstallationType.RoofInstallation, 50M));
            // Field plants on farmland get nothing from July 2010.
            Assert.Equal(0M, eeg.GetPayment(2010, 8, InstallationType.FreiflaecheAckerflaeche, 100M));
        }

        [Fact]
        public void EegVerguetungMitZubaugrenzenUndAufAckerflaechen()
        {
            var eeg = new PaymentEeg(null);
            var ohne = PaymentEegRestrictionAfter2009.None;

            // The July 2010 cut of 13 % is taken once: 0.3914 * 0.87 = 0.340518.
            Assert.Equal(0.340518M, eeg.GetPayment(2010, 7, InstallationType.RoofInstallation, ohne, ohne, ohne, 10M));
            // Field plants on farmland get the open-field rate of 2009, 0.3194 EUR/kWh.
            Assert.Equal(0.3194M, eeg.GetPayment(2009, 1, InstallationType.FreiflaecheAckerflaeche, 100M));
        }

        private static Credit Bausparvertrag(decimal darlehenszins = 3M)
        {
            // Home-savings contract of 10,000 EUR (payout 100 %), 40 % saved over 5 years at
            // 1 % credit interest while the whole sum is bridged at 4 %; the remaining 6,000 EUR
            // are repaid as an annuity over 10 years at 3 %; yearly payments, start in year 0.
            var settings = new AppSettings(false);
            var condition = new CreditCondition(settings);
            condition.ConditionTyp = CreditConditionTyp.Bausparer;
            condition.Payout = 100M;
            condition.Ansparanteil = 40M;
            condition.AmortisationFreq = 1M;
            var sparen = new CreditVariant(condition) { Period = 5, Interest = 4M, Guthabenzins = 1M };
            var darlehen = new CreditVariant(condition) { Period = 10, Interest = darlehenszins };
            condition.AddVariant(sparen);
            condition.AddVariant(darlehen);

            var credit = new Credit(settings);
            credit.Condition = condition;
            credit.Amount = 10000M;
            credit.Year = 0;
            credit.CalcBausparer(1);
            return credit;
        }

        [Fact]
        public void BausparvertragAnsparphaseUndTilgung()
        {
            Credit credit = Bausparvertrag();

            // Saving: 4,000 / 5 years = 800 a year; the balance before the third rate is
            // 1,600, giving 16 EUR credit interest; the bridging loan costs 10,000 * 4 % = 400.
            Assert.Equal(800M, credit.GetAnsparung(3, 1));
            Assert.Equal(16M, credit.GetZinszahlungGuthaben(3, 1));
            Assert.Equal(400M, credit.GetZinszahlungZwischenFinanzierung(2, 1));
            Assert.Equal(0M, credit.GetTilgung(5, 1));

            // Repayment from year 6: annuity = 6000 * 1.03^10 * 0.03 / (1.03^10 - 1) = 703.38;
            // interest in year 6 is 6000 * 3 % = 180, so 523.38 is repaid.
            Assert.Equal(180M, credit.GetZinszahlungBausparer(6, 1), 2);
            Assert.Equal(523.38M, decimal.Round(credit.GetTilgung(6, 1), 2));
        }

        [Fact]
        public void BausparvertragOhneDarlehenszins()
        {
            Credit credit = Bausparvertrag(0M);

            // Without interest the 6,000 EUR loan is repaid in ten equal rates of 600 EUR.
            Assert.Equal(0M, credit.GetZinszahlungBausparer(6, 1));
            Assert.Equal(600M, credit.GetTilgung(6, 1));
            Assert.Equal(600M, credit.GetTilgung(15, 1));
        }

        [Fact]
        public void AdresseOhneStrasseUndTelefonAlsText()
        {
            // A person and a company whose street and phone number are not set are written
            // with the city they have.
            var adresse = new Address(null, false);
            adresse.City = "Berlin";
            adresse.Street = null;
            adresse.PhoneNumber = null;
            Assert.Contains("Berlin", adresse.ToString());
            adresse.Type = AddressType.Company;
            Assert.Contains("Berlin", adresse.ToString());
        }
    }
}
