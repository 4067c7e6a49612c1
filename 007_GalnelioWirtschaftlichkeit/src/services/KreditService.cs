/*
 * Builds month-by-month repayment schedules for two loan kinds and aggregates monthly values into
 * yearly totals. The public overloads all forward to BerechneKredit. For each month it carries the
 * opening balance forward, uses IstMonatEinTilgungsMonat to find the payment months, and fills the
 * interest, principal and instalment arrays of an IKreditMonatswerte object.
 * BerechneKummulierteWerteUndRestschuld then derives running totals and the remaining balance from
 * those arrays. BerechneAnnuitaet supplies the constant instalment, both for the fixed-rate period
 * and once more for the follow-up rate.
 */
using System;
using System.Collections.Generic;
using Galnelio.Wirtschaftlichkeit.Konverter;
using Galnelio.Wirtschaftlichkeit.datacontracts;
using Galnelio.Wirtschaftlichkeit.enums;
using Galnelio.Wirtschaftlichkeit.models;

namespace Galnelio.Wirtschaftlichkeit.services
{
   using Typ = Galnelio.Wirtschaftlichkeit.Konverter.Typ;
   /// <summary>
   /// The constructor is private, so every caller goes through Instance; all calculation methods
   /// keep their state in locals and in the result object.
   /// </summary>
   public class KreditService
   {
      /// <summary>
      /// Set on the first read of Instance and returned on every later read.
      /// </summary>
      private static KreditService s_Instance;

      private KreditService()
      {
      }

      /// <summary>
      /// Creates the instance lazily on first access.
      /// </summary>
      public static KreditService Instance
         => s_Instance ?? (s_Instance = new KreditService());

      /// <summary>
      ///    Konvertiert eine Liste von Kreditraten (Monatswerte) in Jahreswerte
      /// </summary>
      /// <param name="p_Monatswerte">
      ///    Eine Liste von Kreditraten aus einem Annuitätendarlehen in Monatswerten.
      /// </param>
      /// <param name="p_BetrachtungszeitsraumInJahren">
      ///    Der Betrachtungszeitraum in Jahren.<br />
      ///    Beispiel:<br />
      ///    Ein Annuitätendarlehen hat eine Laufzeit von 20 Jahren. Allerdings soll nur der
      ///    Betrachtungszeitraum von 10 Jahren in der zurückgegebenen Liste erfasst werden.
      /// </param>
      /// <param name="p_KreditLaufzeitInJahren">Die Laufzeit des Kredits in Jahren.</param>
      /// <param name="p_Inbetriebnahmemonat">
      ///    Der Monat der Inbetriebnahme.<br />
      ///    Beispiele:<br />
      ///    Januar = 1<br />
      ///    Dezember = 12
      /// </param>
      /// <returns>
      ///    Eine Liste von Jahreswerten für den angegebenen Betrachtungszeitraum des Kredits.
      /// </returns>
      /// <remarks>
      ///    Ist der Betrachtungszeitraum größer als die Laufzeit des Kredits, so wird die Liste mit "Nullen" aufgefüllt.
      /// </remarks>
      public double[] KonvertiereMonatswerteInJahreswerte(
         double[] p_Monatswerte,
         int p_BetrachtungszeitsraumInJahren,
         int p_KreditLaufzeitInJahren,
         int p_Inbetriebnahmemonat)
      {
         var ergebnis = new List<double>();

         // Produces one total per year of the viewing period; a period of zero or less gives an
         // empty array.
         for (int i = 0; i < p_BetrachtungszeitsraumInJahren; i++)
         {
            double jahressumme = 0;

            // The window for year i is shifted by the commissioning month, so the first year holds
            // only 13 - m months of the loan. With m = 3, year 0 runs over k = -2..9, of which
            // only 0..9 exist, and year 1 covers 10..21.
            for (int k = i * 12 - p_Inbetriebnahmemonat + 1; k <= (i + 1) * 12 - p_Inbetriebnahmemonat; k++)
            {
               // Negative k (months before the loan starts) and k beyond the term contribute
               // nothing. p_Monatswerte must therefore hold at least 12 * p_KreditLaufzeitInJahren
               // entries for the yearly sums to be complete.
               if (k >= 0 && k < p_KreditLaufzeitInJahren * 12)
                  jahressumme += p_Monatswerte[k];
            }

            ergebnis.Add(jahressumme);
         }

         return ergebnis.ToArray();
      }

