/*
 * Holds a credit's amount, start year, condition and variant, tracks whether they changed since
 * the last read or write, and writes them as three XML elements. Setting the condition registers
 * the credit with that condition's document and unregisters it from the previous one, and
 * DocDataChanged reacts to settings changes of the condition or variant. For a condition with two
 * variants, CalcBausparer expands the credit into a list of payment entries: a savings phase
 * first, then loan repayment. The Get methods sum that list by year, and a call with year 0
 * rebuilds it, so callers start each pass over the years at 0.
 */
using System;
using System.Xml;

namespace Galnelio.Wirtschaftlichkeit.Data {
	/// <summary>
	/// Die Kreditdaten
	/// </summary>
	public partial class Credit : Galnelio.Wirtschaftlichkeit.Data.DocData, Galnelio.Wirtschaftlichkeit.Data.IDocDataChange {
		/// <summary>
		/// Kopie eines Kredits; Kondition und Variante werden geteilt
		/// </summary>
		public Credit(Wirtschaftlichkeit.Data.DocData parent, Credit credit)
			: this(parent) {
			// Condition goes through its setter, so the copy is registered with the shared
			// condition's document. The variant is assigned to the field directly and raises no
			// DataChanged.
			this.amount = credit.amount;
			this.year = credit.year;
			this.Condition = credit.condition;
			this.variant = credit.variant;
			// The Condition setter marked the credit modified, so the flag is cleared and a fresh
			// copy starts unmodified.
			this.isModified = false;
		}


		#region Attribute
		/// <summary>
		/// Set by every property setter and cleared by Write, Read and the copy constructor.
		/// </summary>
		private bool isModified = false;
		private decimal amount;
		private int year;
		private Wirtschaftlichkeit.Data.CreditCondition condition;
		private Wirtschaftlichkeit.Data.CreditVariant variant;
		/// <summary>
		/// Payment entries built by CalcBausparer in ascending Jahr order. It stays null until the
		/// first calculation. Apart from GetBausparer, the Get methods only build it when year is 0
		/// and otherwise read it as it is.
		/// </summary>
		private System.Collections.Generic.List<Wirtschaftlichkeit.Data.Bausparer> ListeBausparer;
		#endregion
		#region Eigenschaften
		/// <summary>
		/// Wenn eine der Eigenschaften verändert wurde
		/// </summary>
		public override bool IsModified {
			get { return this.isModified; }
		}
		public decimal Amount {
			get { return this.amount; }
			set {
				this.isModified = true;
				this.amount = value;
				this.DataChanged();
			}
		}
		public int Year {
			get { return this.year; }
			set {
				this.isModified = true;
				this.year = value;
				this.DataChanged();
			}
		}
		public Wirtschaftlichkeit.Data.CreditCondition Condition {
			get { return this.condition; }
			set {
				// The credit is removed from the old condition's document before it is added to
				// the new one. A null value only detaches it.
				if (this.condition != null)
				{
					this.condition.Doc.RemoveControl(this);
				}
				this.condition = value;
				if (value != null)
				{
					value.Doc.AddControl(this);
				}
				this.isModified = true;
				this.DataChanged();
			}
		}
		public Wirtschaftlichkeit.Data.CreditVariant Variant {
			get { return this.variant; }
			set {
				this.variant = value;
				this.isModified = true;
				this.DataChanged();
			}
		}
		#endregion
		#region Konstruktor
		public Credit(Wirtschaftlichkeit.Data.DocData parent)
			: base(parent) {
		}
		#endregion

