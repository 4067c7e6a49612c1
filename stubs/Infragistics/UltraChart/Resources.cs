// Stands in for Infragistics UltraChart (namespace Infragistics.UltraChart.Resources): the chart
// component interface, the designer attributes and the axis and effect types that the series files
// and the program use.
using System;
using System.Collections.ObjectModel;
using System.ComponentModel;
using Infragistics.UltraChart.Resources.Appearance;

namespace Infragistics.UltraChart.Resources
{
	/// <summary>
	/// The chart that series, points and data appearances belong to.
	/// </summary>
	public interface IChartComponent
	{
	}

	/// <summary>
	/// How a property is written to designer markup.
	/// </summary>
	public enum PersistenceMode
	{
		Attribute,
		InnerProperty,
		InnerDefaultProperty,
		EncodedInnerDefaultProperty
	}

	[AttributeUsage(AttributeTargets.All)]
	public sealed class PersistenceModeAttribute : Attribute
	{
		private readonly PersistenceMode _Mode;

		public PersistenceModeAttribute(PersistenceMode mode)
		{
			this._Mode = mode;
		}

		public PersistenceMode Mode
		{
			get { return this._Mode; }
		}
	}

	/// <summary>
	/// A description given by the key of a resource string; the key itself is the description.
	/// </summary>
	[AttributeUsage(AttributeTargets.All)]
	public sealed class LocalizedDescriptionAttribute : DescriptionAttribute
	{
		public LocalizedDescriptionAttribute(string key) : base(key)
		{
		}
	}

	/// <summary>
	/// An effect drawn over the chart.
	/// </summary>
	public interface IEffect
	{
		bool Enabled { get; set; }
	}

	/// <summary>
	/// The axes of a chart area.
	/// </summary>
	public class AxisCollection : Collection<AxisItem>
	{
		public new int Add(AxisItem item)
		{
			base.Add(item);
			return this.Count - 1;
		}

		public AxisItem FromKey(string key)
		{
			foreach (AxisItem item in this)
				if (item.Key == key)
					return item;
			return null;
		}
	}
}

namespace Infragistics.UltraChart.Resources.Effects
{
	/// <summary>
	/// The effects of a chart.
	/// </summary>
	public class EffectsCollection : Collection<IEffect>
	{
		public new int Add(IEffect effect)
		{
			base.Add(effect);
			return this.Count - 1;
		}
	}
}