      /// <summary>
      /// Passes 12 payments per year, so the rate is split twelve ways and each repayment year
      /// counts 12 payments. The three methods below differ only in passing 4, 2 and 1.
      /// </summary>
      public double BerechneAnnuitaetBeiMonatlicherTilgung(double p_Restschuld, int p_KreditLaufzeitInJahren,
         double p_KreditZinssatzInProzent, int p_KreditTilgungsfreieJahre)
      {
         return BerechneAnnuitaet(p_Restschuld, p_KreditLaufzeitInJahren, p_KreditZinssatzInProzent,
            p_KreditTilgungsfreieJahre, 12);
      }

      public double BerechneAnnuitaetBeiQuartalsweiserTilgung(double p_Restschuld, int p_KreditLaufzeitInJahren,
         double p_KreditZinssatzInProzent, int p_KreditTilgungsfreieJahre)
      {
         return BerechneAnnuitaet(p_Restschuld, p_KreditLaufzeitInJahren, p_KreditZinssatzInProzent,
            p_KreditTilgungsfreieJahre, 4);
      }

      public double BerechneAnnuitaetBeiHalbjaehrlicherTilgung(double p_Restschuld, int p_KreditLaufzeitInJahren,
         double p_KreditZinssatzInProzent, int p_KreditTilgungsfreieJahre)
      {
         return BerechneAnnuitaet(p_Restschuld, p_KreditLaufzeitInJahren, p_KreditZinssatzInProzent,
            p_KreditTilgungsfreieJahre, 2);
      }

      public double BerechneAnnuitaetBeiJaehrlicherTilgung(double p_Restschuld, int p_KreditLaufzeitInJahren,
         double p_KreditZinssatzInProzent, int p_KreditTilgungsfreieJahre)
      {
         return BerechneAnnuitaet(p_Restschuld, p_KreditLaufzeitInJahren, p_KreditZinssatzInProzent,
            p_KreditTilgungsfreieJahre, 1);
      }

      /// <summary>
      /// Rejects null and then forwards every field of the definition unchanged. The frequency and
      /// start month come from the definition rather than the defaults used by the shorter
      /// overloads.
      /// </summary>
      public IKreditMonatswerte BerechneAnnuitaetendarlehen(IKreditDefinition p_KreditDefinition)
      {
         if (p_KreditDefinition == null) throw new ArgumentNullException(nameof(p_KreditDefinition));

         return (IKreditMonatswerte)
            BerechneKredit(Kreditart.Annuitaetendarlehen,
               p_KreditDefinition.Kredithoehe,
               p_KreditDefinition.LaufzeitInJahren,
               p_KreditDefinition.ZinssatzInProzent,
               p_KreditDefinition.ZinsbindungInJahre,
               p_KreditDefinition.ZinssatzNachZinsbindungInProzent,
               p_KreditDefinition.TilgungsfreieJahre,
               p_KreditDefinition.Tilgungsfrequenz,
               p_KreditDefinition.Startmonat
            );
      }

      /// <summary>
      /// Same forwarding as the annuity overload above, but the schedule is built with equal
      /// principal parts instead of a constant instalment.
      /// </summary>
      public IKreditMonatswerte BerechneRatenkredit(IKreditDefinition p_KreditDefinition)
      {
         if (p_KreditDefinition == null) throw new ArgumentNullException(nameof(p_KreditDefinition));

         return (IKreditMonatswerte)
            BerechneKredit(Kreditart.Ratenkredit,
               p_KreditDefinition.Kredithoehe,
               p_KreditDefinition.LaufzeitInJahren,
               p_KreditDefinition.ZinssatzInProzent,
               p_KreditDefinition.ZinsbindungInJahre,
               p_KreditDefinition.ZinssatzNachZinsbindungInProzent,
               p_KreditDefinition.TilgungsfreieJahre,
               p_KreditDefinition.Tilgungsfrequenz,
               p_KreditDefinition.Startmonat
            );
      }

