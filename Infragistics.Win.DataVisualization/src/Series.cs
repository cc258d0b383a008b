using System.Collections.ObjectModel;

namespace Infragistics.Win.DataVisualization
{
	/// <summary>
	/// A series of the chart, over the inner chart's series.
	/// </summary>
	public class Series
	{
		internal Series(Infragistics.Controls.Charts.Series impl)
		{
			this.Implementation = impl;
		}

		internal Infragistics.Controls.Charts.Series Implementation { get; private set; }

		internal virtual void FixupAxisReferences(AxesCollection axes)
		{
		}
	}

	/// <summary>
	/// A fragment of a stacked series, over the inner chart's fragment.
	/// </summary>
	public class StackedFragmentSeries
	{
		internal StackedFragmentSeries(Infragistics.Controls.Charts.StackedFragmentSeries impl)
		{
			this.Implementation = impl;
		}

		internal Infragistics.Controls.Charts.StackedFragmentSeries Implementation { get; private set; }
	}

	/// <summary>
	/// An axis of the chart, over the inner chart's axis.
	/// </summary>
	public class Axis
	{
		internal Axis(Infragistics.Controls.Charts.Axis impl)
		{
			this.Implementation = impl;
		}

		internal Infragistics.Controls.Charts.Axis Implementation { get; private set; }

		internal virtual void OnEndInit()
		{
		}
	}

	/// <summary>
	/// The axes of a chart, kept index-aligned with the inner chart's axes.
	/// </summary>
	public class AxesCollection : Collection<Axis>
	{
		private readonly Infragistics.Controls.Charts.XamDataChart target;

		internal AxesCollection(Infragistics.Controls.Charts.XamDataChart target)
		{
			this.target = target;
		}

		/// <summary>Clears both lists.</summary>
		protected override void ClearItems()
		{
			this.target.Axes.Clear();
			base.ClearItems();
		}

		/// <summary>Inserts the axis in both lists.</summary>
		protected override void InsertItem(int index, Axis item)
		{
			base.InsertItem(index, item);
			this.target.Axes.Insert(index, item == null ? null : item.Implementation);
		}

		/// <summary>Removes the axis from both lists.</summary>
		protected override void RemoveItem(int index)
		{
			base.RemoveItem(index);
			this.target.Axes.RemoveAt(index);
		}

		/// <summary>Replaces the axis in both lists.</summary>
		protected override void SetItem(int index, Axis item)
		{
			base.SetItem(index, item);
			this.target.Axes[index] = item == null ? null : item.Implementation;
		}
	}
}
