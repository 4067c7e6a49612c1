using System;
using System.Collections;
using System.ComponentModel;
using System.Windows.Forms;
using Galnelio.Wirtschaftlichkeit.Data;
using System.Globalization;
using LocalizedStrings = Galnelio.Wirtschaftlichkeit.StringTable;
using System.Drawing;

namespace Galnelio.Wirtschaftlichkeit.Controls
{
	public abstract partial class DocDataControl : Panel, IDocDataChange
	{
		private CheckResult checkResult;
		private decimal plantSize;

		#region not IDocDataChange

		public abstract String Title
		{
			get;
		}

		public abstract DocData DocData
		{
			get;
		}

		public abstract bool HasCheck
		{
			get;
		}

		public abstract bool CommitData();

		public abstract bool DocDataChanged(Document doc, DocData data);

		/// <summary>
		/// The plant size.
		/// </summary>
		public decimal PlantSize
		{
			get
			{
				return plantSize;
			}
			set
			{
				plantSize = value;
			}
		}

		/// <summary>
		/// The result of the last check. Setting it runs Check() for
		/// controls that have a check.
		/// </summary>
		public CheckResult CheckResult
		{
			get
			{
				return checkResult;
			}
			set
			{
				checkResult = value;

				// Check runs only for controls that report HasCheck, each time a result is
				// assigned, including null.
				if (HasCheck)
					Check();
			}

		}

		#endregion

		public DocDataControl()
		{
			InitializeComponent();
			// Subscribed once here; closing the form on Escape needs KeyUp to reach this panel,
			// for example through a focused child forwarding it.
			this.KeyUp += new KeyEventHandler( DocDataControl_KeyUp );
		}

		/// <summary>
		/// A virtual function called after the check result was set.
		/// It does nothing for controls which do not override it.
		/// </summary>
		public virtual void Check()
		{
		}

		/// <summary>
		/// Clean up any resources being used.
		/// </summary>
		protected override void Dispose( bool disposing )
		{
			base.Dispose( disposing );
		}

		#region String2Values_Utilities
		/// <summary>
		/// Überprüfung, ob das Stringargument als Dezimalzahl darstellbar ist
		/// </summary>
		public static bool IsDecimal( String text )
		{
			try
			{
				if( String.IsNullOrEmpty( text ) )
					return false;
				// Uses the current culture and the default Number style, so currency symbols are
				// rejected here but accepted by the overload that takes NumberStyles.
				decimal.Parse( text );
				return true;
			}
			catch( Exception )
			{
				return false;
			};
		}
		/// <summary>
		/// Überprüfung, ob das Stringargument als Dezimalzahl mit der angegeben Formatierung dargestellt werden kann
		/// </summary>
		public static bool IsDecimal( String text, NumberStyles style )
		{
			try
			{
				if( String.IsNullOrEmpty( text ) )
					return false;
				decimal.Parse( text, style );
				return true;
			}
			catch( Exception )
			{
				return false;
			};
		}
		/// <summary>
		/// Überprüfung, ob das Stringargument als positive Dezimalzahl darstellbar ist
		/// </summary>
		public static bool IsPositiveDecimal( String text )
		{
			decimal parsed;
			try 
			{
				if( String.IsNullOrEmpty( text ) )
					return false;
				parsed = decimal.Parse( text );
				// Zero counts as positive; overflow and format errors are caught and give false.
				return ( parsed >= 0 );
			}
			catch( Exception ) 
			{
				return false;
			};
		}
		/// <summary>
		/// Überprüfung, ob das Stringargument als positive Dezimalzahl nach der angegebenen Formatierung dargestellt werden kann
		/// </summary>
		public static bool IsPositiveDecimal( String text, NumberStyles style )
		{
			decimal parsed;
			try
			{
				if( String.IsNullOrEmpty( text ) )
					return false;
				parsed = decimal.Parse( text, style );
				return ( parsed >= 0 );
			}
			catch( Exception )
			{
				return false;
			};
		}
		/// <summary>
		/// Umwandlung eines Strings, der ja als Dezimalzahl angesehen werden kann, in 
		/// eine entsprechende Dezimalzahl.
		/// </summary>
		public static decimal String2Decimal( String text, NumberStyles style )
		{
			try
			{
				// Empty or unparsable text gives 0, so callers cannot tell bad input apart from a
				// real zero.
				if( String.IsNullOrEmpty( text ) )
					return 0;
				return decimal.Parse( text, style );
			}
			catch( Exception )
			{
				return 0;
			}
		}
		/// <summary>
		/// Umwandlung eines Strings, der ja als Dezimalzahl angesehen werden kann, in 
		/// eine entsprechende Dezimalzahl.
		/// </summary>
		public static decimal String2Decimal( String text )
		{
			try
			{
				if( String.IsNullOrEmpty( text ) )
					return 0;
				return decimal.Parse( text );
			}
			catch( Exception )
			{
				return 0;
			}
		}
		/// <summary>
		/// Überprüfung, ob das Stringargument als Ganzzahl darstellbar ist
		/// </summary>
		public static bool IsInt( String text )
		{
			try
			{
				if( String.IsNullOrEmpty( text ) )
					return false;
				int.Parse( text );
				return true;
			}
			catch( Exception )
			{
				return false;
			};
		}
		/// <summary>
		/// Überprüfung, ob das Stringargument als Ganzzahl nach der angegebenen Formatierung 
		/// dargestellt werden kann
		/// </summary>
		public static bool IsInt( String text, NumberStyles style )
		{
			try
			{
				if( String.IsNullOrEmpty( text ) )
					return false;
				int.Parse( text, style );
				return true;
			}
			catch( Exception )
			{
				return false;
			};
		}
		/// <summary>
		/// Überprüfung, ob das Stringargument als positive Ganzahl darstellbar ist
		/// </summary>
		public static bool IsPositiveInt( String text )
		{
			int parsed;
			try
			{
				if( String.IsNullOrEmpty( text ) )
					return false;
				parsed = int.Parse( text );
				return ( parsed >= 0 );
			}
			catch( Exception )
			{
				return false;
			};
		}
		/// <summary>
		/// Überprüfung, ob das Stringargument als positive Ganzahl nach der angegebenen 
		/// Formatierung dargestellt werden kann
		/// </summary>
		public static bool IsPositiveInt( String text, NumberStyles style )
		{
			int parsed;
			try
			{
				if( String.IsNullOrEmpty( text ) )
					return false;
				parsed = int.Parse( text, style );
				return ( parsed >= 0 );
			}
			catch( Exception )
			{
				return false;
			};
		}
		/// <summary>
		/// Umwandlung eines Strings, der ja als Ganzzahl angesehen werden kann, in 
		/// eine entsprechende Ganzzahl.
		/// </summary>
		public static int String2Int( String text, NumberStyles style )
		{
			try
			{
				if( String.IsNullOrEmpty( text ) )
					return 0;
				return int.Parse( text, style );
			}
			catch( Exception )
			{
				return 0;
			}
		}
		/// <summary>
		/// Umwandlung eines Strings, der ja als Ganzzahl angesehen werden kann, in 
		/// eine entsprechende Ganzzahl.
		/// </summary>
		public static int String2Int( String text )
		{
			try
			{
				if( String.IsNullOrEmpty( text ) )
					return 0;
				return int.Parse( text );
			}
			catch( Exception )
			{
				return 0;
			}
		}

