/*
 * Turns one hit chart element, named by a series index and a point index, into tooltip, highlight,
 * context-menu and drag behaviour. The constructor gathers up to three attribute layers in
 * priority order: the point within its series, the point across all series, then the series.
 * GetAttribute reads through these layers before falling back to the chart's resolver, and
 * SetAttribute writes to the first layer that already holds the value. For dragging, SetHitArea
 * must first store the hit rectangle and gallery flags that MouseTrack checks. BeginMouseTrack,
 * MouseTracking and EndMouseTrack then share the drag offsets dX and dY.
 */
#region Imports

using System;
using System.Drawing;
using System.Globalization;

using ChartFX.WinForms.Adornments;
using ChartFX.WinForms.Internal;
using ChartFX.WinForms.Internal.Highlight;

using AT = ChartFX.WinForms.Internal.AttributeCode;

#endregion Imports

namespace ChartFX.WinForms

{
	#region class PointHitElement

	/// <summary>
	/// This class is an adapter between UIObjects and PointAttributes
	/// </summary>
	sealed class PointHitElement : IHighlightObject, IUIObjectTrack
	{
		#region Fields (8)

		/// <summary>
		/// The same chart object is also kept as m_ambient, so both fields always refer to one
		/// instance.
		/// </summary>
		private Chart m_chart;
		private readonly IAmbient m_ambient;
		/// <summary>
		/// Holds up to three layers in lookup order. Unused slots stay null, and the whole array
		/// stays null when the chart has neither points nor series.
		/// </summary>
		private PointAttributes[] m_pointAttributes;
		/// <summary>
		/// m_s and m_p use -1 to mean no series or no point, which the constructor checks before
		/// looking up layers.
		/// </summary>
		private int m_s;
		private int m_p;

		private HitType m_type;
		private bool m_bIgnoreSeries;

		/// <summary>
		/// Set only by SetHitArea. Until then it is zero, so MouseTrack fails its Axis test and no
		/// drag starts.
		/// </summary>
		GalleryProp m_typeProp;

		private int m_marker;

		#endregion Fields

		#region Constructors
		public PointHitElement( Chart chart, int s, int p, bool bMarkers, bool bIgnoreSeries )
		{
			m_ambient = chart;
			m_chart = chart;

			SeriesAttributesCollection sc = chart.Series;
			PointAttributesCollection pac = chart.Points;

			this.m_s = s;
			this.m_p = p;
			m_type = bMarkers ? HitType.ClickableMarker : HitType.ClickableLink;
			this.m_bIgnoreSeries = bIgnoreSeries;

			if ( pac != null || sc != null )
			{
				int i = 0;
				// Example: s=2, p=5 gives [stored(2,5), stored(-1,5), series 2], while s=-1, p=5
				// gives [stored(-1,5), null, null]. FindStored results may be null, and every
				// lookup skips null slots.
				m_pointAttributes = new PointAttributes[3];
				// put attribute objects in priority order
				if ( pac != null && p != -1 )
				{
					if ( s != -1 )
						m_pointAttributes[i++] = pac.FindStored(s, p);
					m_pointAttributes[i++] = pac.FindStored(-1, p);
				}
				if ( sc != null && s != -1 )
					m_pointAttributes[i++] = sc.GetSeriesAt(s);
			}
		}
		#endregion Constructors

		#region IHitTestElement

		HitType IHitTestElement.HitType
		{
			get
			{
				return m_type;
			}
		}

		object IHitTestElement.ContextData
		{
			get
			{
				return new SeriesPointIndex(m_s, m_p);
			}
		}

		#endregion IHitTestElement

		#region IUIObject implementation (8)

		#region IUIObject

		object IUIObject.GetValue(ChartFX.WinForms.Internal.UIValue id)
		{
			if (id == ChartFX.WinForms.Internal.UIValue.DataSeriesIndex)
			{
				return m_s;
			}
			if (id == ChartFX.WinForms.Internal.UIValue.DataPointIndex)
			{
				return m_p;
			}
	
