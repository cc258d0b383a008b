using System;
using System.Linq;
using Infragistics.Controls.Charts;
using Infragistics.Portable;
using Infragistics.Portable.Charts.VisualData;
using System.ComponentModel.Design;
using System.Drawing;
using System.Drawing.Design;
using Infragistics.Collections;
using System.ComponentModel;
using System.Diagnostics.CodeAnalysis;


namespace Infragistics.Win.DataVisualization
{
  /// <summary>
  /// The control used to plot data series against a collection of axes.
  /// </summary>
  [System.Drawing.ToolboxBitmap(typeof(Infragistics.Win.DataVisualization.UltraDataChart), "ToolboxBitmaps.CLR4.UltraDataChart.png")]
  [System.ComponentModel.Designer("Infragistics.Win.DataVisualization.DataChart.Design.UltraDataChartDesigner, Fensarix.Win.v14.2.Design, Version=14.2.20142.2168, Culture=neutral, PublicKeyToken=7dd5c3163f2cd0cb", typeof(System.ComponentModel.Design.IDesigner))]
  [Infragistics.Win.DataVisualization.UltraLicense("UltraDataChart")]
  [System.ComponentModel.DefaultProperty("Series"), ToolboxItem(true)]
  [System.ComponentModel.LicenseProvider(typeof(Infragistics.Win.DataVisualization.UltraLicenseProvider))]
  public class UltraDataChart : SeriesViewer, IUltraLicensedComponent
  {
    #region Members
    private UltraLicense license;

    private XamDataChart _XamDataChartImplementation;

    Brush _DefaultAxisStroke;
    Brush _DefaultAxisMajorStroke;
    Brush _DefaultAxisMinorStroke;

    private BrushCollection defaultBrushes;
    private BrushCollection defaultOutlines;

	private CompositeTooltipProxy tooltipContentProxy;
	private CompositeTooltipProxy tooltipContainerProxy;

	private BrushCollection _brushes;
	private BrushCollection _markerBrushes;
	private BrushCollection _outlines;
	private BrushCollection _markerOutlines;

    #endregion Members

    #region Implementation
	
	/// <summary>
	/// An internal [XamDataChart][Infragistics.Controls.Charts.XamDataChart]. 
	/// </summary>
    internal XamDataChart Implementation
    {
      get
      {
      	return this._XamDataChartImplementation;
      }
    }

    /// <summary>
    /// Creates new UltraDataChart instance.
    /// </summary>
    public UltraDataChart()
		: this( new XamDataChart() )
    {
    }
    #endregion // Implementation	
    
        #region Constructor
    /// <summary>	
    /// Creates an instance of <see cref="UltraDataChart"/>.
    /// </summary>
    /// <param name="UltraDataChartImpl">A <see cref="XamDataChart"/></param>
    internal UltraDataChart( XamDataChart UltraDataChartImpl )
      : base( UltraDataChartImpl )
    {
      // The licence is validated before the inner chart is wired up, so an invalid licence stops
      // construction before any proxies or collections are created.
      license = (UltraLicense)LicenseManager.Validate( typeof( UltraDataChart ), this );
	  // The field must be set before OnCreateUltraDataChart runs, because that method reaches the
	  // inner chart through Implementation.
	  this._XamDataChartImplementation = UltraDataChartImpl;
	  this.OnCreateUltraDataChart();
    }

	#region Reset

	/// <summary>
	/// Resets the value of the UltraDataChart.
	/// </summary>
	[SuppressMessage("Microsoft.Naming", "CA1716:IdentifiersShouldNotMatchKeywords", MessageId = "Reset")]
	public void Reset()
	{
        // Each reset goes through the public setter, so the inner chart is updated as well as this
        // wrapper.
        this.ResetIsSquare();
        this.ResetWindowScaleHorizontal();
        this.ResetWindowScaleVertical();
        this.ResetHorizontalZoomable();
        this.ResetVerticalZoomable();
        this.ResetGridMode();
        this.ResetAlignsGridLinesToPixels();
        this.ResetDefaultAxisStroke();
        this.ResetDefaultAxisMajorStroke();
        this.ResetDefaultAxisMinorStroke();

		// Collections are reset last, after the scalar properties have been restored.
		this.ResetInternal();
	}
	#endregion //Reset