		#region Dezimalzahl-Formatierung
		/// <summary>
		/// Formatiert eine Dezimalzahl als Zeichenkette mit der angegebenen Anzahl Nachkommastellen
		/// in der aktuellen Kulturumgebung.
		/// </summary>
		/// <param name="val">
		/// Die zu formatierende Dezimalzahl.
		/// </param>
		/// <param name="digits">
		/// Anzahl der Ziffern nach dem Komma.
		/// </param>
		public static string Decimal2String( decimal val, int digits )
		{
			NumberFormatInfo numberFormat;

			// Clones the read-only current culture format, since NumberDecimalDigits cannot be set
			// on it directly; the "f" format then rounds, so 2.345 with digits 2 gives "2.35" or
			// "2,35" depending on culture.
			numberFormat = (NumberFormatInfo)NumberFormatInfo.CurrentInfo.Clone();
			numberFormat.NumberDecimalDigits = digits;
			return val.ToString( "f", numberFormat );
		}
		#endregion
		#endregion

		#region Details handling

		/// <summary>
		/// asks the user and deletes the details in the hashtable
		/// </summary>
		protected bool DeleteDetails( Hashtable hashtable, Control ctrl )
		{
			String title;
			String msg;
			DialogResult dlgResult;

			// A confirmation is asked only when details exist; an empty table counts as Yes and is
			// cleared without a prompt.
			if( hashtable.Count != 0 )
			{
				title = (string)LocalizedStrings.GetString( "msgbox_title_question" );
				msg = (string)LocalizedStrings.GetString( "msgbox_delete_details" );
				dlgResult = MessageBox.Show( msg, title, MessageBoxButtons.YesNo, MessageBoxIcon.Question );
			}
			else
				dlgResult = DialogResult.Yes;
			if( dlgResult == DialogResult.Yes )
			{
				// Clearing comes before SetColor because SetColor decides the field state from
				// hashtable.Count.
				hashtable.Clear();
				SetColor( ctrl, hashtable );
				return true;
			}
			else
				return false;
		}


