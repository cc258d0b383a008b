/*
 * Wraps the inner chart's brushes. Brush converts to and from the inner brush by copying its
 * colour, with null passing through unchanged. BrushCollection works directly on the inner brush
 * list it holds as Target.
 */
using System.Collections.Generic;
using System.Drawing;
using System.Linq;
using Engine = Infragistics.Controls.Charts;

namespace Infragistics.Win.DataVisualization
{
	/// <summary>
	/// A solid brush of the chart.
	/// </summary>
	public class Brush
	{
		/// <summary>The brush colour.</summary>
		public Color Color { get; set; }

		internal static Engine.Brush ToBrush(Brush brush)
		{
			return brush == null ? null : new Engine.Brush { Color = brush.Color };
		}

		internal static Brush FromBrush(Engine.Brush brush)
		{
			return brush == null ? null : new Brush { Color = brush.Color };
		}
	}

	/// <summary>
	/// A list of brushes over one of the inner chart's brush lists.
	/// </summary>
	public class BrushCollection
	{
		internal BrushCollection(Engine.BrushCollection target)
		{
			this.Target = target;
		}

		internal Engine.BrushCollection Target { get; private set; }

		internal static bool IsSameAs(BrushCollection a, BrushCollection b)
		{
			if (ReferenceEquals(a, b))
			{
				return true;
			}
			if (a == null || b == null)
			{
				return false;
			}
			// Equal means the same colours in the same order, with a null brush matching only a
			// null. For example, [Red, null] equals [Red, null] but not [null, Red].
			return Colors(a).SequenceEqual(Colors(b));
		}

		internal BrushCollection CloneInternal()
		{
			Engine.BrushCollection copy = new Engine.BrushCollection();
			foreach (Engine.Brush b in this.Target)
			{
				// Each brush is copied, so changing a brush in the clone leaves the original's
				// brushes unchanged.
				copy.Add(b == null ? null : new Engine.Brush { Color = b.Color });
			}
			return new BrushCollection(copy);
		}

		/// <summary>Removes every brush.</summary>
		public void Clear()
		{
			this.Target.Clear();
		}

		private static IEnumerable<Color?> Colors(BrushCollection c)
		{
			return c.Target.Select(b => b == null ? (Color?)null : b.Color);
		}
	}
}