			if (id == ChartFX.WinForms.Internal.UIValue.GetColorAttribute)
			{
				return (Color)GetAttribute(AttributeCode.Color);
			}
			if (id == ChartFX.WinForms.Internal.UIValue.UriAttribute)
			{
				return (Link)GetAttribute(AttributeCode.Link);
			}
			return null;
		}
		string IUIObject.GetString(ChartFX.WinForms.Internal.UIString id)
		{
			if (id == ChartFX.WinForms.Internal.UIString.ToolTip)
			{
				// A tooltip is produced only when both the series and point indices are
				// non-negative.
				if (m_s >= 0)
				{
					if (m_p >= 0)
					{
						// point level ToolTip
						return m_chart.GetInfoString(m_chart.ToolTipFormat, m_type, m_s, m_p, 
							GetInfoStringFlag.Title);
					}
				}
				return null;
			}
			if (id == ChartFX.WinForms.Internal.UIString.PlotLocation)
			{
				// Example: series 1, point 4 gives "P,1,4".
				return String.Format(CultureInfo.InvariantCulture, "{0},{1},{2}", 'P', m_s, m_p);
			}
			return null;
		}
		bool IUIObject.MouseTrack(int x, int y)
		{
			ScaleInfoBase si = m_ambient.ScaleInfo;
			// Dragging needs all four checks to pass: raw and displayed data are the same object,
			// AllowDrag is permitted, the gallery is axis based, and the cursor is inside the
			// stored hit rectangle.
			if (si.m_dataRaw != si.m_data)
			{
				return false;
			}
			if (!si.IsChangeAllowed(AllowChanges.AllowDrag))
			{
				return false;
			}
			if ((m_typeProp & GalleryProp.Axis) == 0)
			{
				return false;
			}
			return rectDrag.Contains(x, y);
		}
		UITrackDirection IUIObjectTrack.BeginMouseTrack(int x, int y)
		{
			AxisX axisX;
			AxisY axisY;
			ScaleInfoBase si = m_ambient.ScaleInfo;

			// On horizontal charts the coordinates are swapped so that x still feeds the X axis
			// and y the Y axis.
			if (si.m_bHorizontal)
				ChartUtilities.Swap(ref x, ref y);

			m_ambient.GetSeriesAxes(m_s, out axisX, out axisY);
			double valueX = axisX.PixelToValue(si, x);
			double valueY = axisY.PixelToValue(si, y);

			// remember where inside the point the drag started
			if (axisY.LogBase == 0d)
				dY = valueY - si.m_data.Y[m_s, m_p];
			else
				dY = 0d;

			// dX is updated only when X data is used, because MouseTracking reads it only in that
			// case.
			if (si.m_bUseXData)
			{
				if (axisX.LogBase == 0d)
					dX = valueX - si.m_data.X[m_s, m_p];
				else
					dX = 0d;
			}

			// Point labels stop auto-arranging during the drag, and EndMouseTrack resumes them.
			m_chart.AllSeries.PointLabelOrganizer.SuspendAutoArrange();
			// Without X data only Y can change, so the drag is restricted to the chart's value
			// direction.
			if (!(si.m_bUseXData))
			{
				if (si.m_bHorizontal)
					return UITrackDirection.Horizontal;
				else
					return UITrackDirection.Vertical;
			}
			return UITrackDirection.Both;
		}

		void IUIObjectTrack.MouseTracking(int x, int y)
		{
			AxisX axisX;
			AxisY axisY;
			double pixelValue, pixelVOrg;
            ScaleInfoBase si = m_ambient.ScaleInfo;

			if (si.m_bHorizontal)
				ChartUtilities.Swap(ref x, ref y);

			m_ambient.GetSeriesAxes(m_s, out axisX, out axisY);
			// Subtracting the start offsets keeps the value tied to where inside the point the
			// drag began.
			pixelValue = axisX.PixelToValue(si, x) - dX;
			pixelVOrg = axisY.PixelToValue(si, y) - dY;
			CultureInfo culture = m_ambient.Culture;

			// Handlers receive the new value as text in the chart culture. If a handler sets
			// Handled, the stored value is kept and read back instead of written.
			PointLabelEventArgs e = new PointLabelEventArgs(pixelVOrg.ToString(culture), m_s, m_p, axisY);
			m_chart.OnDataChangedByUser(e);

			bool gotData = false;
			// Both writes sit between SuspendUpdate and ResumeUpdate, so the data sees them as one
			// change.
			si.m_data.SuspendUpdate();
            if (!e.Handled)
            {
                si.m_data.Y[m_s, m_p] = pixelVOrg;
				gotData = true;
            }
            else
                pixelVOrg = si.m_data.Y[m_s, m_p];

			if (si.m_bUseXData)
            {
                e = new PointLabelEventArgs(pixelValue.ToString(culture), m_s, m_p, axisX);
                m_chart.OnDataChangedByUser(e);

				if (!e.Handled)
                {
                    si.m_data.X[m_s, m_p] = pixelValue;
					gotData = true;
                }
                else
                    pixelValue = si.m_data.X[m_s, m_p];
            }
			si.m_data.ResumeUpdate();
			// Repainting and the drag tooltip happen only when at least one value was actually
			// written.
			if (gotData)
			{
				if (si.IsStyle(ChartStyles.ToolTips))
				{
					string sUpdate;
					if (si.m_bUseXData)
					{
						string strX = axisX.GetActiveFormat().FormatNumber(pixelValue);
						// use correct number of digits for Y value
						string strY = axisY.GetActiveFormat().FormatNumber(pixelVOrg - dY);
						sUpdate = String.Format(culture, "{0},{1}", strX, strY);
					}
					else
						sUpdate = axisY.GetActiveFormat().FormatNumber(pixelVOrg);
					m_chart.DrawWindow.ShowDragValue(sUpdate);
				}

				// With X data the point can move sideways, so the whole scale repaints. Otherwise
				// only this point is invalidated; the third argument is true for connected
				// galleries unless the point is at the scroll position, and the marker is passed
				// only for marker galleries.
				if (si.m_bUseXData)
					InvalidateScale(RepaintFlags.Invalidate | RepaintFlags.DataChanged);
				else
					((IDataAmbient)m_ambient).InvalidatePoint(m_p, m_typeProp, ((m_typeProp & GalleryProp.Connected) != 0) && m_p != si.m_nScrollPos, false, 
						(m_typeProp & GalleryProp.Marker) == 0 ? 0 : m_marker);
			}
		}

