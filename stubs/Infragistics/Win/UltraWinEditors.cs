// Stands in for Infragistics WinForms editors (Infragistics.Win.UltraWinEditors): the text and
// combo editors are the standard WinForms TextBox and ComboBox; a combo item carries a data value
// and the text it shows.
using System.Windows.Forms;

namespace Infragistics.Win
{
	/// <summary>
	/// An item of a combo editor: the value behind it and the text shown for it.
	/// </summary>
	public class ValueListItem
	{
		private object _DataValue;
		private string _DisplayText;

		public ValueListItem(object dataValue, string displayText)
		{
			this._DataValue = dataValue;
			this._DisplayText = displayText;
		}

		public object DataValue
		{
			get { return this._DataValue; }
			set { this._DataValue = value; }
		}

		public string DisplayText
		{
			get { return this._DisplayText; }
			set { this._DisplayText = value; }
		}

		public override string ToString()
		{
			return this._DisplayText;
		}
	}
}

namespace Infragistics.Win.UltraWinEditors
{
	public class UltraTextEditor : TextBox
	{
	}

	public class UltraComboEditor : ComboBox
	{
		/// <summary>
		/// The selected item; an entry that was added as a plain value is its own data value.
		/// </summary>
		public new ValueListItem SelectedItem
		{
			get
			{
				object item = base.SelectedItem;
				if (item == null)
					return null;
				return item as ValueListItem ?? new ValueListItem(item, this.GetItemText(item));
			}
			set { base.SelectedItem = value; }
		}
	}
}