      /// <summary>
      /// Uses a fixed monthly frequency and start month 1. Every month is then a payment month and
      /// the start-month rules never apply.
      /// </summary>
      public IKreditMonatswerte BerechneAnnuitaetendarlehen(double p_Kredithoehe, int p_KreditLaufzeitInJahren,
         double p_KreditZinssatzInProzent, int p_KreditZinsbindungInJahre,
         double p_KreditZinssatzNachZinsbindungInProzent, int p_KreditTilgungsfreieJahre)
      {
         return (IKreditMonatswerte)BerechneKredit(Kreditart.Annuitaetendarlehen,
            p_Kredithoehe, p_KreditLaufzeitInJahren,
            p_KreditZinssatzInProzent, p_KreditZinsbindungInJahre,
            p_KreditZinssatzNachZinsbindungInProzent,
            p_KreditTilgungsfreieJahre,
            Typ.Tilgungsfrequenz.Monatlich, 1);
      }

      /// <summary>
      /// Takes the frequency from the caller but fixes the start month at 1. For non-monthly
      /// frequencies the first payment falls on the last month of the first period.
      /// </summary>
      public IKreditMonatswerte BerechneRatenkredit(double p_Kredithoehe, int p_KreditLaufzeitInJahren,
         double p_KreditZinssatzInProzent, int p_KreditZinsbindungInJahre,
         double p_KreditZinssatzNachZinsbindungInProzent, int p_KreditTilgungsfreieJahre, Typ.Tilgungsfrequenz p_Tilgungsfrequenz)
      {
         return (IKreditMonatswerte)BerechneKredit(Kreditart.Ratenkredit,
            p_Kredithoehe, p_KreditLaufzeitInJahren,
            p_KreditZinssatzInProzent, p_KreditZinsbindungInJahre,
            p_KreditZinssatzNachZinsbindungInProzent,
            p_KreditTilgungsfreieJahre, p_Tilgungsfrequenz, 1);
      }

      public IKreditMonatswerte BerechneAnnuitaetendarlehen(double p_Kredithoehe, int p_KreditLaufzeitInJahren,
         double p_KreditZinssatzInProzent, int p_KreditZinsbindungInJahre,
         double p_KreditZinssatzNachZinsbindungInProzent, int p_KreditTilgungsfreieJahre, Typ.Tilgungsfrequenz p_Tilgungsfrequenz,
         int p_Startmonat)
      {
         return (IKreditMonatswerte)BerechneKredit(Kreditart.Annuitaetendarlehen,
            p_Kredithoehe, p_KreditLaufzeitInJahren,
            p_KreditZinssatzInProzent, p_KreditZinsbindungInJahre,
            p_KreditZinssatzNachZinsbindungInProzent,
            p_KreditTilgungsfreieJahre, p_Tilgungsfrequenz, p_Startmonat);
      }

      public IKreditMonatswerte BerechneRatenkredit(double p_Kredithoehe, int p_KreditLaufzeitInJahren,
         double p_KreditZinssatzInProzent, int p_KreditZinsbindungInJahre,
         double p_KreditZinssatzNachZinsbindungInProzent, int p_KreditTilgungsfreieJahre, Typ.Tilgungsfrequenz p_Tilgungsfrequenz,
         int p_Startmonat)
      {
         return (IKreditMonatswerte)BerechneKredit(Kreditart.Ratenkredit,
            p_Kredithoehe, p_KreditLaufzeitInJahren,
            p_KreditZinssatzInProzent, p_KreditZinsbindungInJahre,
            p_KreditZinssatzNachZinsbindungInProzent,
            p_KreditTilgungsfreieJahre, p_Tilgungsfrequenz, p_Startmonat);
      }

      /// <summary>
      /// Used only when the term is not positive. Any Kreditart other than the two handled values
      /// yields null.
      /// </summary>
      private static IKreditMonatswerte CreateEmptyKredit(Kreditart p_Kreditart)
      {
         switch (p_Kreditart)
         {
            case Kreditart.Annuitaetendarlehen:
               return new Annuitaetendarlehen();

            case Kreditart.Ratenkredit:
               return new Ratenkredit();
         }

         return null;
      }