		void IUIObjectTrack.EndMouseTrack(int x, int y)
		{
			ScaleInfoBase si = m_ambient.ScaleInfo;
			// Clearing the rectangle makes MouseTrack return false until SetHitArea stores a new
			// one.
			rectDrag = Rectangle.Empty;

			if (si.IsStyle(ChartStyles.ToolTips))
			{
				// restore former tooltip
				m_chart.DrawWindow.ClearDragValue();
			}
			m_chart.AllSeries.PointLabelOrganizer.ResumeAutoArrange();
		}

		#endregion IUIObject

		#region IUIObject Command menu implementation (3)

		int IUIObject.GetCommandMenu()
		{
			// Menu state is refreshed before it is shown: Gallery is enabled by
			// AllowChanges.SeriesGallery, and PointLabels is checked from the resolved attribute.
			m_ambient.GetCommand(CommandId.Gallery).Enabled = m_ambient.ScaleInfo.
				IsChangeAllowed(AllowChanges.SeriesGallery);
			m_ambient.GetCommand(CommandId.PointLabels).Checked = 
				(bool) GetAttribute(AT.PointLabels_Visible);
			return 33;
		}

		void IUIObject.OnCommandEvent( object senderCommand, CommandsEventArgs e, ref bool bRepaint )
		{
			CommandId id;
			// nID selects the command, and nID2 carries the palette index or gallery choice.
			id = (CommandId)e.nID;
			switch (id)
			{
				case CommandId.BringSeriesToFront :
				{
					m_chart.Series[m_s].BringToFront();
					break;
				}
				case CommandId.SendSeriesToBack :
				{
					m_chart.Series[m_s].SendToBack();
					break;
				}
				case CommandId.Color :
				{
					Color color = (Color)GetAttribute(AT.Color);
					const AT code = AT.Color;
					// Keeps the current alpha and takes only the RGB part of the chosen palette
					// color.
					object value = Color.FromArgb(color.A, m_ambient.GetPaletteColor(e.nID2)) ;
					SetAttribute(code, value);
					break;
				}
				case CommandId.Line:
				{
					m_chart.SetSeriesGallery( m_s, 29481 + e.nID2 );
				    break;
				}
				case CommandId.Options:
				{
					bRepaint = false;
					m_ambient.ShowPropertiesDialog( this, 1 );
					break;
				}
				case CommandId.PointLabels:
				{
					SetAttribute(AT.PointLabels_Visible, !(bool) GetAttribute(AT.PointLabels_Visible) );
					m_chart.RequestRepaint(RepaintFlags.UpdatePlotData);
					break;
				}
				case CommandId.Font:
				{
					Font font, fontOld;
					fontOld = (Font)GetAttribute(AT.PointLabels_Font);
					// The font is written only when ChooseFont returns a different instance from
					// the current one.
					font = ChartUtilities.ChooseFont(fontOld, ref bRepaint);
					if (font != fontOld)
						SetAttribute(AT.PointLabels_Font, font);
					break;
				}
				case CommandId.TextColor:
				{
					Color color;
					color = (Color)GetAttribute(AT.PointLabels_TextColor);
					SetAttribute(AT.PointLabels_TextColor, Color.FromArgb(color.A, m_ambient.GetPaletteColor(e.nID2)));
					break;
				}
				case CommandId.Gallery:
				{
					// The gallery changes only when nNotify is zero.
					if (e.nNotify == 0)
						m_chart.SetSeriesGallery(m_s, e.nID2);
					break;
				}
				default:
				{
					// Unrecognised commands set bContinue so the caller can pass them on.
					e.bContinue = true;
					break;
				}
			}
		}
		#endregion IUIObject Command menu implementation


		#endregion IUIObject implementation