	#region IsSquare
	/// <summary>
	/// Gets or sets whether the data chart should force the window to square.
	/// </summary>
	[LocalizedDescription("UltraDataChart_IsSquare_Property")]
	[LocalizedCategory("LC_Behavior")]
	public bool IsSquare
	{
		get
		{
			return this._XamDataChartImplementation.IsSquare;
		}
		set
		{
			this._XamDataChartImplementation.IsSquare = value;
		}
	}
	
	/// <summary>
	/// Returns whether the IsSquare property should be serialized.
	/// </summary>
	/// <returns>Returns the value of the IsSquare property.</returns>
	protected bool ShouldSerializeIsSquare()
	{
		// False is the default, so the property is written out only when it is true.
		return this.IsSquare;
	}
	
	/// <summary>
	/// Resets the IsSquare property.
	/// </summary>
	[EditorBrowsable(EditorBrowsableState.Advanced)]
	public void ResetIsSquare()
	{
		this.IsSquare = false;
	}
    #endregion //IsSquare

    #region WindowScaleHorizontal

    /// <summary>
    /// Gets or sets the amount of horizontal zooming applied to the chart. 
    /// </summary>

    [LocalizedDescription("UltraDataChart_WindowScaleHorizontal_Property")]
    [DefaultValue(Double.NaN)]
    [LocalizedCategory("LC_Behavior")]
    public double WindowScaleHorizontal
    {
        get
        {
            return this._XamDataChartImplementation.WindowScaleHorizontal;
        }
        set
        {
            this._XamDataChartImplementation.WindowScaleHorizontal = value;
        }
    }

    /// <summary>
    /// Returns whether the WindowScaleHorizontal property should be serialized.
    /// </summary>
    /// <returns>True if the WindowScaleHorizontal property is set to a number.</returns>
    protected bool ShouldSerializeWindowScaleHorizontal()
    {
        // NaN means the scale is computed automatically, so only an explicit number is written
        // out.
        return !Double.IsNaN(this.WindowScaleHorizontal);
    }

    /// <summary>
    /// Resets the WindowScaleHorizontal property.
    /// </summary>
    [EditorBrowsable(EditorBrowsableState.Advanced)]
    public void ResetWindowScaleHorizontal()
    {
        // NaN hands control back to the automatic scale; see ActualWindowScaleHorizontal for the
        // value in effect.
        this.WindowScaleHorizontal = Double.NaN;
    }
    #endregion //WindowScaleHorizontal

    #region WindowScaleVertical

    /// <summary>
    /// Gets or sets the amount of vertical zooming applied to the chart. 
    /// </summary>
    [LocalizedDescription("UltraDataChart_WindowScaleVertical_Property")]
    [DefaultValue(Double.NaN)]
    [LocalizedCategory("LC_Behavior")]
    public double WindowScaleVertical
    {
        get
        {
            return this._XamDataChartImplementation.WindowScaleVertical;
        }
        set
        {
            this._XamDataChartImplementation.WindowScaleVertical = value;
        }
    }

    /// <summary>
    /// Returns whether the WindowScaleVertical property should be serialized.
    /// </summary>
    /// <returns>True if the WindowScaleVertical property is set to a number.</returns>
    protected bool ShouldSerializeWindowScaleVertical()
    {
        return !Double.IsNaN(this.WindowScaleVertical);
    }

    /// <summary>
    /// Resets the WindowScaleVertical property.
    /// </summary>
    [EditorBrowsable(EditorBrowsableState.Advanced)]
    public void ResetWindowScaleVertical()
    {
        // NaN hands control back to the automatic scale; see ActualWindowScaleVertical for the
        // value in effect.
        this.WindowScaleVertical = Double.NaN;
    }
    #endregion //WindowScaleVertical

	#region ActualWindowScaleHorizontal
	/// <summary>
	/// Returns the actual value of the horizontal zooming.  Note that if WindowScaleHorizontal property is NaN, this value will differ because it is automatically computed according the FillScaleHorizontal property.
	/// </summary>
	[DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)]
	[Browsable(false)]
	public double ActualWindowScaleHorizontal
	{
		get
		{
			return this._XamDataChartImplementation.ActualWindowScaleHorizontal;
		}
	}
	
	#endregion //ActualWindowScaleHorizontal