      /// <summary>
      /// Sized to the given number of months. It returns null for unknown kinds, like the overload
      /// above.
      /// </summary>
      private static IKreditMonatswerte CreateEmptyKredit(Kreditart p_Kreditart, int p_AnzahlMonatsraten)
      {
         switch (p_Kreditart)
         {
            case Kreditart.Annuitaetendarlehen:
               return new Annuitaetendarlehen(p_AnzahlMonatsraten);

            case Kreditart.Ratenkredit:
               return new Ratenkredit(p_AnzahlMonatsraten);
         }

         return null;
      }

      /// <summary>
      /// Converts years to months with no range check, so 10 gives 120 and a negative input gives a
      /// negative count.
      /// </summary>
      public static int BerechneAnzahlMonatsraten(int p_LaufzeitInJahren)
      {
         return 12 * p_LaufzeitInJahren;
      }

      /// <summary>
      /// A month index i, counted from the loan start, is a payment month when (i - p_Startmonat +
      /// 2) is a multiple of the period length (3, 6 or 12). The switches below spell this out per
      /// start month. With start month 1 the first payment therefore falls at index period length -
      /// 1.
      /// </summary>
      internal static bool IstMonatEinTilgungsMonat(int p_MonatsIndex, Typ.Tilgungsfrequenz p_Tilgungsfrequenz,
         int p_Startmonat)
      {
         // Every period length divides 12, so working with the index modulo 12 repeats the same
         // pattern in every loan year.
         var monat = p_MonatsIndex % 12;

         if (p_Tilgungsfrequenz == null)
            return false;

         if (p_Tilgungsfrequenz == Typ.Tilgungsfrequenz.Monatlich)
            return true;

         // Start months 1, 4, 7 and 10 share indices 2, 5, 8 and 11. Each shift of the start month
         // by one moves the pattern by one, so start month 2 pays at 3, 6, 9 and 0.
         if (p_Tilgungsfrequenz == Typ.Tilgungsfrequenz.Vierteljaehrlich)
            switch (p_Startmonat)
            {
               case 1:
               case 4:
               case 7:
               case 10:
                  return monat == 2 || monat == 5 || monat == 8 || monat == 11;
               case 2:
               case 5:
               case 8:
               case 11:
                  return monat == 3 || monat == 6 || monat == 9 || monat == 0;
               case 3:
               case 6:
               case 9:
               case 12:
                  return monat == 4 || monat == 7 || monat == 10 || monat == 1;
            }

         // Start months six apart share a pattern. Start month 1 pays at indices 5 and 11, and
         // start month 6 pays at 10 and 4.
         if (p_Tilgungsfrequenz == Typ.Tilgungsfrequenz.Halbjaehrlich)
            switch (p_Startmonat)
            {
               case 1:
               case 7:
                  return monat == 5 || monat == 11;
               case 2:
               case 8:
                  return monat == 6 || monat == 0;
               case 3:
               case 9:
                  return monat == 7 || monat == 1;
               case 4:
               case 10:
                  return monat == 8 || monat == 2;
               case 5:
               case 11:
                  return monat == 9 || monat == 3;
               case 6:
               case 12:
                  return monat == 10 || monat == 4;
            }

         // Exactly one index per year pays, namely (p_Startmonat + 10) mod 12. Start month 2
         // therefore pays at index 0 and start month 12 at index 10.
         if (p_Tilgungsfrequenz == Typ.Tilgungsfrequenz.Jaehrlich)
            switch (p_Startmonat)
            {
               case 1:
                  return monat == 11;

               case 2:
                  return monat == 0;

               case 3:
                  return monat == 1;

               case 4:
                  return monat == 2;

               case 5:
                  return monat == 3;

               case 6:
                  return monat == 4;

               case 7:
                  return monat == 5;

               case 8:
                  return monat == 6;

               case 9:
                  return monat == 7;

               case 10:
                  return monat == 8;

               case 11:
                  return monat == 9;

               case 12:
                  return monat == 10;
            }

         // Reached for a start month outside 1..12 or for a frequency object that matches none of
         // the four values.
         return false;
      }