		/// <summary>
		/// sets the text color and state of the textbox/NumericUpDown depending on
		/// whether details exist in the hashtable
		/// </summary>
		protected void SetColor( Control ctrl, Hashtable hashtable )
		{
			decimal aktuellerWert;

			if( hashtable.Count != 0 )
			{
				ctrl.ForeColor = Color.Gray;
				if( ctrl is TextBox )
				{
					( (TextBox)ctrl ).TextAlign = HorizontalAlignment.Left;
					( (TextBox)ctrl ).ReadOnly = true;
					// A field with details becomes read-only and shows the localized placeholder
					// in place of a number, so nothing typed there competes with the details.
					ctrl.Text = (string)LocalizedStrings.GetString( "dt_default" );
				}
				else
					if( ctrl is NumericUpDown )
					{
						( (NumericUpDown)ctrl ).Value = ( 0 < ( (NumericUpDown)ctrl ).Minimum ) ? ( (NumericUpDown)ctrl ).Minimum : 0;
					}
			}
			else
			{
				ctrl.ForeColor = Color.Black;
				if( ctrl is TextBox )
				{
					( (TextBox)ctrl ).TextAlign = HorizontalAlignment.Right;
					( (TextBox)ctrl ).ReadOnly = false;
					// On return to normal state, text that is not a number in the current culture,
					// such as the "dt_default" placeholder, is replaced by the "dt_nodata" text.
					if( !decimal.TryParse( ( (TextBox)ctrl ).Text, out aktuellerWert ) )
					{
						ctrl.Text = (string)LocalizedStrings.GetString( "dt_nodata" );
					}
				}
			}
		}


		/// <summary>
		/// asks the user and deletes the details in the hashtable
		/// </summary>
		protected bool DeleteDetails( Hashtable hashtable, Control ctrl, Control SecondCtrl )
		{
			String title;
			String msg;
			DialogResult dlgResult;

			if( hashtable.Count != 0 )
			{
				title = (string)LocalizedStrings.GetString( "msgbox_title_question" );
				msg = (string)LocalizedStrings.GetString( "msgbox_delete_details" );
				dlgResult = MessageBox.Show( msg, title, MessageBoxButtons.YesNo, MessageBoxIcon.Question );
			}
			else
				dlgResult = DialogResult.Yes;
			if( dlgResult == DialogResult.Yes )
			{
				hashtable.Clear();
				SetColor( ctrl, hashtable, SecondCtrl );
				return true;
			}
			else
				return false;
		}


		/// <summary>
		/// sets the text color of the control and, for a NumericUpDown, the state
		/// of the second textbox
		/// </summary>
		protected void SetColor( Control ctrl, Hashtable hashtable, Control SecondCtrl )
		{
			if( hashtable.Count == 0 )
				ctrl.ForeColor = Color.Black;
			else
				ctrl.ForeColor = Color.Gray;

			// The second control is updated only when the first is a NumericUpDown and the second
			// is a TextBox; in every other case only the colour of ctrl changes.
			if( ctrl is NumericUpDown )
			{
				if( SecondCtrl != null )
				{
					if( SecondCtrl is TextBox )
					{
						SetColor( SecondCtrl, hashtable );
					}
				}
			}
		}
		#endregion

		#region Format TextBoxes

		/// <summary>
		/// Löscht den Wert in der angeklickten Textbox
		/// </summary>
		protected void TextBox_Enter( object sender, EventArgs e )
		{
			TextBox box;

			if( sender is TextBox )
			{
				box = (TextBox)sender;
				if( !box.ReadOnly )
				{
					// Clears a field holding zero, or holding anything that does not parse, so a
					// new value can be typed without first deleting the old one. Read-only detail
					// fields are not touched.
					if( String2Decimal( box.Text, NumberStyles.Any ) == 0 )
						box.Text = "";
				}
			}
		}

		/// <summary>
		/// Lets only digits, separators and some control keys through
		/// </summary>
		protected void DocDataControl_KeyPress( object sender, KeyPressEventArgs e )
		{
			char c;
			decimal testVal = 0;
			if( e.KeyChar == (char)Keys.Back )
				return;
			// Control characters 22, 24 and 3 are what Ctrl+V, Ctrl+X and Ctrl+C send in KeyPress,
			// so clipboard shortcuts keep working. Pasted text is not filtered here; the
			// Validating handlers deal with it.
			if( e.KeyChar == Convert.ToChar( 22 ) )
			{ // CTRL+V
				return;
			}
			if( e.KeyChar == Convert.ToChar( 24 ) )
			{ //CTRL+X
				return;
			}
			if( e.KeyChar == Convert.ToChar( 3 ) )
			{ //CTRL+C
				return;
			}
			if( e.KeyChar == ',' )
			{//komma auch zugelassen
				return;
			}
			// A single '.' is let through along with ','; every other character passes only if it
			// parses as a decimal on its own, in practice the digits 0-9.
			if( e.KeyChar != '.' )
			{
				c = e.KeyChar;
				if( !decimal.TryParse( c.ToString(), out testVal ) )
				{
					e.Handled = true;
				}
			}
		}

