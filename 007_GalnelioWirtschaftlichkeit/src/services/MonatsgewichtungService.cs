/*
 * Computes the share of annual yield that falls into the commissioning year by summing a
 * twelve-month distribution from the commissioning month through December.
 */
using System;
using Galnelio.Wirtschaftlichkeit.models;

namespace Galnelio.Wirtschaftlichkeit.services
{
    public class MonatsgewichtungService : IMonatsgewichtungService
    {
        private static MonatsgewichtungService? s_Instance;

        private MonatsgewichtungService()
        {
        }

        public static MonatsgewichtungService Instance => s_Instance ??= new();

        public double BerechneErtragsfaktorFuersInbetriebnahmejahr(int p_Inbetriebnahmemonat, double[] p_Monatsverteilung)
        {
            double sum;

            // A month outside 1..12 or a null distribution returns 0 instead of throwing.
            if (p_Inbetriebnahmemonat < 1)
                return 0;

            if (p_Inbetriebnahmemonat > 12)
                return 0;

            if (p_Monatsverteilung == null)
                return 0;

            // Any distribution not holding exactly twelve values is rejected with an exception.
            if (p_Monatsverteilung.Length != 12)
                throw new ArgumentOutOfRangeException(r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(27270), r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(27310));

            sum = 0;
            // The month is 1-based and the array is 0-based. For example, month 10 sums indices 9,
            // 10 and 11 (October to December).
            for (int i = p_Inbetriebnahmemonat - 1; i < 12; i++)
                sum += p_Monatsverteilung[i];

            return sum;
        }
    }
}