		#region Private methods
		#region Attributes
		// Set individual attribute overriding all previous settings
		private void SetAttribute( AttributeCode code, Object value )
		{
			int i;
		
			// Writing to the first layer that already holds its own value keeps the change at the
			// level the setting came from, and that path also repaints with SetScales.
			if ( m_pointAttributes != null )
			{
				for ( i = 0; i < m_pointAttributes.Length; i++ )
				{
					PointAttributes o  = m_pointAttributes[i];
					if ( o != null )
					{
						// call priority object to get what is supposed to be
						// the normalized value
						Object t  = o.GetAttribute( code , false);
						if ( t != null )
						{
							o.SetAttribute( code, value );
							InvalidateScale(RepaintFlags.SetScales);
							return;
						}
					}
				}
			}
			// When no layer holds the code, color goes to the series, or to the point when each
			// point is colored separately. Any other code goes to the series.
			if ( code == AttributeCode.Color )
			{
				if ( !m_chart.AllSeries.ColorsEachPoint() )
				{
					m_chart.Series[m_s].Color = (Color)value;
					return;
				}
				m_chart.Points[m_p].Color = (Color)value;
				return;
			}
			m_chart.Series[m_s].SetAttribute(code, value);
		}

		public object GetAttribute(AttributeCode attributeCode)
		{
			if ( m_pointAttributes != null )
			{
				for ( int i = 0; i < m_pointAttributes.Length; i++ )
				{
					PointAttributes o = m_pointAttributes[i];
					if ( o != null )
					{
						Object t = o.GetAttribute( attributeCode, false );
						if ( t != null )
							return t;
					}
				}
			}
			// Fallback resolution runs through the chart's AllSeries attributes, using this series
			// and point.
			return ((PointAttributes)m_chart.AllSeries).ResolveAttribute(attributeCode, m_s, m_p, this);
		}

		#endregion Attributes



		private void InvalidateScale(RepaintFlags dwExtra)
		{
			if (m_chart != null)
				m_chart.RepaintParts(dwExtra);
		}
		#endregion Private methods

		#region HighlightObject
		bool IHighlightObject.IsHighlight(Chart chart, object obj, HighlightEventArgs e)
		{
			SeriesPointIndex spi = (SeriesPointIndex)obj;
			int s = spi.series;
			int p = spi.point;

			// Stored attributes for the hit point become the highlight resolver when points are
			// serialized and the highlight does not ignore point attributes.
			if (m_chart.ShouldSerializePoint() && m_chart.Highlight.IgnorePointAttributes == false)
			{
				PointAttributes pa = m_chart.Points.FindStored(s, p);
				if (pa != null)
				{
					e.Resolver = new PointAttributesResolver(m_chart, pa);
				}
			}

			if (e.Resolver == null)
			{
				Pane pane = null;
				ScaleInfoBase si = m_ambient.ScaleInfo;
				// Picks what to highlight. One-series galleries, too few series, or no series
				// highlight the whole point immediately (s=-1). Otherwise, a pane with one series
				// or the EachBar flag highlights the point across series (s=-1), and any other
				// case highlights the series (p=-1).
				if (((si.m_dwTypeProp & GalleryProp.OneSeries) != 0) || (si.m_seriesCount <= m_chart.AllSeries.RequiredSeries)
					|| (s < 0))
				{
					e.Mode = HighlightModes.Immediate;
					s = -1;
				}
				else
				{
					if (si.m_paneInfo != null)
						pane = m_chart.Series[s].Pane;
					if ((si.m_paneInfo != null) && (si.m_paneInfo[pane.Index].seriesCount == 1))
						s = -1;
					else if (si.IsFlag(AttributesFlags.EachBar))
						s = -1;
					else
						p = -1;
				}

				// The original point index from spi is passed as well, even when p was reset to
				// -1.
				e.Resolver = new SeriesPointResolver(m_chart, s, p, pane, m_type == HitType.ClickableLink, m_bIgnoreSeries, spi.point);
			}
			return true;
		}
		#endregion HighlightObject

		#region Properties

		/// <summary>
		/// Series index
		/// </summary>
		public int SeriesIndex()
		{
			return m_s;
		}
		/// <summary>
		/// Point index
		/// </summary>
		public int PointIndex()
		{
			return m_p;
		}
		#endregion Properties

		#region Changed
		/// A helper function to store hit data in a UIObject
		public void SetHitArea( Rectangle rect, GalleryProp typeProp, int nmaker )
		{
			// Stores the rectangle MouseTrack tests, the gallery flags that gate dragging and
			// repainting, and the marker passed to InvalidatePoint.
			this.rectDrag = rect;
			this.m_typeProp = typeProp;
			m_marker = nmaker;
		}
		#endregion Changed

		#region Fields

		Rectangle rectDrag;
		/// <summary>
		/// Offsets, in axis value units, between the cursor and the point's values at drag start,
		/// set by BeginMouseTrack.
		/// </summary>
		double dY;
		double dX;

		#endregion
	}
	#endregion
}
