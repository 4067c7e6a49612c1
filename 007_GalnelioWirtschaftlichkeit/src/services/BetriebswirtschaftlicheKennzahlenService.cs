/*
 * Computes investment figures for an installation: discounted annual returns, an internal rate of
 * return adjusted for a start later than January, a payback year, a net present value, an
 * annualised equity return and a debt service coverage ratio. The methods share no state and can
 * be called in any order. The internal rate takes its number of years from
 * EinspeiseverguetungService and solves the rate with Economic.ikv_prozent. Three of the
 * calculations catch exceptions and return NaN or 0 instead of throwing.
 */
using System;
using Galnelio.Wirtschaftlichkeit.enums;
using Galnelio.Wirtschaftlichkeit.Helper;

namespace Galnelio.Wirtschaftlichkeit.services
{
    public class BetriebswirtschaftlicheKennzahlenService
    {
        #region Singleton

        private static BetriebswirtschaftlicheKennzahlenService s_Instance;

        private BetriebswirtschaftlicheKennzahlenService()
        {
        }

        public static BetriebswirtschaftlicheKennzahlenService Instance
        {
            // The single instance is created on first access and reused for every later call.
            get { return s_Instance ?? (s_Instance = new BetriebswirtschaftlicheKennzahlenService()); }
        }

        #endregion Singleton

        /// <summary>
        /// Discounts each year's return by (1 + rate)^(i + 1), so the first element is already
        /// discounted by a full year; for example 110 at 10 % gives 100. A null input gives null
        /// and an empty input gives an empty array.
        /// </summary>
        public double[] CalcBarwertDerRueckfluesse(double[] p_RueckflussProJahr, double p_KalkulationszinsfussInProzent)
        {
            if (p_RueckflussProJahr == null)
                return null;

            if (p_RueckflussProJahr.Length <= 0)
                return new double[] {};

            double[] arrResult = new double[p_RueckflussProJahr.Length];

            for (int i = 0; i < p_RueckflussProJahr.Length; i++)
            {
                // Despite its name, this value is the discount factor that multiplies the return.
                double divisor = 1/Math.Pow(1 + p_KalkulationszinsfussInProzent/100d, i + 1);
                arrResult[i] = divisor*p_RueckflussProJahr[i];
            }

            return arrResult;
        }


        /// <summary>
        ///     Implementiert den Algorithmus für den internen Zinsfuß. Fehlende Werte am Ende des Arrayparameters werden als null angenommen.
        /// </summary>
        /// <param name="p_Inbetriebnahmedatum"></param>
        /// <param name="p_Startgenauigkeit"></param>
        /// <param name="p_Investitionssumme"></param>
        /// <param name="p_ArrJaehrlicherUeberschuss"></param>
        /// <returns></returns>
        public double CalcInternerZinsfuss(DateTime p_Inbetriebnahmedatum, Startgenauigkeit p_Startgenauigkeit, double p_Investitionssumme,
            double[] p_ArrJaehrlicherUeberschuss)
        {
            if (p_Investitionssumme <= 0)
                return 0;

            double interimResult;
            try
            {
                // The length of the funding period fixes how many years are evaluated. Missing
                // surpluses are padded with zeros and extra ones are ignored.
                int intDeklaraierungsdauer =
                    EinspeiseverguetungService.Instance.GetZeitraumDerGesetzlichenFoerderunginJahren(p_Inbetriebnahmedatum,
                        p_Startgenauigkeit);
                var arrueberschuesse = new double[intDeklaraierungsdauer];
                for (int i = 0; i < intDeklaraierungsdauer; i++)
                {
                    if (p_ArrJaehrlicherUeberschuss == null ||
                        i >= p_ArrJaehrlicherUeberschuss.Length)
                    {
                        arrueberschuesse[i] = 0;
                    }
                    else
                    {
                        arrueberschuesse[i] = p_ArrJaehrlicherUeberschuss[i];
                    }
                }

                try
                {
                    interimResult = Economic.ikv_prozent(p_Investitionssumme, arrueberschuesse);
                }
                catch (Exception e)
                {
                    return double.NaN;
                }

                // A January start needs no correction, so the first-pass rate is final.
                if (p_Inbetriebnahmedatum.Month == 1) return interimResult;
                /* Kurze Erläuterung:
                 * Startet die Solaranlage nicht am 1. Januar, so fallen im ersten und letzten Jahr weniger
                 * Erträge an.
                */
                double yearFraction = (13 - p_Inbetriebnahmedatum.Month)/12d;

                // The first-pass rate is reused for the correction. yearFraction is the share of
                // the first year in operation; an April start gives (13 - 4) / 12 = 0.75.
                double prozent = interimResult/100d;
                // The first year's surplus is discounted with simple interest over that partial
                // year only.
                double wert = arrueberschuesse[0] * Math.Pow(1 + prozent * yearFraction, -1);
                // A period of zero years makes this length negative, so the outer catch returns
                // NaN.
                var arrUeberschuesseAusDemZweitenJahrBisEnde = new double[intDeklaraierungsdauer - 1];
                for (int j = 1; j < intDeklaraierungsdauer; j++)
                {
                    arrUeberschuesseAusDemZweitenJahrBisEnde[j - 1] = arrueberschuesse[j] * Math.Pow(1 + prozent * yearFraction, -1);
                }

                if (p_Startgenauigkeit ==
                    Startgenauigkeit.Tagesgenau)
                {
                    // For a day-accurate start, the last year's surplus replaces its discounted
                    // value and enters unchanged.
                    arrUeberschuesseAusDemZweitenJahrBisEnde[intDeklaraierungsdauer - 2] = arrueberschuesse[intDeklaraierungsdauer - 1];
                }

                // Second pass: the first year's discounted value is subtracted from the investment
                // (I - wert). That reduced outlay and the remaining years are then solved again.
                interimResult = Economic.ikv_prozent(-1*(-1*p_Investitionssumme + wert),
                    arrUeberschuesseAusDemZweitenJahrBisEnde);
            }
            catch (Exception e)
            {
                interimResult = double.NaN;
            }

            return interimResult;
        }