		#region Schreiben der Daten im XML-Format
		public override void Write(XmlWriter p_Writer) {
			// Without both a condition and a variant nothing is written, and IsModified keeps its
			// value.
			if (this.condition == null || this.variant == null) {
				return;
			} else {
				p_Writer.WriteStartElement(StringTable.GetString(5678));
				// Building-savings conditions are written without the variant. Other types are
				// written together with the selected variant.
				if (this.condition.ConditionTyp == Wirtschaftlichkeit.Data.CreditConditionTyp.Bausparer) {
					this.condition.Write(p_Writer);
				} else {
					this.condition.Write(p_Writer, this.variant);
				}
				p_Writer.WriteEndElement();

				p_Writer.WriteStartElement(StringTable.GetString(5700));
				// XmlConvert writes culture-independent text, which matches the XmlConvert parsing
				// in Read.
				p_Writer.WriteString(XmlConvert.ToString(this.amount));
				p_Writer.WriteEndElement();

				p_Writer.WriteStartElement(StringTable.GetString(2148));
				p_Writer.WriteString(XmlConvert.ToString(this.year));
				p_Writer.WriteEndElement();

				this.isModified = false;
			}
		}
		#endregion

		#region Einlesen der Daten im XML-Format
		/// <summary>
		/// Expects the reader on the first child of the credit element and reads up to the parent's
		/// end element, which it leaves unconsumed. Amount and year go straight to the fields
		/// without DataChanged. The condition goes through its setter so it gets registered, and
		/// the variant becomes the condition's first variant. Any other element raises an
		/// XmlException.
		/// </summary>
		public override void Read(XmlReader reader) {
			Wirtschaftlichkeit.Data.CreditCondition newCreditCondition = new Wirtschaftlichkeit.Data.CreditCondition(this);

			while (reader.NodeType != XmlNodeType.EndElement) {
				if (reader.IsStartElement(StringTable.GetString(5678))) {
					reader.ReadStartElement(StringTable.GetString(5678));
					newCreditCondition.Read(reader);
					reader.ReadEndElement();

					this.Condition = newCreditCondition;

					this.Variant = (Wirtschaftlichkeit.Data.CreditVariant)newCreditCondition.GetVariant(0);
				} else if (reader.IsStartElement(StringTable.GetString(5700))) {
					this.amount = XmlConvert.ToDecimal(reader.ReadElementString(StringTable.GetString(5700)));
				} else if (reader.IsStartElement(StringTable.GetString(2148))) {
					this.year = XmlConvert.ToInt32(reader.ReadElementString(StringTable.GetString(2148)));
				} else {
					throw new XmlException(string.Format(StringTable.GetString(StringTable.GetString(4436)), reader.Name));
				}
			}

			// Setting Condition and Variant marked the credit modified, so data just read is reset
			// to unmodified.
			this.isModified = false;
		}
		#endregion

		#region DocDataChanged
		public bool DocDataChanged(Wirtschaftlichkeit.Data.Document doc, DocData data) {
			// Both operators evaluate all operands. The method returns true and raises DataChanged
			// only for a change from the application settings that concerns this credit's
			// condition or variant.
			if (doc is Wirtschaftlichkeit.Data.AppSettings & (data == this.condition | data == this.variant))
				this.DataChanged();
			else
				return false;
			return true;
		}