      /// <summary>
      /// Core schedule builder. It first checks the start month, then returns early for a
      /// non-positive term or amount. Otherwise it walks every month once, from the first to the
      /// last, because each month's balance depends on the previous month's repayment.
      /// </summary>
      internal static IKreditMonatswerte BerechneKredit(Kreditart p_Kreditart, double p_Kredithoehe, // Restschuld
         int p_KreditLaufzeitInJahren, double p_KreditZinssatzInProzent,
         int p_KreditZinsbindungInJahre, double p_KreditZinssatzNachZinsbindungInProzent,
         int p_KreditTilgungsfreieJahre, Typ.Tilgungsfrequenz p_Tilgungsfrequenz, int p_Startmonat
      )
      {
         // Start-month validation happens before the early returns, so an invalid start month
         // throws even when the term or amount is zero.
         if (p_Startmonat < 1 | p_Startmonat > 12)
            throw new ArgumentOutOfRangeException(nameof(p_Startmonat), p_Startmonat,
               $"Gültige Werte sind >= 1 und <= 12 aber war {nameof(p_Startmonat)}");

         // A term of zero or less yields an unsized result from the parameterless constructor.
         if (p_KreditLaufzeitInJahren <= 0)
            return CreateEmptyKredit(p_Kreditart);

         var anzahlMonatsraten = BerechneAnzahlMonatsraten(p_KreditLaufzeitInJahren);

         // A non-positive amount returns a correctly sized object without running the monthly
         // loop.
         if (p_Kredithoehe <= 0)
            return CreateEmptyKredit(p_Kreditart, anzahlMonatsraten);

         var ergebnis = CreateEmptyKredit(p_Kreditart, anzahlMonatsraten);

         // Fixed-rate and repayment-free periods are converted to month indices, so both switches
         // between branches happen at whole-year boundaries.
         var monateBisZinsumstellung = BerechneAnzahlMonatsraten(p_KreditZinsbindungInJahre);
         var monateBisTilgungsbeginn = BerechneAnzahlMonatsraten(p_KreditTilgungsfreieJahre);
         // The divisor is the number of payments per year. Yearly frequency, and any value not
         // listed, keeps 1.
         var divisor = 1;

         if (p_Tilgungsfrequenz == Typ.Tilgungsfrequenz.Monatlich)
            divisor = 12;
         else if (p_Tilgungsfrequenz == Typ.Tilgungsfrequenz.Vierteljaehrlich)
            divisor = 4;
         else if (p_Tilgungsfrequenz == Typ.Tilgungsfrequenz.Halbjaehrlich)
            divisor = 2;

         // Interest charged for one whole payment period on the full amount. For example, 100000
         // at 3 % paid quarterly gives 100000 * 0.03 / 4 = 750.
         var zinsrateTilgungsfrei = p_Kredithoehe * (p_KreditZinssatzInProzent / 100) / divisor;
         // Computed from the full amount because no principal is repaid during the repayment-free
         // years, so the balance is unchanged when repayment starts. The payment count is (term -
         // free years) * divisor.
         var annuitaet = BerechneAnnuitaet(p_Kredithoehe, p_KreditLaufzeitInJahren, p_KreditZinssatzInProzent,
            p_KreditTilgungsfreieJahre, divisor);
         // A negative value means the follow-up instalment has not been computed yet.
         var annuitaetNachZinsbindung = -1d;

         for (var monatsindex = 0; monatsindex < anzahlMonatsraten; monatsindex++)
         {
            // The opening balance of a month is the previous opening balance minus the previous
            // repayment, and index 0 starts at the full amount. Months without a payment repay
            // zero, so the balance simply carries over.
            ergebnis.Darlehensstand[monatsindex] = monatsindex != 0
               ? ergebnis.Darlehensstand[monatsindex - 1] - ergebnis.TilgungsRaten[monatsindex - 1]
               : p_Kredithoehe;

            // Months between payment dates carry zeros, which keeps the monthly arrays aligned
            // with the calendar.
            if (!IstMonatEinTilgungsMonat(monatsindex, p_Tilgungsfrequenz, p_Startmonat))
            {
               ergebnis.Annuitaet[monatsindex] = 0;
               ergebnis.TilgungsRaten[monatsindex] = 0;
               ergebnis.Zinszahlung[monatsindex] = 0;
               continue;
            }

            switch (p_Kreditart)
            {
               case Kreditart.Annuitaetendarlehen:
                  // This check comes first, so repayment-free years take precedence even if they
                  // outlast the fixed-rate period. The interest then equals the whole instalment
                  // and the repayment comes out as zero.
                  if (monatsindex < monateBisTilgungsbeginn) // Während der tilgungsfreien Zeit
                  {
                     ergebnis.Annuitaet[monatsindex] = zinsrateTilgungsfrei;
                     ergebnis.Zinszahlung[monatsindex] = ergebnis.Annuitaet[monatsindex];
                  }
                  else if (monatsindex < monateBisZinsumstellung)
                  {
                     // Each payment charges a full period's interest on the current opening
                     // balance. The constant instalment minus this interest gives a repayment that
                     // grows as the balance falls.
                     ergebnis.Annuitaet[monatsindex] = annuitaet;
                     ergebnis.Zinszahlung[monatsindex] =
                        ergebnis.Darlehensstand[monatsindex] * p_KreditZinssatzInProzent / 100 / divisor;
                  }
                  else
                  {
                     // Computed once, at the first payment month after the fixed-rate period, from
                     // the balance at that point. It is spread over term minus fixed-rate years
                     // with no further repayment-free time and is reused for all later payments.
                     if (annuitaetNachZinsbindung < 0)
                        annuitaetNachZinsbindung = BerechneAnnuitaet(ergebnis.Darlehensstand[monatsindex],
                           p_KreditLaufzeitInJahren - p_KreditZinsbindungInJahre,
                           p_KreditZinssatzNachZinsbindungInProzent, 0, divisor);

                     ergebnis.Annuitaet[monatsindex] = annuitaetNachZinsbindung;
                     ergebnis.Zinszahlung[monatsindex] =
                        ergebnis.Darlehensstand[monatsindex] * p_KreditZinssatzNachZinsbindungInProzent / 100 / divisor;
                  }

                  // During the repayment-free phase this difference is zero, because the
                  // instalment was set equal to the interest.
                  ergebnis.TilgungsRaten[monatsindex] = ergebnis.Annuitaet[monatsindex] - ergebnis.Zinszahlung[monatsindex];
                  break;

               case Kreditart.Ratenkredit:
                  // The monthly principal share is the amount divided by the months left after the
                  // free period, multiplied by the months one payment covers. For 120000 over 10
                  // years with no free years, the monthly share is 1000, so a payment covering 3
                  // months repays 3000. The second condition prevents dividing by zero when the
                  // free years reach the term.
                  if (monatsindex >= monateBisTilgungsbeginn && anzahlMonatsraten - monateBisTilgungsbeginn > 0)
                     ergebnis.TilgungsRaten[monatsindex] = p_Kredithoehe / (anzahlMonatsraten - monateBisTilgungsbeginn) *
                                                           p_Tilgungsfrequenz.MonateBisNaechsteZahlung;
                  else
                     ergebnis.TilgungsRaten[monatsindex] = 0;

                  // As in the annuity branch, the first month after the fixed-rate period already
                  // takes the follow-up rate.
                  ergebnis.Zinszahlung[monatsindex] = ergebnis.Darlehensstand[monatsindex] *
                                                      ((monatsindex < monateBisZinsumstellung
                                                          ? p_KreditZinssatzInProzent
                                                          : p_KreditZinssatzNachZinsbindungInProzent) / 100) / divisor;

                  // Principal plus interest, so the instalment falls as the balance shrinks.
                  ergebnis.Annuitaet[monatsindex] = ergebnis.TilgungsRaten[monatsindex] + ergebnis.Zinszahlung[monatsindex];
                  break;
            }
         }

         // Kummulierte Tilgungen und Zinszahlungen sowie aktuelle Restschuld berechnen
         BerechneKummulierteWerteUndRestschuld(p_Kredithoehe, anzahlMonatsraten, ergebnis);
         return ergebnis;
      }