        public int CalcDynamischeAmortisation(double p_Investitionssumme, double[] p_ArrJaehrlicherUeberschuss)
        {
            if (p_ArrJaehrlicherUeberschuss == null || p_ArrJaehrlicherUeberschuss.Length <= 0) return 0;

            try
            {
                double kumulierterKapitelwert = -p_Investitionssumme;
                int result = 0;

                // Sums undiscounted surpluses and returns the first year, counted from 1, in which
                // the running balance exceeds zero. With 1000 invested and 400 per year the
                // balance goes -600, -200, 200, giving 3. It returns 0 if the balance never turns
                // positive.
                for (int i = 1; i <= p_ArrJaehrlicherUeberschuss.Length; i++)
                {
                    kumulierterKapitelwert += p_ArrJaehrlicherUeberschuss[i-1];

                    if (kumulierterKapitelwert > 0)
                    {
                        result = i;
                        break;
                    }
                }

                return result;
            }
            catch (Exception e)
            {
                return 0;
            }
        }

        public double CalcKapitalwert(DateTime p_Inbetriebnahmedatum, double p_Investitionssumme,
            double[] p_ArrJaehrlicherUeberschuss, double p_KalkulationszinsfussInProzent = 0)
        {
            double result;

            if (p_ArrJaehrlicherUeberschuss == null || p_ArrJaehrlicherUeberschuss.Length <= 0)
                return 0;

            try
            {
                double yearFraction = (13 - p_Inbetriebnahmedatum.Month)/12d;
                // The starting balance is the investment plus simple interest for the partial
                // first year, plus the first surplus.
                double akku = -p_Investitionssumme + -p_Investitionssumme*p_KalkulationszinsfussInProzent/100*yearFraction + p_ArrJaehrlicherUeberschuss[0];

                for (int i = 1; i < p_ArrJaehrlicherUeberschuss.Length; i++)
                {
                    // Each later year adds interest on the running balance and then that year's
                    // surplus. This compounds the value forward to the last year.
                    akku += akku*p_KalkulationszinsfussInProzent/100 + p_ArrJaehrlicherUeberschuss[i];
                }

                var teiler = p_ArrJaehrlicherUeberschuss.Length - 1;
                result = akku;

                // Divides back by (1 + rate) once per year after the first, then once more for the
                // partial first year. At a rate of 0 the result is just the sum of surpluses minus
                // the investment.
                while (teiler > 0)
                {
                    result /= 1 + p_KalkulationszinsfussInProzent/100;
                    teiler--;
                }

                result = result/(1 + p_KalkulationszinsfussInProzent/100*yearFraction);

                return result;
            }
            catch (Exception e)
            {
                return 0;
            }
        }

        public double CalcEigenkapitalRenditeInProzent(double p_Eigenkapital, double p_GewinnZumEndeDesBetrachtungszeitraums,
            int p_BetrachtungszeitsraumInJahren)
        {
            if (p_Eigenkapital <= 0) return double.NaN;
            if (p_BetrachtungszeitsraumInJahren <= 0) return double.NaN;

            // This is the annual growth rate of profit over equity, in percent. For example, 1000
            // growing to 1210 over 2 years gives sqrt(1.21) - 1 = 10 %.
            return (Math.Pow(p_GewinnZumEndeDesBetrachtungszeitraums/p_Eigenkapital, 1/(double)p_BetrachtungszeitsraumInJahren) - 1)*100;
        }

        public double CalcSchuldendienstdeckungsgradInProzent(double p_Ebitda, double p_Zinsaufwendungen, double p_Tilgungszahlungen)
        {
            var serviceDebt = p_Zinsaufwendungen + p_Tilgungszahlungen;
            // When interest plus repayment is within 0.0001 of zero, the method returns 100
            // instead of dividing.
            if (!(Math.Abs(serviceDebt - 0) > 0.0001)) return 100;
            // For example, an EBITDA of 150 against 100 of debt service gives 150.
            return p_Ebitda/serviceDebt*100;
        }
    }
}