		#endregion
		#region CalcBausparer
		/// <summary>
		/// Rebuilds ListeBausparer from scratch, and MonthBegin is the month in which financing
		/// starts. When Year is above 0, the first financed year starts in January instead. When
		/// the start month is not January and Year is 0, one extra year is added, so the final
		/// partial year holds the remaining loan payments before MonthBegin.
		/// </summary>
		public void CalcBausparer(int MonthBegin) {
			int Monat;
			int Zaehler;
			int Verlaengerung;
			int Jahr;
			int Zahlungsabstand;
			int Gesamtlaufzeit;
			decimal Restschuld;
			Wirtschaftlichkeit.Data.CreditVariant Sparvariante;
			Wirtschaftlichkeit.Data.CreditVariant Darlehensvariante;
			Wirtschaftlichkeit.Data.Bausparer Sparrate;
			Wirtschaftlichkeit.Data.Bausparer Tilgungsrate;

			this.ListeBausparer = new System.Collections.Generic.List<Bausparer>();
			Monat = MonthBegin;
			Zaehler = 0;

			// Needs exactly two variants, savings first and loan second; with any other count the
			// list stays empty.
			if (this.Condition.VariantCount != 2)
				return;

			if (this.Year > 0)
				MonthBegin = 1;
			Restschuld = this.SummeDarlehen();
			Verlaengerung = 0;
			if ((Monat != 1) & (this.Year == 0))
				Verlaengerung = 1;

			Sparvariante = (Wirtschaftlichkeit.Data.CreditVariant)this.Condition.GetVariant(0);
			Darlehensvariante = (Wirtschaftlichkeit.Data.CreditVariant)this.Condition.GetVariant(1);
			// For example, a savings period of 7, a loan period of 10, Year 0 and MonthBegin 4
			// give 7 + 10 + 0 + 1 = 18 years.
			Gesamtlaufzeit = Sparvariante.Period + Darlehensvariante.Period + this.Year + Verlaengerung;

			for (Jahr = 1; Jahr <= Gesamtlaufzeit; Jahr++) {
				// Years before financing get only placeholder entries with no amounts set.
				if (Jahr <= this.year) {
					// vor dem Beginn der Finanzierung
					this.ListeBausparer.Add(new Bausparer());
				} else {
					// 12 Monate , x Jahre
					while (Monat <= 12) {
						// Gives the months between payments: AmortisationFreq 0.25 gives 3 and
						// 1/12 gives 1. Zaehler counts months since the last payment and is not
						// reset at year boundaries, so a quarterly rhythm carries across years.
						// The first month processed always pays, because Zaehler starts at 0.
						Zahlungsabstand = (int)Math.Round(12 * this.Condition.AmortisationFreq, 0);
						if (Zaehler % Zahlungsabstand == 0) {
							if (Jahr <= Sparvariante.Period + this.Year + Verlaengerung) {
								// Ansparphase
								Sparrate = new Bausparer();
								Sparrate.Jahr = Jahr;
								// Spreads the total savings over all savings payments: 12,000 over
								// 5 years paid monthly gives 12000 / 5 / 12 = 200 per payment.
								Sparrate.Ansparrate = this.AnsparsummeGesamt() / Sparvariante.Period / (1 / this.Condition.AmortisationFreq);
								// The payment at month MonthBegin in the year equal to the savings
								// period gets whatever remains after the other Period ×
								// payments-per-year − 1 payments. Rounding differences therefore
								// land in this payment.
								if ((Jahr == Sparvariante.Period) & (Monat == MonthBegin)) {
									Sparrate.Ansparrate = this.AnsparsummeGesamt() - Sparrate.Ansparrate * (Sparvariante.Period * (1 / this.Condition.AmortisationFreq) - 1);
								}
								if (this.ListeBausparer.Count == 0)
									Sparrate.Ansparsumme = Sparrate.Ansparrate;
								else
									Sparrate.Ansparsumme = this.ListeBausparer[this.ListeBausparer.Count - 1].Ansparsumme + Sparrate.Ansparrate;
								// Credit interest for the interval is earned on the balance saved
								// before this payment, at Guthabenzins per payment interval.
								Sparrate.ZinsGuthaben = (Sparrate.Ansparsumme - Sparrate.Ansparrate) * Sparvariante.Guthabenzins / 100 / (1 / this.Condition.AmortisationFreq);
								// Interim financing interest on the gross amount (Amount / Payout
								// × 100), at the savings variant's rate per payment interval.
								Sparrate.ZinsZwFinanz = this.Amount / this.condition.Payout * 100 * Sparvariante.Interest / 100 / (1 / this.Condition.AmortisationFreq);
								this.ListeBausparer.Add(Sparrate);
							} else if ((Jahr < Gesamtlaufzeit) | ((Jahr == Gesamtlaufzeit) & ((Monat < MonthBegin) | (MonthBegin == 1)))) {
								// Tilgung des Bauspardarlehens
								Tilgungsrate = new Bausparer();
								// Loan repayments run until the last year. In that year only
								// months before MonthBegin are used, unless MonthBegin is 1, in
								// which case the whole year counts.
								Tilgungsrate.Jahr = Jahr;
								// When the previous entry's Kreditsumme is 0, the entry takes
								// Restschuld, which holds the full loan sum only until this first
								// use. Later entries carry forward the previous balance minus its
								// repayment.
								if (this.ListeBausparer[this.ListeBausparer.Count - 1].Kreditsumme == 0) {
									Tilgungsrate.Kreditsumme = Restschuld;
									Restschuld = 0;
								} else {
									// die Restschuld kann nicht unter 0 getilgt werden
									Tilgungsrate.Kreditsumme = Math.Max(this.ListeBausparer[this.ListeBausparer.Count - 1].Kreditsumme - this.ListeBausparer[this.ListeBausparer.Count - 1].Tilgung, 0);
								}
								// Interest is balance × rate / 100 per payment interval, and
								// repayment is the constant annuity minus that interest. For
								// example, 60,000 at 2 % paid quarterly gives 300 interest. Once
								// the balance reaches 0, later entries get no interest or
								// repayment.
								if (Tilgungsrate.Kreditsumme > 0) {
									Tilgungsrate.Zins = Tilgungsrate.Kreditsumme * Darlehensvariante.Interest / (1 / this.Condition.AmortisationFreq) / 100;
									Tilgungsrate.Tilgung = this.Annuitaet() - Tilgungsrate.Zins;
								}
								this.ListeBausparer.Add(Tilgungsrate);
							}
							Zaehler = 0;
						}
						Zaehler++;
						Monat++;
					}
				}
				Monat = 1;
			}
		}
		#endregion
		#region AnsparsummeGesamt
		/// <summary>
		/// Die GesamtAnsparsumme
		/// </summary>
		/// <returns>Decimal</returns>
		private decimal AnsparsummeGesamt() {
			// The gross amount is Amount / Payout × 100, and Ansparanteil is the percentage of it
			// to be saved. Amount 95,000 with Payout 95 gives 100,000, and Ansparanteil 40 then
			// gives 40,000. The result is 0 without a building-savings condition.
			decimal tmp = 0;
			if (this.Condition != null) {
				if (this.Condition.ConditionTyp == CreditConditionTyp.Bausparer) {

					tmp = ((this.amount / this.condition.Payout * 100) / 100) * this.Condition.Ansparanteil;
					return tmp;
				}
			}
			tmp = 0;
			return tmp;
		}
		#endregion

