using System.ComponentModel;
using System.Drawing.Design;

namespace Infragistics.Win.DataVisualization
{
	/// <summary>
	/// A property description given by its resource name.
	/// </summary>
	[System.AttributeUsage(System.AttributeTargets.All)]
	public sealed class LocalizedDescriptionAttribute : DescriptionAttribute
	{
		/// <summary>Takes the resource name of the description.</summary>
		public LocalizedDescriptionAttribute(string name) : base(name)
		{
		}
	}

	/// <summary>
	/// A property category given by its resource name.
	/// </summary>
	[System.AttributeUsage(System.AttributeTargets.All)]
	public sealed class LocalizedCategoryAttribute : CategoryAttribute
	{
		/// <summary>Takes the resource name of the category.</summary>
		public LocalizedCategoryAttribute(string name) : base(name)
		{
		}
	}

	/// <summary>
	/// Designer editor of the About property.
	/// </summary>
	public class AboutDialogEditor : UITypeEditor
	{
	}
}

namespace Infragistics.Win.DataVisualization.Design
{
	/// <summary>
	/// Shows a brush's members in the property grid.
	/// </summary>
	public class BrushConverter : ExpandableObjectConverter
	{
	}

	/// <summary>
	/// Shows a rectangle's members in the property grid.
	/// </summary>
	public class RectangleConverter : ExpandableObjectConverter
	{
	}
}
