// Stand-in for the chart engine's Infragistics.Controls.Charts (XamDataChart, XamPieChart,
// series, axes, brushes, ScalerParams, GridMode). It keeps the values and lists the wrappers
// forward to and draws nothing.
using System;
using Infragistics.Collections;
using Infragistics.Portable;
using Infragistics.Portable.Charts.VisualData;

namespace Infragistics.Controls.Charts
{
    public enum GridMode
    {
        None = 0,
        BeforeSeries = 1,
        BehindSeries = 2
    }

    public class Brush
    {
        public System.Drawing.Color Color { get; set; }
    }

    public class BrushCollection : ObservableList<Brush>
    {
        internal static BrushCollection Of(params System.Drawing.Color[] colors)
        {
            BrushCollection list = new BrushCollection();
            foreach (System.Drawing.Color c in colors)
            {
                list.Add(new Brush { Color = c });
            }
            return list;
        }
    }

    public class Series
    {
    }

    public class StackedFragmentSeries
    {
    }

    public class StackedSeriesBase : Series
    {
        public ObservableList<StackedFragmentSeries> Series { get; } = new ObservableList<StackedFragmentSeries>();
    }

    public class Axis
    {
    }

    public class ScalerParams
    {
        public ScalerParams(Rect windowRect, Rect viewportRect, bool isInverted)
        {
            WindowRect = windowRect;
            ViewportRect = viewportRect;
            EffectiveViewportRect = viewportRect;
            IsInverted = isInverted;
        }

        public Rect WindowRect { get; set; }
        public Rect ViewportRect { get; set; }
        public Rect EffectiveViewportRect { get; set; }
        public bool IsInverted { get; set; }
    }

    public class ViewManager
    {
        // Called by the engine when a tooltip needs content; the stand-in never shows tooltips.
        public Func<object> CreateCompositeToolTipContent { get; set; }
    }

    public class ChartView
    {
        public ViewManager ViewManager { get; } = new ViewManager();
    }

    public class XamDataChart : SeriesViewer
    {
        private double _windowScaleHorizontal = double.NaN;
        private double _windowScaleVertical = double.NaN;

        public XamDataChart()
        {
            Brushes = GetDefaultBrushes();
            MarkerBrushes = GetDefaultBrushes();
            Outlines = GetDefaultOutlines();
            MarkerOutlines = GetDefaultOutlines();
        }

        public ChartView View { get; } = new ChartView();
        public object ToolTipContainer { get; set; }
        public object Container { get; private set; }
        public ObservableList<Axis> Axes { get; } = new ObservableList<Axis>();

        public bool IsSquare { get; set; }
        public double WindowScaleHorizontal { get { return _windowScaleHorizontal; } set { _windowScaleHorizontal = value; } }
        public double WindowScaleVertical { get { return _windowScaleVertical; } set { _windowScaleVertical = value; } }
        // NaN asks for the automatic scale, which is the whole window (1) here.
        public double ActualWindowScaleHorizontal { get { return double.IsNaN(_windowScaleHorizontal) ? 1.0 : _windowScaleHorizontal; } }
        public double ActualWindowScaleVertical { get { return double.IsNaN(_windowScaleVertical) ? 1.0 : _windowScaleVertical; } }
        public bool HorizontalZoomable { get; set; }
        public bool VerticalZoomable { get; set; }
        public GridMode GridMode { get; set; } = GridMode.BehindSeries;
        public bool AlignsGridLinesToPixels { get; set; } = true;

        public Brush DefaultAxisStroke { get; set; }
        public Brush DefaultAxisMajorStroke { get; set; }
        public Brush DefaultAxisMinorStroke { get; set; }

        public BrushCollection Brushes { get; set; }
        public BrushCollection MarkerBrushes { get; set; }
        public BrushCollection Outlines { get; set; }
        public BrushCollection MarkerOutlines { get; set; }

        public void ProvideContainer(object container)
        {
            Container = container;
        }

        public bool IsZoomingHorizontallyEnabled() { return HorizontalZoomable; }
        public bool IsZoomingVerticallyEnabled() { return VerticalZoomable; }
        public void StyleUpdated() { }
        public bool ShouldAddAutoMargins() { return false; }
        public ChartVisualData ExportVisualData() { return new ChartVisualData(); }

        public Brush GetMarkerBrushByIndex(int index) { return ByIndex(MarkerBrushes, index); }
        public Brush GetMarkerOutlineByIndex(int index) { return ByIndex(MarkerOutlines, index); }

        public BrushCollection GetDefaultBrushes()
        {
            return BrushCollection.Of(System.Drawing.Color.SteelBlue, System.Drawing.Color.Orange, System.Drawing.Color.SeaGreen, System.Drawing.Color.IndianRed);
        }

        public BrushCollection GetDefaultOutlines()
        {
            return BrushCollection.Of(System.Drawing.Color.Navy, System.Drawing.Color.DarkOrange, System.Drawing.Color.DarkGreen, System.Drawing.Color.DarkRed);
        }

        private static Brush ByIndex(BrushCollection list, int index)
        {
            return list == null || list.Count == 0 ? null : list[index % list.Count];
        }
    }

    public class XamPieChart
    {
        public object Container { get; private set; }

        public void ProvideContainer(object container)
        {
            Container = container;
        }
    }
}