		#region SummeDarlehen
		/// <summary>
		/// Hinterlegung des Summe vom Darlehen
		/// </summary>
		/// <returns>Decimal</returns>
		private decimal SummeDarlehen() {
			// The loan part is the gross amount minus the savings share, which leaves 60,000 in
			// the AnsparsummeGesamt example.
			decimal tmp = 0;
			if (this.Condition != null) {
				if (this.Condition.ConditionTyp == CreditConditionTyp.Bausparer) {

					tmp = ((this.amount / this.condition.Payout * 100) - ((this.amount / this.condition.Payout * 100) / 100) * this.Condition.Ansparanteil);
					return tmp;
				}
			}
			tmp = 0;
			return tmp;
		}
		#endregion
		#region Annuitaet
		/// <summary>
		/// Hinterlegung der Annuitaet
		/// </summary>
		/// <returns>Decimal</returns>
		private decimal Annuitaet() {
			// Constant payment per period from the standard annuity formula q^n · i / (q^n - 1),
			// with i the loan rate per period and n the number of periods, times SummeDarlehen.
			// With a rate of 0 the loan is split evenly over the n periods. Any other exception is
			// caught and yields 0.
			decimal tmp = 0;
			if (this.Condition != null) {
				if (this.Condition.ConditionTyp == CreditConditionTyp.Bausparer) {

					Wirtschaftlichkeit.Data.CreditVariant Darlehensvariante = (Wirtschaftlichkeit.Data.CreditVariant)this.Condition.GetVariant(1);
					decimal tmp2 = 0;
					// The growth factor is computed before the try block, so an error in it is not
					// caught there. For example, 3 % with quarterly payments gives i = 0.0075 and
					// n = 4 × Period.
					tmp2 = (decimal)Math.Pow((double)(Darlehensvariante.Interest / 100 / (1 / this.Condition.AmortisationFreq) + 1), (double)(Darlehensvariante.Period * (1 / this.Condition.AmortisationFreq)));
					try {
						if (Darlehensvariante.Interest == 0) {
							tmp = this.SummeDarlehen() / (Darlehensvariante.Period * (1 / this.Condition.AmortisationFreq));
							return tmp;
						}
						tmp = (tmp2 * Darlehensvariante.Interest / 100 / (1 / this.Condition.AmortisationFreq) / (tmp2 - 1));
						tmp = (tmp * this.SummeDarlehen());
						return tmp;

					} catch (Exception myEx) {
						System.Console.WriteLine(myEx.Message + " :" + myEx.StackTrace);
					}
				}
			}

			tmp = 0;
			return tmp;
		}
		#endregion
		#region GetBausparer
		/// <summary>
		/// Bausparer Spar Möglichkeit
		/// </summary>
		/// <param name="year">Das entsprechende Jahr</param>
		/// <returns>Decimal</returns>
		public decimal GetBausparer(int year, int MonthBegin) {
			// Returns a year's net cash flow. Credit interest counts positive; savings, interim
			// interest, repayment and loan interest count negative, each rounded to whole units.
			// The list is built here only when it does not exist yet.
			decimal tmp = 0;
			decimal tmp_AnsparsummeGesamt = 0;
			decimal tmp_ZinszahlungGuthaben = 0;
			decimal tmp_ZinszahlungZwischenFinanzierung = 0;
			decimal tmp_Tilgung = 0;
			decimal tmp_Zinszahlung = 0;

			decimal retVal = 0;
			int i;
			//wenn die Liste der Bausparverträge noch nicht erzeugt wurde
			if (this.ListeBausparer == null)
				this.CalcBausparer(MonthBegin);

			// In the start year of financing the result is the credit amount itself, rounded to
			// cents.
			if (year == this.year) {
				retVal = Math.Round(this.amount, 2);
				return retVal;
			}

			// Entries are in ascending Jahr order, so the scan stops at the first later year.
			for (i = 0; i < ListeBausparer.Count; i++) {
				if (ListeBausparer[i].Jahr == year) {
					tmp_AnsparsummeGesamt = (tmp_AnsparsummeGesamt + ListeBausparer[i].Ansparrate);
					tmp_ZinszahlungGuthaben = (tmp_ZinszahlungGuthaben + ListeBausparer[i].ZinsGuthaben);
					tmp_ZinszahlungZwischenFinanzierung = (tmp_ZinszahlungZwischenFinanzierung + ListeBausparer[i].ZinsZwFinanz);
					tmp_Tilgung = (tmp_Tilgung + ListeBausparer[i].Tilgung);
					tmp_Zinszahlung = (tmp_Zinszahlung + ListeBausparer[i].Zins);
				} else if (this.ListeBausparer[i].Jahr > year) {
					break;
				}
			}

			tmp = Math.Round((Math.Round(-tmp_AnsparsummeGesamt, 0) + Math.Round(tmp_ZinszahlungGuthaben, 0) - Math.Round(tmp_ZinszahlungZwischenFinanzierung, 0) - Math.Round(tmp_Tilgung, 0) - Math.Round(tmp_Zinszahlung, 0) + Math.Round(retVal, 0)), 0);
			return tmp;

		}
		#endregion
		#region GetAnsparung
		/// <summary>
		/// Ansparung eines bestimmten Jahres
		/// </summary>
		/// <param name="year">Das entsprechende Jahr</param>
		/// <returns>Decimal</returns>
		public decimal GetAnsparung(int year, int MonthBegin) {
			decimal tmp = 0;
			int i = 0;

			// beim Jahr 0 wird die Liste neu berechnet
			if (year == 0) {
				// Year 0 rebuilds the list and contributes nothing. Any other year needs the list
				// to exist already, so callers iterate from year 0.
				this.CalcBausparer(MonthBegin);
				return 0;
			}
			i = 0;
			while (i < this.ListeBausparer.Count) {
				if (this.ListeBausparer[i].Jahr == year) {
					tmp = tmp + this.ListeBausparer[i].Ansparrate;
				} else if (this.ListeBausparer[i].Jahr > year) {
					break;
				}
				i++;
			}
			return tmp;
		}
		#endregion
		#region GetZinszahlungGuthaben
		/// <summary>
		/// Zinszahlung für ein bestimmtes Jahr
		/// </summary>
		/// <param name="year">Das entsprechende Jahr</param>
		/// <returns>Decimal</returns>
		public decimal GetZinszahlungGuthaben(int year, int MonthBegin) {
			decimal tmp = 0;
			int i = 0;
			// beim Jahr 0 wird die Liste neu berechnet
			if (year == 0) {
				// Same year-0 rebuild as GetAnsparung; the loop below sums credit interest of the
				// matching entries.
				this.CalcBausparer(MonthBegin);
				return 0;
			}
			i = 0;
			while (i < ListeBausparer.Count) {
				if (this.ListeBausparer[i].Jahr == year) {
					tmp = tmp + this.ListeBausparer[i].ZinsGuthaben;
				} else if (this.ListeBausparer[i].Jahr > year) {
					break;
				}
				i++;
			}
			return tmp;

		}
		#endregion
		#region GetZinszahlungZwischenFinanzierung
		/// <summary>
		/// Zinszahlung für ein bestimmtes Jahr
		/// </summary>
		/// <param name="year">Das entsprechende Jahr</param>
		/// <returns>Decimal</returns>
		public decimal GetZinszahlungZwischenFinanzierung(int year, int MonthBegin) {
			decimal tmp = 0;
			int i = 0;
			// beim Jahr 0 wird die Liste neu berechnet
			if (year == 0) {
				// Same year-0 rebuild; the loop below sums interim financing interest of the
				// matching entries.
				this.CalcBausparer(MonthBegin);
				return 0;
			}
			i = 0;
			while (i < ListeBausparer.Count) {
				if (this.ListeBausparer[i].Jahr == year) {
					tmp = tmp + this.ListeBausparer[i].ZinsZwFinanz;
				} else if (this.ListeBausparer[i].Jahr > year) {
					break;
				}
				i++;
			}
			return tmp;

		}
		#endregion
		#region GetTilgung
		/// <summary>
		/// Tilgung für ein bestimmtes Jahr
		/// </summary>
		/// <param name="year">Das entsprechende Jahr</param>
		/// <returns>Decimal</returns>
		public decimal GetTilgung(int year, int MonthBegin) {
			decimal tmp = 0;
			int i = 0;
			// beim Jahr 0 wird die Liste neu berechnet
			if (year == 0) {
				// Same year-0 rebuild; the loop below sums loan repayments of the matching
				// entries.
				this.CalcBausparer(MonthBegin);
				return 0;
			}
			i = 0;
			while (i < this.ListeBausparer.Count) {
				if (this.ListeBausparer[i].Jahr == year) {
					tmp = tmp + this.ListeBausparer[i].Tilgung;
				} else if (this.ListeBausparer[i].Jahr > year) {
					break;
				}
				i++;
			}
			return tmp;

		}
		#endregion
		#region GetZinszahlungBausparer
		/// <summary>
		/// Zinszahlung für ein bestimmtes Jahr
		/// </summary>
		/// <param name="year">Das entsprechende Jahr</param>
		/// <returns>Decimal</returns>
		public decimal GetZinszahlungBausparer(int year, int MonthBegin) {
			decimal tmp = 0;
			int i = 0;
			// beim Jahr 0 wird die Liste neu berechnet
			if (year == 0) {
				// Same year-0 rebuild; the loop below sums loan interest of the matching entries.
				this.CalcBausparer(MonthBegin);
				return 0;
			}
			i = 0;
			while (i < this.ListeBausparer.Count) {
				if (this.ListeBausparer[i].Jahr == year) {
					tmp = tmp + this.ListeBausparer[i].Zins;
				} else if (this.ListeBausparer[i].Jahr > year) {
					break;
				}
				i++;
			}
			return tmp;

		}
		#endregion
		#region GetZinsen
		/// <summary>
		/// Die Zinsen
		/// </summary>
		/// <param name="year">Das entsprechende Jahr</param>
		/// <returns>Decimal</returns>
		public decimal GetZinsen(int year, int MonthBegin) {
			int i = 0;
			decimal Guthaben = 0;
			decimal ZwFin = 0;
			decimal CondZins = 0;
			// beim Jahr 0 wird die Liste neu berechnet
			if (year == 0) {
				this.CalcBausparer(MonthBegin);
				return 0;
			}
			i = 0;
			while (i < this.ListeBausparer.Count) {
				if (this.ListeBausparer[i].Jahr == year) {
					Guthaben = Guthaben + this.ListeBausparer[i].ZinsGuthaben;
					ZwFin = ZwFin + this.ListeBausparer[i].ZinsZwFinanz;
					CondZins = CondZins + this.ListeBausparer[i].Zins;
				} else if (this.ListeBausparer[i].Jahr > year) {
					break;
				}
				i++;
			}
			// Equals interim interest plus loan interest minus credit interest, each rounded to
			// cents, so a net interest cost comes out positive.
			return -(Math.Round(Guthaben, 2) + Math.Round(-ZwFin, 2) + Math.Round(-CondZins, 2));

		}

