/*
 * Represents one finding of a validation run: a numeric code taken from the static constants, a
 * message, a severity type and the DocData it concerns. It also carries the WinForms controls
 * linked to the finding. The number is what identifies the kind of fault: CheckResult compares
 * faults only by Number and keeps one fault per number when added through AddFault. All values are
 * set in the constructor and exposed read-only, except the control list.
 */
using System;
using System.Collections;
using System.Windows.Forms;

namespace Galnelio.Wirtschaftlichkeit.Data
{
	public class CheckFault {

		/// <summary>
		/// The codes are plain static fields, not const or readonly, so any code can reassign them.
		/// Since faults are matched by number, two kinds sharing a value would count as the same
		/// fault. The values skip from 17 to 20, from 24 to 30 and from 34 to 40.
		/// </summary>
		public static int PROFIT = 1;
		public static int DURATION_EEG = 2;
		public static int POWER_LOSS = 3;
		public static int PAYMENT_AFTER_EEG = 4;
		public static int SIZE = 5;
		public static int DURATION_TOO_SHORT = 6;
		public static int RESIDUAL = 7;
		public static int MISSING_VALUES = 8;
		public static int MISSING_COSTS = 9;
		public static int REPAIR_RESERVE = 10;
		public static int INT_GR_CREDIT = 11;
		public static int INTEREST_RATE = 12;
		public static int CREDIT_RATE = 13;
		public static int BUSINESS_TAX = 14;
		public static int CREDIT = 15;
		public static int SPECIAL_DEPR = 16;
		public static int SPECIAL_DEPR_MIN = 17;
		public static int MISSING_INVESTMENT = 20;
		public static int COSTS_TOO_HIGH = 21;
		public static int MISSING_INCOME_TAX = 22;
		public static int CREDIT_INVEST_GROSS = 23;
		public static int CREDIT_INVEST_GROSS2 = 24;
		public static int SIZE_TOO_HIGH = 30;
		public static int PROFIT_TOO_HIGH = 31;
		public static int PAYMENT_EEG_TOO_HIGH = 32;
		public static int PAYMENT_AFTER_EEG_TOO_HIGH = 33;
		public static int PLANT_SIZE_TO_LOW = 34;
		public static int PAYMENT_USER_TIPP_AFTER2009 = 40;
		public static int PAYMENT_USER_TIPP_AFTER2009_SETTING = 41;
		public static int EIGENSTROMNUTZUNG_NETZBEZUGSSTROMPREIS_NACHTEILIG = 42;
		public static int EIGENSTROMNUTZUNG_NETZBEZUGSSTROMPREIS_UNREALISTISCH = 43;
		public static int EIGENSTROMNUTZUNG_NICHT_VST_ABZUGSBERECHTIGT = 44;
		public static int BAUSPARER = 45;
		public static int KEINEVERGUETUNG_AUFGRUNDANLAGENGROESE_MOEGLICH = 46;
		public static int DIREKTVERBRAUCH_UND_EIGENVERBRAUCH_LIEGT_UEBERHALB_HUNDERTPROZENT = 47;
		private CheckFaultType type;
		private int number;
		private string message;
		private DocData docData;
		/// <summary>
		/// Filled only by AddControl, in call order. It starts empty, and ArrayList also accepts
		/// duplicates and null.
		/// </summary>
		private ArrayList ctrls = new ArrayList();

		public CheckFaultType Type {
			get { return type; }
		}

		public int Number {
			get { return number; }
		}

		public string Message {
			get { return message; }
		}

		public DocData DocData {
			get { return docData; }
		}

		public CheckFault(int number, string message, CheckFaultType type, DocData docData) {
			this.number = number;
			this.message = message;
			this.type = type;
			this.docData = docData;
		}

		public void AddControl(Control ctrl) {
			ctrls.Add(ctrl);
		}

		/// <summary>
		/// Enumerates the live list, so adding a control while enumerating invalidates the
		/// enumerator.
		/// </summary>
		public IEnumerator GetControls() {
			return ctrls.GetEnumerator();
		}
	}
}