	#region ActualWindowScaleVertical
	/// <summary>
	/// Returns the actual value of the vertical zooming.  Note that if WindowScaleVertical property is NaN, this value will differ because it is automatically computed according the FillScaleVertical property.
	/// </summary>
	[DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)]
	[Browsable(false)]
	public double ActualWindowScaleVertical
	{
		get
		{
			return this._XamDataChartImplementation.ActualWindowScaleVertical;
		}
	}
	
	#endregion //ActualWindowScaleVertical

	#region HorizontalZoomable

	/// <summary>
	/// Gets or sets whether the user is allowed to process horizontal zoom changes within the plot area.
	/// </summary>
	[LocalizedDescription("UltraDataChart_HorizontalZoomable_Property")]
	[LocalizedCategory("LC_Behavior")]
	public bool HorizontalZoomable
	{
		get
		{
			return this._XamDataChartImplementation.HorizontalZoomable;
		}
		set
		{
			this._XamDataChartImplementation.HorizontalZoomable = value;
		}
	}
	
	/// <summary>
	/// Returns whether the HorizontalZoomable property should be serialized.
	/// </summary>
	/// <returns>Returns the value of the HorizontalZoomable property.</returns>
	protected bool ShouldSerializeHorizontalZoomable()
	{
		return this.HorizontalZoomable;
	}
	
	/// <summary>
	/// Resets the HorizontalZoomable property.
	/// </summary>
	[EditorBrowsable(EditorBrowsableState.Advanced)]
	public void ResetHorizontalZoomable()
	{
		this.HorizontalZoomable = false;
	}
	#endregion //HorizontalZoomable	

	#region VerticalZoomable

	/// <summary>
	/// Gets or sets whether the user is allowed to process vertical zoom changes within the plot area.
	/// </summary>
	[LocalizedDescription("UltraDataChart_VerticalZoomable_Property")]
	[LocalizedCategory("LC_Behavior")]
	public bool VerticalZoomable
	{
		get
		{
			return this._XamDataChartImplementation.VerticalZoomable;
		}
		set
		{
			this._XamDataChartImplementation.VerticalZoomable = value;
		}
	}
	
	/// <summary>
	/// Returns whether the VerticalZoomable property should be serialized.
	/// </summary>
	/// <returns>Returns the value of the VerticalZoomable property.</returns>
	protected bool ShouldSerializeVerticalZoomable()
	{
		return this.VerticalZoomable;
	}
	
	/// <summary>
	/// Resets the VerticalZoomable property.
	/// </summary>
	[EditorBrowsable(EditorBrowsableState.Advanced)]
	public void ResetVerticalZoomable()
	{
		this.VerticalZoomable = false;
	}
	#endregion //VerticalZoomable

	#region GridMode

	/// <summary>
	/// Gets or sets whether the grid lines should be rendered in front or behind the series in the chart.
	/// </summary>
	[LocalizedDescription("UltraDataChart_GridMode_Property")]
	[LocalizedCategory("LC_Behavior")]
	public GridMode GridMode
	{
		get
		{
			// The cast relies on this enum and the inner chart's GridMode having matching
			// underlying values.
			return (GridMode)this._XamDataChartImplementation.GridMode;
		}
		set
		{
			this._XamDataChartImplementation.GridMode = (Infragistics.Controls.Charts.GridMode)value;
		}
	}
	
	/// <summary>
	/// Returns whether the GridMode property should be serialized.
	/// </summary>
	/// <returns>True if the GridMode property differs from its default.</returns>
	protected bool ShouldSerializeGridMode()
	{
		// BehindSeries is treated as the default, matching ResetGridMode.
		return this.GridMode != Infragistics.Win.DataVisualization.GridMode.BehindSeries;
	}
	
	/// <summary>
	/// Resets the GridMode property.
	/// </summary>
	[EditorBrowsable(EditorBrowsableState.Advanced)]
	public void ResetGridMode()
	{
		this.GridMode = Infragistics.Win.DataVisualization.GridMode.BehindSeries;
	}
	#endregion //GridMode

	#region AlignsGridLinesToPixels

	/// <summary>
	/// Gets or sets whether to align grid lines to pixel boundaries.  Regardless of the thickness of the grid lines, setting this to true makes the lines appear solid instead of smudged.
	/// </summary>
	[LocalizedDescription("UltraDataChart_AlignsGridLinesToPixels_Property")]
	[LocalizedCategory("LC_Behavior")]
	public bool AlignsGridLinesToPixels
	{
		get
		{
			return this._XamDataChartImplementation.AlignsGridLinesToPixels;
		}
		set
		{
			this._XamDataChartImplementation.AlignsGridLinesToPixels = value;
		}
	}
	
	/// <summary>
	/// Returns whether the AlignsGridLinesToPixels property should be serialized.
	/// </summary>
	/// <returns>True if the AlignsGridLinesToPixels property differs from its default.</returns>
	protected bool ShouldSerializeAlignsGridLinesToPixels()
	{
		// The default is true, so the property is written out only when it has been turned off.
		return !this.AlignsGridLinesToPixels;
	}
	
	/// <summary>
	/// Resets the AlignsGridLinesToPixels property.
	/// </summary>
	[EditorBrowsable(EditorBrowsableState.Advanced)]
	public void ResetAlignsGridLinesToPixels()
	{
		this.AlignsGridLinesToPixels = true;
	}
	#endregion //AlignsGridLinesToPixels	

    #region DefaultAxisStroke

    /// <summary>
    /// Gets or sets the brush used for grid lines and axis outlines on the chart's axes by default.
    /// </summary>
    [LocalizedDescription("UltraDataChart_DefaultAxisStroke_Property")]
    [LocalizedCategory("LC_Behavior")]
    [TypeConverter(typeof(Infragistics.Win.DataVisualization.Design.BrushConverter))]
    [Editor("Infragistics.Win.DataVisualization.Design.BrushEditor, Fensarix.Win.v14.2.Design, Version=14.2.20142.2168, Culture=neutral, PublicKeyToken=7dd5c3163f2cd0cb", typeof(UITypeEditor))]
    public Brush DefaultAxisStroke
    {
        get
        {
            return _DefaultAxisStroke;
        }
        set
        {
            // An unchanged brush is not converted again or pushed to the inner chart.
            if ( value != _DefaultAxisStroke )
            {
                _DefaultAxisStroke = value;
                // A null brush clears the inner default rather than being converted.
                this.Implementation.DefaultAxisStroke = _DefaultAxisStroke == null ? null : Brush.ToBrush( _DefaultAxisStroke );
            }
        }
    }

    /// <summary>
    /// Returns whether the DefaultAxisStroke property should be serialized.
    /// </summary>
    /// <returns>True if the DefaultAxisStroke property is set.</returns>
    protected bool ShouldSerializeDefaultAxisStroke()
    {
        return DefaultAxisStroke != null;
    }

    /// <summary>
    /// Resets the DefaultAxisStroke property.
    /// </summary>
    [EditorBrowsable( EditorBrowsableState.Advanced )]
    public void ResetDefaultAxisStroke()
    {
        this.DefaultAxisStroke = null;
    }
    #endregion //DefaultAxisStroke

    #region DefaultAxisMajorStroke

    /// <summary>
    /// Gets or sets the brush used for major grid lines and axis outlines on the chart's axes by default.
    /// </summary>
    [LocalizedDescription("UltraDataChart_DefaultAxisMajorStroke_Property")]
    [LocalizedCategory("LC_Behavior")]
    [TypeConverter(typeof(Infragistics.Win.DataVisualization.Design.BrushConverter))]
    [Editor("Infragistics.Win.DataVisualization.Design.BrushEditor, Fensarix.Win.v14.2.Design, Version=14.2.20142.2168, Culture=neutral, PublicKeyToken=7dd5c3163f2cd0cb", typeof(UITypeEditor))]
    public Brush DefaultAxisMajorStroke
    {
        get
        {
            return _DefaultAxisMajorStroke;
        }
        set
        {
            if ( value != _DefaultAxisMajorStroke )
            {
                _DefaultAxisMajorStroke = value;
                this.Implementation.DefaultAxisMajorStroke = _DefaultAxisMajorStroke == null ? null : Brush.ToBrush( _DefaultAxisMajorStroke );
            }
        }
    }

    /// <summary>
    /// Returns whether the DefaultAxisMajorStroke property should be serialized.
    /// </summary>
    /// <returns>True if the DefaultAxisMajorStroke property is set.</returns>
    protected bool ShouldSerializeDefaultAxisMajorStroke()
    {
        return DefaultAxisMajorStroke != null;
    }

    /// <summary>
    /// Resets the DefaultAxisMajorStroke property.
    /// </summary>
    [EditorBrowsable( EditorBrowsableState.Advanced )]
    public void ResetDefaultAxisMajorStroke()
    {
        this.DefaultAxisMajorStroke = null;
    }
    #endregion //DefaultAxisMajorStroke

    #region DefaultAxisMinorStroke

    /// <summary>
    /// Gets or sets the brush used for minor grid lines and axis outlines on the chart's axes by default.
    /// </summary>
    [LocalizedDescription("UltraDataChart_DefaultAxisMinorStroke_Property")]
    [LocalizedCategory("LC_Behavior")]
    [TypeConverter(typeof(Infragistics.Win.DataVisualization.Design.BrushConverter))]
    [Editor("Infragistics.Win.DataVisualization.Design.BrushEditor, Fensarix.Win.v14.2.Design, Version=14.2.20142.2168, Culture=neutral, PublicKeyToken=7dd5c3163f2cd0cb", typeof(UITypeEditor))]
    public Brush DefaultAxisMinorStroke
    {
        get
        {
            return _DefaultAxisMinorStroke;
        }
        set
        {
            if ( value != _DefaultAxisMinorStroke )
            {
                _DefaultAxisMinorStroke = value;
                this.Implementation.DefaultAxisMinorStroke = _DefaultAxisMinorStroke == null ? null : Brush.ToBrush( _DefaultAxisMinorStroke );
            }
        }
    }

    /// <summary>
    /// Returns whether the DefaultAxisMinorStroke property should be serialized.
    /// </summary>
    /// <returns>True if the DefaultAxisMinorStroke property is set.</returns>
    protected bool ShouldSerializeDefaultAxisMinorStroke()
    {
        return DefaultAxisMinorStroke != null;
    }

    /// <summary>
    /// Resets the DefaultAxisMinorStroke property.
    /// </summary>
    [EditorBrowsable( EditorBrowsableState.Advanced )]
    public void ResetDefaultAxisMinorStroke()
    {
        this.DefaultAxisMinorStroke = null;
    }
	#endregion //DefaultAxisMinorStroke	    

	/// <summary>
	/// Returns whether zooming horizontally is permitted if the HorizontalZoomable property is true.
	/// </summary>
	/// <returns>True if zooming is allowed.</returns>
	public bool IsZoomingHorizontallyEnabled()
	{
		
		return this._XamDataChartImplementation.IsZoomingHorizontallyEnabled();
	}

	/// <summary>
	/// Returns whether zooming vertically is permitted if the VerticalZoomable property is true.
	/// </summary>
	/// <returns>True if zooming is allowed.</returns>
	public bool IsZoomingVerticallyEnabled()
	{
		
		return this._XamDataChartImplementation.IsZoomingVerticallyEnabled();
	}

	/// <summary>
	/// Notify that the style properties have been updated.
	/// </summary>
	public void StyleUpdated()
	{
		
		this._XamDataChartImplementation.StyleUpdated();
	}

	/// <summary>
	/// Returns whether automatic margins should be added to provide space between the chart edges and the value display.
	/// </summary>
	/// <returns>True if margins are required.</returns>
	public bool ShouldAddAutoMargins()
	{
		
		return this._XamDataChartImplementation.ShouldAddAutoMargins();
	}

	/// <summary>
	/// Returns the brush used for a marker at the specified index.
	/// </summary>
	/// <param name="index">The index of the brush to return.</param>
	/// <returns>The brush for marker fills.</returns>
	public Brush GetMarkerBrushByIndex(int index)
	{
		return Brush.FromBrush(this._XamDataChartImplementation.GetMarkerBrushByIndex(index));
	}

	/// <summary>
	/// Returns the brush used for a marker outline at a specified index.
	/// </summary>
	/// <param name="index">The index of the brush to return.</param>
	/// <returns>The brush for marker outlines.</returns>
	public Brush GetMarkerOutlineByIndex(int index)
	{
		return Brush.FromBrush(this._XamDataChartImplementation.GetMarkerOutlineByIndex(index));
	}

	/// <summary>
	/// Collects a snapshot of the chart present display state into position weighted elements.
	/// </summary>
	/// <returns>The root visual data element.</returns>
	public ChartVisualData ExportVisualData()
	{
		
		return this._XamDataChartImplementation.ExportVisualData();
	}

	/// <summary>
	/// The collection of axis instances that the series can be plotted on.
	/// </summary>
	[LocalizedCategory("LC_Collection")]
	[DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Content)]
	[LocalizedDescription("UltraDataChart_Axes_Property")]
	public AxesCollection Axes
	{
		get;
		internal set;
	}

	/// <summary>
	/// Returns whether the Axes property should be serialized.
	/// </summary>
	/// <returns>True if the Axes collection holds any axes.</returns>
	protected bool ShouldSerializeAxes()
	{
		// A null or empty collection is not written out.
		return this.Axes != null && this.Axes.Count > 0;
	}
	
	/// <summary>
	/// Resets the Axes property.
	/// </summary>
	[EditorBrowsable( EditorBrowsableState.Advanced )]
	public void ResetAxes()
	{
		if ( this.Axes != null )
		{
			this.Axes.Clear();
		}
	}

    #region Brushes

    private BrushCollection DefaultBrushes
    {
      get
      {
        // Built lazily from the inner chart's defaults and cached; serialization compares user
        // brushes against this copy.
        if ( this.defaultBrushes == null )
        {
          this.defaultBrushes = new BrushCollection( this.Implementation.GetDefaultBrushes() );
        }
        return this.defaultBrushes;
      }
    }

    /// <summary>
    /// The brushes to fill default and marker fragments with when Brushes or MarkerBrushes are not otherwise set.
    /// </summary>
    [DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Content)]
    [LocalizedDescription("UltraDataChart_Brushes_Property")]
    [LocalizedCategory("LC_Collection")]
    public BrushCollection Brushes
    {
      get
      {
        // the Brush collection must be wrapped from the observable 
        // collection from the underlying implementation so that the designer
        // can set up the name and namespace.
        if ( this._brushes == null )
        {
          this._brushes = new BrushCollection( this.Implementation.Brushes );
        }

        return this._brushes;
      }
      set
      {
        this._brushes = value;
        // The new collection must not be null, because its Target is read right away.
        this.Implementation.Brushes = this._brushes.Target;
      }
    }

    /// <summary>
    /// Returns whether the Brushes property should be serialized.
    /// </summary>
    /// <returns>True if the Brushes differ from the default brushes.</returns>
    protected bool ShouldSerializeBrushes()
    {
      // IsSameAs receives the field, not the property, so a wrapper that was never created is
      // compared as it stands.
      return !BrushCollection.IsSameAs( this._brushes, this.DefaultBrushes );
      
    }

    /// <summary>
    /// Resets the Brushes property.
    /// </summary>
    [EditorBrowsable( EditorBrowsableState.Advanced )]
    public void ResetBrushes()
    {
      // A clone is stored so that later edits do not change the cached defaults. The setter also
      // reassigns the inner chart.
      this.Brushes = this.DefaultBrushes.CloneInternal();
    }
    #endregion //Brushes	
    
		#region MarkerBrushes

		/// <summary>
		/// The brushes to fill markers with when MarkerBrushes are not otherwise set.
		/// </summary>
		[LocalizedCategory("LC_Collection")]
		[DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Content)]
		[LocalizedDescription("UltraDataChart_MarkerBrushes_Property")]
		public BrushCollection MarkerBrushes
		{
			get
			{
				// the Brush collection must be wrapped from the observable 
				// collection from the underlying implementation so that the designer
				// can set up the name and namespace.
				if (this._markerBrushes == null)
				{
					this._markerBrushes = new BrushCollection(this.Implementation.MarkerBrushes);
				}

				return this._markerBrushes;
			}
			set
			{
				this._markerBrushes = value;
				this.Implementation.MarkerBrushes = this._markerBrushes.Target;
			}
		}

		/// <summary>
		/// Returns whether the MarkerBrushes property should be serialized.
		/// </summary>
		/// <returns>True if the MarkerBrushes differ from the default brushes.</returns>
		protected bool ShouldSerializeMarkerBrushes()
		{
			// Marker brushes are compared with the same default fill palette used for Brushes.
			return !BrushCollection.IsSameAs(this._markerBrushes, this.DefaultBrushes);
		}
	
		/// <summary>
		/// Resets the MarkerBrushes property.
		/// </summary>
		[EditorBrowsable( EditorBrowsableState.Advanced )]
		public void ResetMarkerBrushes()
		{
			// Clones the fill defaults, as ResetBrushes does, and pushes the result to the
			// inner chart.
			this.MarkerBrushes = this.DefaultBrushes.CloneInternal();
		}
		#endregion //MarkerBrushes	    

    #region Outlines
    private BrushCollection DefaultOutlines
    {
      get
      {
        // Built lazily from the inner chart's default outlines and cached for serialization
        // comparisons.
        if ( this.defaultOutlines == null )
        {
          this.defaultOutlines = new BrushCollection( this.Implementation.GetDefaultOutlines() );
        }
        return this.defaultOutlines;
      }
    }

    /// <summary>
    /// The outline brushes to apply for default and marker fragments when Outlines and MarkerOutlines are not otherwise set.
    /// </summary>
    [DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Content)]
    [LocalizedDescription("UltraDataChart_Outlines_Property")]
    [LocalizedCategory("LC_Collection")]
    public BrushCollection Outlines
    {
      get
      {
        // the Brush collection must be wrapped from the observable 
        // collection from the underlying implementation so that the designer
        // can set up the name and namespace.
        if ( this._outlines == null )
        {
          this._outlines = new BrushCollection( this.Implementation.Outlines );
        }

        return this._outlines;
      }
      set
      {
        this._outlines = value;                              
        // The new collection must not be null, because its Target is read right away.
        this.Implementation.Outlines = this._outlines.Target;
      }
    }

    /// <summary>
    /// Returns whether the Outlines property should be serialized.
    /// </summary>
    /// <returns>True if the Outlines differ from the default outlines.</returns>
    protected bool ShouldSerializeOutlines()
    {
      return !BrushCollection.IsSameAs( this._outlines, this.DefaultOutlines );
      
    }

    /// <summary>
    /// Resets the Outlines property.
    /// </summary>
    [EditorBrowsable( EditorBrowsableState.Advanced )]
    public void ResetOutlines()
    {
      // A clone keeps the cached defaults unchanged when the reset collection is later edited.
      this.Outlines = this.DefaultOutlines.CloneInternal();
    }
    #endregion //Outlines	    
    
		#region MarkerOutlines

		/// <summary>
		/// The outline brushes to apply for marker fragments when MarkerOutlines are not otherwise set.
		/// </summary>
		[LocalizedCategory("LC_Collection")]
		[DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Content)]
		[LocalizedDescription("UltraDataChart_MarkerOutlines_Property")]
		public BrushCollection MarkerOutlines
		{
			get
			{
				// the Brush collection must be wrapped from the observable 
				// collection from the underlying implementation so that the designer
				// can set up the name and namespace.
				if (this._markerOutlines == null)
				{
					this._markerOutlines = new BrushCollection(this.Implementation.MarkerOutlines);
				}

				return this._markerOutlines;
			}
			set
			{
				this._markerOutlines = value;
				this.Implementation.MarkerOutlines = this._markerOutlines.Target;
			}
		}

		/// <summary>
		/// Returns whether the MarkerOutlines property should be serialized.
		/// </summary>
		/// <returns>True if the MarkerOutlines differ from the default outlines.</returns>
		protected bool ShouldSerializeMarkerOutlines()
		{
			// Marker outlines are compared with the same default outline palette used for
			// Outlines.
			return !BrushCollection.IsSameAs(this._markerOutlines, this.DefaultOutlines);
		}
	
		/// <summary>
		/// Resets the MarkerOutlines property.
		/// </summary>
		[EditorBrowsable( EditorBrowsableState.Advanced )]
		public void ResetMarkerOutlines()
		{
			this.MarkerOutlines = this.DefaultOutlines.CloneInternal();
		}
		#endregion //MarkerOutlines	    
    #region IUltraLicensedComponent.License

    UltraLicense IUltraLicensedComponent.License
    {
      get { return this.license; }
    }
    #endregion //IUltraLicensedComponent.License

		/// <summary>
		/// Shows the AboutBoxDialog.
		/// For internal use only.
		/// </summary>
		[EditorBrowsable(EditorBrowsableState.Never), DesignOnly(true), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), ParenthesizePropertyName(true)]
		[Editor(typeof( Infragistics.Win.DataVisualization.AboutDialogEditor )
			, typeof( UITypeEditor ))]
		[SuppressMessage( "Microsoft.Performance", "CA1822:MarkMembersAsStatic" )]
		public object About
		{
			get 
			{ 
				// Always null; the property exists only so the designer can show the about dialog
				// editor.
				return null; 
			}
		}


    /// <summary>
    /// Reconnects each series to axes in this chart's collection once initialisation has finished.
    /// </summary>
    private void FixupSeriesAxisReferences()
    {
      AxesCollection axesCollection = this.Axes;
      foreach ( Series series in this.Series )
      {
        series.FixupAxisReferences( axesCollection );
      }
    }

	private void OnCreateUltraDataChart()
	{
		this.BackColor = System.Drawing.Color.White;
		// The proxy is sized from the current bounds, which may still be the default size;
		// OnHandleCreated resizes it again.
		this.Proxy = new GDIComponentProxy( this );
		this.Proxy.OnResize( this.Width, this.Height );
		// The inner view asks for content on demand, and each call replaces tooltipContentProxy,
		// so Dispose releases only the latest one.
		this.Implementation.View.ViewManager.CreateCompositeToolTipContent = () =>
			{
				this.tooltipContentProxy = new CompositeTooltipProxy();
				this.tooltipContentProxy.ProxyTooltipShowing += this.RaiseTooltipShowing;
				return this.tooltipContentProxy;
			};
		this.tooltipContainerProxy = new CompositeTooltipProxy();
		this.tooltipContainerProxy.ProxyTooltipShowing += this.RaiseTooltipShowing;
		// Both proxies forward to RaiseTooltipShowing, so subscribers see a single TooltipShowing
		// event.
		this.Implementation.ToolTipContainer = this.tooltipContainerProxy;
		// Axes are created after the container is provided, so the inner chart already has its
		// host.
		this.Implementation.ProvideContainer( this.Proxy );
		this.Axes = new AxesCollection(this.Implementation);
	}

	private void RaiseTooltipShowing(object sender, TooltipShowingEventArgs e)
	{
		if (this.TooltipShowing != null)
		{
			// The sender is replaced with this control, so handlers never receive the inner proxy.
			this.TooltipShowing(this, e);
		}
	}

	private void ResetInternal()
	{
		this.ResetAxes();
		this.ResetBrushes();
		this.ResetMarkerBrushes();
		this.ResetOutlines();
		this.ResetMarkerOutlines();
		
	}

    internal override void OnEndInit()
    {
      base.OnEndInit();
      // Axes finish their own initialisation before series look up their axis references.
      foreach ( Axis axis in this.Axes )
      {
        axis.OnEndInit();
      }
      this.FixupSeriesAxisReferences();
    }

	/// <summary>
	/// Called after the control's handle has been created.
	/// </summary>
	/// <param name="e">Contains data about the event.</param>
	protected override void OnHandleCreated(EventArgs e)
	{
		base.OnHandleCreated(e);
		// Sizes the proxy now, because the size known at construction may have been out of date.
		this.Proxy.OnResize(this.Width, this.Height);
	}
	
	/// <summary>
	/// Allow for destroying of the control.
	/// </summary>
	/// <param name="disposing">If true, dispose all managed and unmanaged resources; otherwise, dispose of only unmanaged resources.</param>
	protected override void Dispose(bool disposing)
	{
        // The base is disposed first; the caches and proxies are released afterwards.
        base.Dispose(disposing);
		if ( disposing )
		{
			if ( this.defaultBrushes != null )
			{
				this.defaultBrushes.Clear();
				this.defaultBrushes = null;
			}
			if ( this.defaultOutlines != null )
			{
				this.defaultOutlines.Clear();
				this.defaultOutlines = null;
			}
			if (this.tooltipContentProxy != null)
			{
				// Unsubscribe before Destroy so that a destroyed proxy cannot call back into this
				// control.
				this.tooltipContentProxy.ProxyTooltipShowing -= this.RaiseTooltipShowing;
				this.tooltipContentProxy.Destroy();
				this.tooltipContentProxy = null;
			}
			if (this.tooltipContainerProxy != null)
			{
				this.tooltipContainerProxy.ProxyTooltipShowing -= this.RaiseTooltipShowing;
				this.tooltipContainerProxy.Destroy();
				this.tooltipContainerProxy = null;
			}

            
		}
    }

    #endregion // Constructor
		#region Events
		#region TooltipShowing
		/// <summary>
		/// Allows developers to customize tooltips being shown by this series viewer using the dynamic
		/// generated and possibly multiple data contained in the tooltip beforing it is shown.
		/// </summary>
		[LocalizedDescription("UltraDataChart_TooltipShowing_Event")]
		public event TooltipShowingEventHandler TooltipShowing;
		#endregion // TooltipShowing
		#endregion // Events
  }
}