      /// <summary>
      ///    Berechnet aus den Tilgungsraten (die bereits für den gesamten Zeitraum berechnet worden seind müssen) die
      ///    kummulierten Tilgungsraten (TilgungsRatenKumuliert),
      ///    kummulierten Zinszahlungen (ZinszahlungKumuliert) sowie
      ///    den aktuellen Restschuldverlauf (Restschuld)
      /// </summary>
      private static void BerechneKummulierteWerteUndRestschuld(double p_Kredithoehe, int p_AnzahlMonatsraten,
         object p_KreditMonatswerte)
      {
         // Restschuld[i] comes out, up to rounding, as the opening balance Darlehensstand[i] minus
         // that month's repayment, that is, the balance after the payment. The object must
         // implement IKreditMonatswerte, and its arrays need at least p_AnzahlMonatsraten entries.
         for (var i = 0; i < p_AnzahlMonatsraten; i++)
         {
            if (i == 0)
            {
               ((IKreditMonatswerte)p_KreditMonatswerte).Restschuld[0] = p_Kredithoehe -
                                                                         ((IKreditMonatswerte)p_KreditMonatswerte)
                                                                         .TilgungsRaten[0];
               ((IKreditMonatswerte)p_KreditMonatswerte).TilgungsRatenKumuliert[0] =
                  ((IKreditMonatswerte)p_KreditMonatswerte).TilgungsRaten[0];
               ((IKreditMonatswerte)p_KreditMonatswerte).ZinszahlungKumuliert[0] =
                  ((IKreditMonatswerte)p_KreditMonatswerte).Zinszahlung[0];
            }
            else
            {
               ((IKreditMonatswerte)p_KreditMonatswerte).Restschuld[i] =
                  ((IKreditMonatswerte)p_KreditMonatswerte).Restschuld[i - 1] -
                  ((IKreditMonatswerte)p_KreditMonatswerte).TilgungsRaten[i];
               ((IKreditMonatswerte)p_KreditMonatswerte).TilgungsRatenKumuliert[i] =
                  ((IKreditMonatswerte)p_KreditMonatswerte).TilgungsRatenKumuliert[i - 1] +
                  ((IKreditMonatswerte)p_KreditMonatswerte).TilgungsRaten[i];
               ((IKreditMonatswerte)p_KreditMonatswerte).ZinszahlungKumuliert[i] =
                  ((IKreditMonatswerte)p_KreditMonatswerte).ZinszahlungKumuliert[i - 1] +
                  ((IKreditMonatswerte)p_KreditMonatswerte).Zinszahlung[i];
            }

            ((IKreditMonatswerte)p_KreditMonatswerte).ZinsenUndTilgung[i] =
               ((IKreditMonatswerte)p_KreditMonatswerte).Zinszahlung[i] +
               ((IKreditMonatswerte)p_KreditMonatswerte).TilgungsRaten[i];
         }
      }