		#endregion
		#region GetRestschuld
		/// <summary>
		/// Die Restschuld
		/// </summary>
		/// <param name="year">Das entsprechende Jahr</param>
		/// <returns>Decimal</returns>
		public decimal GetRestschuld(int year, int MonthBegin) {
			decimal tmp = 0;
			int i = 0;
			// For years within the total term, starts from the gross amount and subtracts the
			// savings and repayments of all earlier years. For example, gross 100,000 with 8,000
			// saved in each of years 1 and 2 leaves 84,000 for year 3. The loop begins at i = 0,
			// so every call first rebuilds the list through GetAnsparung.
			if (this.condition.ConditionTyp == CreditConditionTyp.Annuitaet) {
				if (year <= this.year + ((Wirtschaftlichkeit.Data.CreditVariant)this.Condition.GetVariant(0)).Period + ((Wirtschaftlichkeit.Data.CreditVariant)this.Condition.GetVariant(1)).Period) {
					tmp = this.amount / this.condition.Payout * 100;
					for (i = 0; i < year; i++) {
						tmp = tmp - this.GetAnsparung(i, MonthBegin);
						tmp = tmp - this.GetTilgung(i, MonthBegin);
					}
				}
			} else if ((this.condition.ConditionTyp == CreditConditionTyp.Bausparer) &&
					(year >= this.year) &&// und nicht vor dem Beginn der Finanzierung liegt
					(year <= this.year + ((Wirtschaftlichkeit.Data.CreditVariant)this.Condition.GetVariant(0)).Period + ((Wirtschaftlichkeit.Data.CreditVariant)this.Condition.GetVariant(1)).Period)) {
				// Same sum for building-savings conditions. Years before financing starts and
				// years beyond the term return 0.
				tmp = this.amount / this.condition.Payout * 100;
				for (i = 0; i < year; i++) {
					tmp = tmp - this.GetAnsparung(i, MonthBegin);
					tmp = tmp - this.GetTilgung(i, MonthBegin);
				}
			}
			return tmp;

		}
		#endregion
	}
}
