using Infragistics.Controls.Charts;
using Infragistics.Portable;
using Infragistics.Portable.Charts.VisualData;

namespace Infragistics.Win.DataVisualization
{
	#region PieChart
    
	/// <summary>
	/// Control used to visualize chart data in a radial form as a pie. 
	/// </summary>
	public class PieChart : PieChartBase
	{
		#region Members

		private Infragistics.Controls.Charts.XamPieChart _XamPieChartImplementation;

		#endregion Members

		#region Implementation

		internal Infragistics.Controls.Charts.XamPieChart Implementation
		{
			get
			{
				return this._XamPieChartImplementation;
			}
		}

		/// <summary>
		/// Instantiates a new instance of a <see cref="PieChart"/> with default values.
		/// </summary>
		public PieChart()
			:this(new XamPieChart())
		{
		}

		/// <summary>
		/// The base and this field both keep the same inner pie chart.
		/// </summary>
		internal PieChart(XamPieChart PieChartImpl)
			:base(PieChartImpl)
		{
			this._XamPieChartImplementation = PieChartImpl;
		}

		#endregion Implementation

		#region Reset

		/// <summary>
		/// Resets the value of the PieChart.
		/// </summary>
		[System.Diagnostics.CodeAnalysis.SuppressMessage( "Microsoft.Naming", "CA1716:IdentifiersShouldNotMatchKeywords", MessageId = "Reset" )]
		public void Reset()
		{
		}
		#endregion //Reset
	}
	#endregion //PieChart
}