      /// <summary>
      /// Standard annuity formula A = S * r * q^n / (q^n - 1), with periodic rate r = p / 100 /
      /// periods, q = 1 + r and n = (term - free years) * periods. For 100000 at 6 % monthly over
      /// 20 years, r = 0.005 and n = 240, so q^n ≈ 3.3102 and A ≈ 716.43.
      /// </summary>
      private static double BerechneAnnuitaet(double p_Restschuld, int p_KreditLaufzeitInJahren,
         double p_KreditZinssatzInProzent, int p_KreditTilgungsfreieJahre, int p_Zeitabschnitt = 1)
      {
         double zinssatzInProzent, potenzterm;
         // n must be positive. When the term equals the free years, n is zero and both return
         // paths divide by zero.
         var anzahlZahlungen = (p_KreditLaufzeitInJahren - p_KreditTilgungsfreieJahre) * p_Zeitabschnitt;

         zinssatzInProzent = p_KreditZinssatzInProzent / 100 / p_Zeitabschnitt;

         // The test is effectively "rate is not exactly zero", because double.Epsilon is the
         // smallest positive double. A zero rate would make q^n - 1 zero.
         if (Math.Abs(p_KreditZinssatzInProzent - 0.0d) >= double.Epsilon)
         {
            potenzterm = Math.Pow(1 + zinssatzInProzent, anzahlZahlungen);
            return p_Restschuld * (zinssatzInProzent * potenzterm) / (potenzterm - 1);
         }

         // Without interest the instalment is a plain equal split. For example, 12000 over 12
         // payments gives 1000.
         return p_Restschuld / anzahlZahlungen;
      }
   }
}
