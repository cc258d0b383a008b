using System.ComponentModel;
using System.Windows.Forms;

namespace Infragistics.Win.DataVisualization
{
	/// <summary>
	/// Base control of the charts that plot series: it keeps the series list in step with the
	/// inner chart and hosts the inner chart's drawing proxy.
	/// </summary>
	public abstract class SeriesViewer : Control, ISupportInitialize
	{
		internal SeriesViewer(Infragistics.Controls.SeriesViewer impl)
		{
			this.Series = new SeriesCollection(impl);
		}

		/// <summary>
		/// The series plotted by this chart.
		/// </summary>
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
		public SeriesCollection Series { get; private set; }

		internal GDIComponentProxy Proxy { get; set; }

		internal virtual void OnEndInit()
		{
		}

		void ISupportInitialize.BeginInit()
		{
		}

		void ISupportInitialize.EndInit()
		{
			this.OnEndInit();
		}
	}

	/// <summary>
	/// Base control of the pie chart: it hosts the inner pie chart's drawing proxy.
	/// </summary>
	public abstract class PieChartBase : Control
	{
		private readonly GDIComponentProxy proxy;

		internal PieChartBase(Infragistics.Controls.Charts.XamPieChart impl)
		{
			this.Inner = impl;
			this.proxy = new GDIComponentProxy(this);
			this.proxy.OnResize(this.Width, this.Height);
			impl.ProvideContainer(this.proxy);
		}

		internal Infragistics.Controls.Charts.XamPieChart Inner { get; private set; }

		/// <summary>
		/// Keeps the drawing proxy at the control's size.
		/// </summary>
		protected override void OnResize(System.EventArgs e)
		{
			base.OnResize(e);
			this.proxy.OnResize(this.Width, this.Height);
		}
	}

	/// <summary>
	/// The surface the inner chart draws on: the size of the control that hosts it.
	/// </summary>
	internal class GDIComponentProxy
	{
		internal GDIComponentProxy(Control owner)
		{
			this.Owner = owner;
		}

		internal Control Owner { get; private set; }
		internal int Width { get; private set; }
		internal int Height { get; private set; }

		internal void OnResize(int width, int height)
		{
			this.Width = width;
			this.Height = height;
		}
	}

	/// <summary>
	/// Data of the TooltipShowing event.
	/// </summary>
	public class TooltipShowingEventArgs : System.EventArgs
	{
	}

	/// <summary>
	/// Handles the TooltipShowing event.
	/// </summary>
	public delegate void TooltipShowingEventHandler(object sender, TooltipShowingEventArgs e);

	/// <summary>
	/// Tooltip content or container handed to the inner chart; it announces a tooltip before it shows.
	/// </summary>
	internal class CompositeTooltipProxy
	{
		internal event TooltipShowingEventHandler ProxyTooltipShowing;

		internal void Destroy()
		{
			this.ProxyTooltipShowing = null;
		}
	}

	/// <summary>
	/// Where the grid lines are drawn; the values match the inner chart's GridMode.
	/// </summary>
	public enum GridMode
	{
		/// <summary>No grid lines.</summary>
		None = 0,
		/// <summary>Grid lines in front of the series.</summary>
		BeforeSeries = 1,
		/// <summary>Grid lines behind the series.</summary>
		BehindSeries = 2
	}
}