		/// <summary>
		/// Formart the CurrencyTextBoxes on leaving.
		/// </summary>
		protected void CurrencyTB_Validating( object sender, CancelEventArgs e )
		{
			decimal number;
			TextBox textbox;

			if( sender is TextBox )
			{
				textbox = (TextBox)sender;

				// The "dt_nodata" placeholder is left unchanged so an empty field keeps its marker
				// and is not turned into 0.
				if( !textbox.Text.Equals( LocalizedStrings.GetString( "dt_nodata" ) ) )
				{
					if( IsPositiveDecimal( textbox.Text, NumberStyles.Currency ) )
					{
						number = String2Decimal( textbox.Text, NumberStyles.Currency );
						// Keeps only the remainder below 10^12, so an oversized amount wraps
						// instead of being rejected; for example 1234567890123.45 becomes
						// 234567890123.45. The sign survives, but IsPositiveDecimal has already
						// excluded negatives.
						number = number % 1000000000000;
						textbox.Text = Decimal2String( number, 2 );
					}
					else
					{
						// Negative or unparsable input is replaced by zero with two decimals,
						// never left as typed.
						textbox.Text = Decimal2String( 0, 2 );
					}
				}
			}
		}

		/// <summary>
		/// Formart the DecimalTextBoxes on leaving.
		/// </summary>
		protected void DecimalTB_Validating( object sender, CancelEventArgs e )
		{
			decimal number;
			TextBox textbox;

			if( sender is TextBox )
			{
				textbox = (TextBox)sender;

				if( !textbox.Text.Equals( LocalizedStrings.GetString( "dt_nodata" ) ) )
				{
					// Empty input becomes "0"; the other decimal handlers are the same except for
					// output formatting.
					if( textbox.Text.Equals( "" ) )
						textbox.Text = new decimal( 0 ).ToString();
					else
						if( IsPositiveDecimal( textbox.Text, NumberStyles.Any ) )
						{
							number = String2Decimal( textbox.Text, NumberStyles.Any );
							// Same 10^12 remainder as for currency; 2000000000005 becomes 5, and
							// the result keeps the scale that was typed.
							number = number % 1000000000000;
							textbox.Text = number.ToString();
						}
						else
						{
							textbox.Text = new decimal( 0 ).ToString();
						}
				}
			}
		}

		/// <summary>
		/// Formart the DecimalTextBoxes on leaving - ohne Komma
		/// </summary>
		protected void DecimalTB_Validating_OhneNachkomma( object sender, CancelEventArgs e )
		{
			decimal number;
			TextBox textbox;

			if( sender is TextBox )
			{
				textbox = (TextBox)sender;
				if( !textbox.Text.Equals( LocalizedStrings.GetString( "dt_nodata" ) ) )
				{
					if( textbox.Text.Equals( "" ) )
						textbox.Text = new decimal( 0 ).ToString();
					else
						if( IsPositiveDecimal( textbox.Text, NumberStyles.Any ) )
						{
							number = String2Decimal( textbox.Text, NumberStyles.Any );
							// The 10^12 remainder comes before rounding, so "1000000000000,6"
							// becomes 0.6 and then shows as "1" with no decimals.
							number = number % 1000000000000;
							textbox.Text = Decimal2String( number, 0 );
						}
						else
						{
							textbox.Text = new decimal( 0 ).ToString();
						}
				}
			}
		}

		/// <summary>
		/// Formart the IntTextBoxes on leaving.
		/// </summary>
		protected void IntTB_Validating( object sender, CancelEventArgs e )
		{
			TextBox textbox;

			if( sender is TextBox )
			{
				textbox = (TextBox)sender;

				if( IsPositiveInt( textbox.Text, NumberStyles.Any ) )
				{
					// no formatting ...
				}
				else
				{
					textbox.Text = 0.ToString();
				}
			}
		}

		#endregion

		#region KeyHandler
		/// <summary>
		/// Close Form by pressing ESC
		/// </summary>
		protected void DocDataControl_KeyUp( object sender, KeyEventArgs e )
		{
			Control ctrl;

			ctrl = this;
			// search the dialog
			while( ctrl != null )
			{
				// Walks up the parents to the nearest Form; when none is found, ctrl ends as null
				// and nothing happens.
				ctrl = (Control)ctrl.Parent;
				if( ctrl is Form )
					break;
			}

			if( ctrl != null )
			{
				if( ctrl is Form )
					if( e.KeyCode == Keys.Escape )
						( (Form)ctrl ).Close();
			}
		}
		#endregion Key
	}
}
