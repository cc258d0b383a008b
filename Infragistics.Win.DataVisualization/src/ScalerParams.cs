/*
 * Wraps a chart-layer ScalerParams so callers can use System.Drawing rectangles. The constructor
 * builds the inner object, and each property then reads and writes through to it, casting between
 * RectangleF and the portable Rect. No state is kept beyond Inner.
 */
using System;
using Infragistics.Portable;

namespace Infragistics.Win.DataVisualization
{
public class ScalerParams
{
/// <summary>
/// Replacing Inner swaps every value the properties report at once.
/// </summary>
internal Infragistics.Controls.Charts.ScalerParams Inner { get; set; }

public ScalerParams(System.Drawing.RectangleF window, System.Drawing.RectangleF viewport, Boolean inverted) {
	this.Inner = new Infragistics.Controls.Charts.ScalerParams((Infragistics.Portable.Rect)window, (Infragistics.Portable.Rect)viewport, inverted);
}

/// <summary>
/// Each rectangle property converts on both get and set, so a value is never held here.
/// </summary>
[System.ComponentModel.TypeConverter(typeof(Infragistics.Win.DataVisualization.Design.RectangleConverter))]
public System.Drawing.RectangleF WindowRect
{
    get
    {
        return (System.Drawing.RectangleF)this.Inner.WindowRect;
    }
    set
    {
        this.Inner.WindowRect = (Infragistics.Portable.Rect)value;
    }

}

[System.ComponentModel.TypeConverter(typeof(Infragistics.Win.DataVisualization.Design.RectangleConverter))]
public System.Drawing.RectangleF ViewportRect
{
    get
    {
        return (System.Drawing.RectangleF)this.Inner.ViewportRect;
    }
    set
    {
        this.Inner.ViewportRect = (Infragistics.Portable.Rect)value;
    }

}

[System.ComponentModel.TypeConverter(typeof(Infragistics.Win.DataVisualization.Design.RectangleConverter))]
public System.Drawing.RectangleF EffectiveViewportRect
{
    get
    {
        return (System.Drawing.RectangleF)this.Inner.EffectiveViewportRect;
    }
    set
    {
        this.Inner.EffectiveViewportRect = (Infragistics.Portable.Rect)value;
    }

}

/// <summary>
/// A plain bool, so it passes through without a cast.
/// </summary>
public Boolean IsInverted
{
    get
    {
        return this.Inner.IsInverted;
    }
    set
    {
        this.Inner.IsInverted = value;
    }

}
}
}
