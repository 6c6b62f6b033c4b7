/*
 * Holds the chart-wide drawing attributes and manages which gallery type draws the chart. It
 * extends SeriesAttributes with series index -1, which the gallery code treats as "whole chart",
 * and keeps its values in an AttributesBase whose source points back here, so GetAttribute and
 * SetAttribute read and write that store. Gallery changes go from the Gallery setter or other
 * callers into ApplyGalleryChange. It takes a gallery type from chart extensions, from the 20-slot
 * cache or from a new instance made by GetGalleryTypes, then switches the whole chart through
 * ActivateGallery or spreads the gallery over a run of series. While the updateLevel counter is
 * raised, SetAttribute skips its design-time prompt and the removal of per-series overrides.
 */
using System;
using System.ComponentModel;
using System.ComponentModel.Design;
using System.Drawing;
using System.Drawing.Design;
using System.Drawing.Drawing2D;
using System.Windows.Forms;
using ChartFX.WinForms.Internal;
using ChartFX.WinForms.Adornments;


namespace ChartFX.WinForms
{
	/// <summary>
	/// Provides access to the attributes that dictate the appearance of the entire chart.
	/// </summary>
	public sealed class GlobalAttributes: SeriesAttributes, IDisposable, IPersistable
	{
		/// <summary>
		/// Store for every chart-wide value; GetAttribute without fallback, the ShouldSerialize
		/// methods and Serialize all read it directly.
		/// </summary>
		AttributesBase attributes;
		/// <summary>
		/// One reusable SeriesAttributes instance that GetSeriesAttributes retargets on each call.
		/// </summary>
		SeriesAttributes seriesAttributes;
		Chart chart;
		/// <summary>
		/// Lazily created cache of gallery type objects, one slot per built-in gallery, indexed by
		/// the enum value minus one.
		/// </summary>
		IGalleryType[] galleryTypes;
		/// <summary>
		/// Nesting counter; while it is above zero, SetAttribute only stores values.
		/// </summary>
		int updateLevel;
		bool warnOfGalleryChange;
		private PointLabelOrganizer pointLabelOrganizer;

		/// <summary>
		/// InitializeAttributes must run before AttachChart, because AttachChart writes the chart
		/// axes into the AttributesBase that InitializeAttributes creates.
		/// </summary>
		internal GlobalAttributes( Chart chart)
			: base( chart, -1)
		{
			InitializeAttributes( chart);
			AttachChart( chart);
		}


		internal void InitializeAttributes( IAmbient ambient)
		{
			this.attributes = new AttributesBase();
			// The back reference lets the attribute store reach this object as its owner.
			this.attributes.source = this;
			this.seriesAttributes = new SeriesAttributes( ambient, -1);
			this.attributes.markerFont = new Font( "Wingdings", 8F);
			this.attributes.pointLabels.borderWidth = 1;
			// The link is built from Ambient, so this depends on the base constructor having
			// already set up the ambient object.
			this.attributes.link = new Link( this, (ILinkHost)Ambient, Ambient.HasEvent);
			// Starts with no gallery; loading or the Gallery setter assigns a real one later.
			this.attributes.gallery = Gallery.None;
			warnOfGalleryChange = true;
		}

		internal void AttachChart( Chart chart)
		{
			this.chart = chart;
			// The chart's axes must exist by now, since their references are copied into the
			// attributes.
			this.attributes.axisX = this.chart.AxisX;
			this.attributes.axisY = this.chart.AxisY;
			AmbientUtils.SetAmbient( this.pointLabelOrganizer, chart);
		}

		internal AttributesBase Attributes
		{
			get
			{
				return this.attributes;
			}
		}

		void IDisposable.Dispose()
		{
			// The base part is disposed first, then the shared per-series instance and the two
			// fonts held by the attribute store.
			base.Dispose();
			if ( this.seriesAttributes != null)
				((IDisposable)this.seriesAttributes).Dispose();
			ChartUtilities.ReleaseFont( ref this.attributes.pointLabels.font, false);
			ChartUtilities.ReleaseFont( ref this.attributes.markerFont, true);
			this.galleryTypes = null;
		}

		void IPersistable.Serialize(bool saving, IPersistBase persist)
		{
			FileContents fileContents = (FileContents)persist.FileContents;

			if ( ( fileContents & FileContents.ColorsAndStyles) != 0)
			{
				// When the persist flags include Flags, each setting is read or written as a named
				// element. Otherwise flags, border and line go out as one compact block. Both
				// directions must visit the items in the same order.
				if ( ( persist.Flags & PersFlags.Flags) != 0)
				{
					// Flag bits pass through SerializeFlag in a local copy, and each call returns
					// the updated value; the result is stored back only after the Border and Line
					// elements, so no flag in either element is lost.
					uint flags = (uint)this.attributes.flags;
					flags = ChartUtilities.SerializeFlag( persist, "Horizontal", flags, (uint)AttributesFlags.Horizontal, false, true);
					flags = ChartUtilities.SerializeFlag( persist, "MultipleColors", flags, (uint)AttributesFlags.EachBar, false, true);
					if ( persist.OpenElement( "Border"))
					{
						persist.Serialize( "Width", ref this.attributes.border.width, (short)1);
						persist.Serialize( "Color", ref this.attributes.border.color);
						this.attributes.border.dashStyle = (DashStyle)persist.Serialize( "Style", this.attributes.border.dashStyle, DashStyle.Solid);
						this.attributes.borderEffect = (BorderEffect)persist.Serialize( "Effect", this.attributes.borderEffect, BorderEffect.Dark);
						// Visible is kept under the NoBorders bit, and its trailing arguments are
						// given in the opposite order from the other flags.
						flags = ChartUtilities.SerializeFlag( persist, "Visible", flags, (uint)AttributesFlags.NoBorders, true, false);
						flags = ChartUtilities.SerializeFlag( persist, "UseForLines", flags, (uint)AttributesFlags.UseBorderForLines, false, true);
						flags = ChartUtilities.SerializeFlag( persist, "BetweenSegments", flags, (uint)AttributesFlags.InternalBorder, false, true);
						persist.CloseElement();
					}
					if ( persist.OpenElement( "Line"))
					{
						persist.Serialize( "Width", ref this.attributes.line.width, (short)2);
						this.attributes.line.dashStyle = (DashStyle)persist.Serialize( "Style", this.attributes.line.dashStyle, DashStyle.Solid);
						this.attributes.line.startCap = (LineCap)persist.Serialize( "StartCap", this.attributes.line.startCap, LineCap.Flat);
						this.attributes.line.endCap = (LineCap)persist.Serialize( "EndCap", this.attributes.line.endCap, LineCap.Flat);
						persist.CloseElement();
					}
					this.attributes.flags = (AttributesFlags)flags;
				}
				else
				{
					// Compact form writes the whole flag word unnamed, followed by border, effect
					// and line blocks in a fixed order.
					this.attributes.flags = (AttributesFlags)persist.Serialize( null, this.attributes.flags, AttributesFlags.None);
					// The multi-override mask is persisted only in the compact form, and only when
					// series or per-point attributes are part of the contents.
					if ( ( fileContents & ( FileContents.SeriesAttributes | FileContents.PerPointAttributes)) != 0)
					{
						this.attributes.multiMask = (MultiFlag)persist.Serialize( null, this.attributes.multiMask, MultiFlag.None);
					}
					this.attributes.border.Serialize( saving, persist);
					this.attributes.borderEffect = (BorderEffect)persist.Serialize( null, this.attributes.borderEffect, BorderEffect.Dark);
					this.attributes.line.Serialize( saving, persist);
				}
				persist.Serialize( "Color", ref this.attributes.color);
				this.attributes.fillMode = (FillMode)persist.Serialize( "FillMode", this.attributes.fillMode, FillMode.Solid);
			}
			// Point labels are handled whenever their element opens, whatever content flags are
			// set.
			if ( persist.OpenElement( "PointLabels"))
			{
				this.attributes.pointLabels.Serialize( saving, persist);
				persist.CloseElement();
			}
			if ( ( fileContents & FileContents.General) != 0)
			{
				this.galleryTypes = (IGalleryType[])persist.Serialize( "GalleryArray", this.galleryTypes, null, ObjFlags.Array | ObjFlags.Final);
				persist.Serialize( "Volume", ref this.attributes.volume, (short)75);
				persist.Serialize( "MarkerSize", ref this.attributes.markerSize, (short)3);
				this.attributes.markerShape = (MarkerShape)persist.Serialize( "MarkerShape", this.attributes.markerShape, MarkerShape.Marble);
				this.attributes.barShape = (BarShape)persist.Serialize( "BarShape", this.attributes.barShape, BarShape.Rectangle);
				persist.Serialize( "Picture", ref this.attributes.image);
				this.attributes.link = Link.SerializeLink( persist, this.attributes.link);
				this.attributes.stacked = (Stacked)persist.Serialize( "Stacked", this.attributes.stacked, Stacked.No);
				persist.Serialize( "MarkerStep", ref this.attributes.markerStep, (short)1);
				// The gallery is read into a local and not stored straight into the attributes; on
				// load it takes effect through ActivateGallery below, and Lines is its default.
				Gallery gallery = (Gallery)persist.Serialize( "Gallery", this.attributes.gallery, Gallery.Lines);
				this.pointLabelOrganizer = (PointLabelOrganizer)persist.Serialize("PointLabelOrganizer", this.pointLabelOrganizer, "PointLabelOrganizer", ObjFlags.None);
				IGalleryType extensionGalleryType = null;
				// Enum values above 20 are extension galleries. In the compact form their index
				// and polymorphic type object are persisted; in the named form the type object
				// already held in the attributes is reused.
				if ( (int)gallery > 20)
				{
					if ( ( persist.Flags & PersFlags.Flags) == 0)
					{
						persist.Serialize( "GalleryIndex", ref this.attributes.galleryIndex, 0);
						this.attributes.galleryType = (IGalleryType)persist.Serialize( "GalleryAttributes", this.attributes.galleryType, null, ObjFlags.Polymorphic);
					}
					extensionGalleryType = this.attributes.galleryType;
				}
				// After loading, the gallery is applied with updateLevel raised, so SetAttribute
				// calls made on this object during the switch skip the prompt and override
				// removal. suppressActivation is true, so neither the old nor the new gallery gets
				// Activate calls.
				if ( !saving)
				{
					this.updateLevel++;
					// Built-in galleries use the enum value as their index, so Bar gets index
					// (int)Gallery.Bar; extension galleries use the persisted galleryIndex.
					this.ActivateGallery( gallery, (int)gallery > 20 ? this.attributes.galleryIndex : (int)gallery, extensionGalleryType, extensionGalleryType as IGalleryTypeEx, true);
					AmbientUtils.SetAmbient( this.attributes.galleryType, Ambient);
					this.updateLevel--;
					// Every cached type other than the active one, which already got the ambient
					// just above, is also attached to the ambient after loading.
					IGalleryType[] cachedTypes = this.galleryTypes;
					for ( int i = 0; cachedTypes != null && i < cachedTypes.Length; i++)
					{
						IGalleryType cachedType = cachedTypes[i];
						if ( cachedType != this.attributes.galleryType)
						{
							AmbientUtils.SetAmbient( cachedType, Ambient);
						}
					}
				}
			}
		}

		internal MultiFlag MultiMask
		{
			get
			{
				return this.attributes.multiMask;
			}
			set
			{
				this.attributes.multiMask = value;
			}
		}

		/// <summary>
		/// Without fallback only the chart-wide stored value is returned; with fallback the lookup
		/// goes through ResolveAttribute using -1 for both index arguments.
		/// </summary>
		protected internal override object GetAttribute( AttributeCode attributeCode, bool fallback)
		{
			if ( !fallback)
				return this.attributes.GetAttribute(attributeCode);
			return this.ResolveAttribute( attributeCode, -1, -1, this);
		}

		/// <summary>
		/// Returns false only when the design-time prompt is declined; then nothing is stored.
		/// Callers such as the Gallery setter rely on that result.
		/// </summary>
		protected internal override bool SetAttribute(AttributeCode attributeCode, object attributeValue)
		{
			if ( updateLevel == 0 && !chart.IsInitializingFromDesignerOutput) 
			{
				// The prompt appears only in design mode, only while warnings are enabled, and
				// only when the MultiMask bit mapped from this attribute code is set.
				if ( Ambient.DesignMode && this.warnOfGalleryChange && this.HasMultiFlag( AttributesBase.AttributeCodeToMultiFlag( attributeCode))) 
				{
					string text = Ambient.GetStringFromTable("ChangeGlobalProp");
					text = string.Format( Ambient.Culture, text, new object[] {attributeCode});
					string stringFromTable = Ambient.GetStringFromTable("Warning");
					if ( MessageBox.Show( 
						text,
						stringFromTable,
						MessageBoxButtons.YesNo,
						MessageBoxIcon.Question,
						MessageBoxDefaultButton.Button1,
						this.chart.GetMessageBoxOptions()
						) != DialogResult.Yes)
					{
						return false;
					}
				}
				// When the chart drops an override for this code, the whole MultiMask is cleared,
				// not only the bit for this code.
				if ( this.chart.RemoveAttribute(attributeCode))
				{
					MultiMask = MultiFlag.None;
				}
			}
			this.attributes.SetAttribute( attributeCode, attributeValue);
			return true;
		}


		/// <summary>
		/// Order matters: the old extended gallery is deactivated with its current GalleryIndex
		/// before SetGallery replaces it, and the new one is activated only after the attribute
		/// copy is synced.
		/// </summary>
		internal void ActivateGallery( Gallery gallery, int galleryIndex, IGalleryType galleryType, IGalleryTypeEx galleryTypeEx, bool suppressActivation)
		{
			if ( !suppressActivation && this.GalleryTypeEx != null)
			{
				this.GalleryTypeEx.Activate(this.GalleryIndex, false, -1, chart);
			}
			this.SetGallery( gallery, galleryIndex, galleryType, galleryTypeEx);
			this.SyncGalleryAttributes();
			if ( !suppressActivation && this.GalleryTypeEx != null)
			{
				this.GalleryTypeEx.Activate(galleryIndex, true, -1, chart);
			}
		}

		/// <summary>
		/// The gallery value must be from 1 through 20, since it picks slot gallery-1 of the
		/// 20-slot cache. With select, the type also becomes active, with the enum value as its
		/// index.
		/// </summary>
		internal void SetGalleryType( Gallery gallery, IGalleryType galleryType, bool select)
		{
			if ( this.galleryTypes == null)
				this.galleryTypes = new IGalleryType[20];
			AmbientUtils.SetAmbient( galleryType, Ambient);
			this.galleryTypes[ (int)gallery -1] = galleryType;
			if ( select)
			{
				this.SetGallery( gallery, (int)gallery, galleryType, galleryType as IGalleryTypeEx);
				this.SyncGalleryAttributes();
			}
		}

		/// <summary>
		/// Copies the active gallery state from the base class into the attribute store;
		/// IsHorizontalGallery reads typeProp from there, so it needs to stay in step.
		/// </summary>
		private void SyncGalleryAttributes()
		{
			this.attributes.galleryType = this.GalleryType;
			this.attributes.galleryTypeEx = this.GalleryTypeEx;
			this.attributes.galleryIndex = this.GalleryIndex;
			this.attributes.typeProp = this.TypeProp;
		}


		/// <summary>
		/// Lookup order is the active gallery if it matches, then the cache, then a new instance
		/// that is cached without being selected. Several enum values share a class, for example
		/// Step uses Line and Cube uses Bar. Gantt and any unlisted value get Bar.
		/// </summary>
		internal void GetGalleryTypes( Gallery gallery, out IGalleryType galleryType, out IGalleryTypeEx galleryTypeEx)
		{
			galleryTypeEx = null;
			if ( gallery == this.attributes.gallery && this.GalleryType != null)
			{
				galleryType = this.GalleryType;
				galleryTypeEx = this.GalleryTypeEx;
				return;
			}
			if ( this.galleryTypes != null)
			{
				galleryType = this.GetGalleryTypeAt( gallery);
				if ( galleryType != null)
				{
					galleryTypeEx = galleryType as IGalleryTypeEx;
					return;
				}
			}
			switch ( gallery)
			{
				case Gallery.Lines: 
					galleryType = new ChartFX.WinForms.Galleries.Line();
					break;
				case Gallery.Bar: 
					galleryType = new ChartFX.WinForms.Galleries.Bar();
					break;
				case Gallery.Area: 
					galleryType = new ChartFX.WinForms.Galleries.Area();
					break;
				case Gallery.Scatter: 
					galleryType = new ChartFX.WinForms.Galleries.Scatter();
					break;
				case Gallery.Pie: 
					galleryType = new ChartFX.WinForms.Galleries.Pie();
					break;
				case Gallery.Curve: 
					galleryType = new ChartFX.WinForms.Galleries.Curve();
					break;
				case Gallery.Pareto: 
					galleryType = new ChartFX.WinForms.Galleries.Pareto();
					break;
				case Gallery.Step: 
					galleryType = new ChartFX.WinForms.Galleries.Line();
					break;
				case Gallery.HighLowClose: 
					galleryType = new ChartFX.WinForms.Galleries.HighLow();
					break;
				case Gallery.Surface: 
					galleryType = new ChartFX.WinForms.Galleries.Surface();
					break;
				case Gallery.Radar: 
					galleryType = new ChartFX.WinForms.Galleries.Radar();
					break;
				case Gallery.Cube: 
					galleryType = new ChartFX.WinForms.Galleries.Bar();
					break;
				case Gallery.Doughnut: 
					galleryType = new ChartFX.WinForms.Galleries.Pie();
					break;
				case Gallery.Pyramid: 
					galleryType = new ChartFX.WinForms.Galleries.Pyramid();
					break;
				case Gallery.Bubble: 
					galleryType = new ChartFX.WinForms.Galleries.Bubble();
					break;
				case Gallery.OpenHighLowClose: 
				case Gallery.Candlestick: 
					galleryType = new ChartFX.WinForms.Galleries.HighLow();
					break;
				case Gallery.Contour: 
					galleryType = new ChartFX.WinForms.Galleries.Surface();
					break;
				case Gallery.CurveArea: 
					galleryType = new ChartFX.WinForms.Galleries.Curve();
					break;
				case Gallery.Gantt:
				default:
					galleryType = new ChartFX.WinForms.Galleries.Bar();
					break;

			}
			SetGalleryType( gallery, galleryType, false); 
			galleryTypeEx = galleryType as IGalleryTypeEx;
		}

		/// <summary>
		/// Returns false when the gallery cannot be applied to the target; on every false return no
		/// series gallery has been changed yet. Loading from designer output always applies the
		/// gallery to the whole chart instead of spreading it.
		/// </summary>
		internal bool ApplyGalleryChange( SeriesAttributes target, Gallery gallery, bool spreadSeries)
		{
			IGalleryType galleryType = null;
			IGalleryTypeEx galleryTypeEx;
			int galleryIndex;
			if ( this.chart.IsInitializingFromDesignerOutput)
			{
				spreadSeries = false;
			}
			// Values above 20 are looked up in the chart extensions, which also supply the gallery
			// index.
			if ( (int)gallery > 20)
			{
				galleryType = this.chart.Extensions.FindGalleryType( (int)gallery, out galleryIndex);
			}
			else
			{
				galleryIndex = (int)gallery;
			}
			int seriesCount = 1;
			if ( galleryType != null)
			{
				galleryTypeEx = galleryType as IGalleryTypeEx;
			}
			else
			{
				this.GetGalleryTypes( gallery, out galleryType, out galleryTypeEx);
			}
			// numSeries is how many series one instance of the new gallery uses.
			int numSeries = galleryType.GetNumSeries( (int)gallery);
			GalleryProp properties = galleryType.GetProperties( (int)gallery);
			int series = target.Series;
			if ( spreadSeries)
			{
				// Spreading is refused when the extended gallery says it cannot activate from the
				// target's current gallery.
				if ( galleryTypeEx != null && !galleryTypeEx.CanActivate( (int)target.Gallery, series))
				{
					return false;
				}
				if ( series != -1)
				{
					// A single target series counts Data series, while the whole chart counts
					// RawData series.
					seriesCount = ((IDualData)this.chart).Data.Series;
				}
				else
				{
					seriesCount = ((IDualData)this.chart).RawData.Series;
				}
				if ( numSeries > seriesCount)
				{
					return false;
				}
				// For the whole chart, the series count must divide evenly: a gallery using 3
				// series on a chart with 7 fails, since 7 % 3 is 1.
				if ( series == -1 && seriesCount % numSeries != 0)
				{
					return false;
				}
				// Spreading falls back to whole-chart mode when the gallery forbids mixing, when
				// it uses every series and no extended gallery is active, or when its Axis
				// property differs from the current one.
				if ( ( properties & GalleryProp.NoMulti) != 0
					|| ( numSeries == seriesCount && this.GalleryTypeEx == null)
					|| ( properties & GalleryProp.Axis) != ( this.TypeProp & GalleryProp.Axis))
				{
					series = -1;
				}
			}
			Gallery oldGallery = target.Gallery;
			IGalleryType oldGalleryType = target.GalleryType;
			GalleryProp oldProperties = oldGalleryType.GetProperties( (int)oldGallery);
			RepaintFlags repaintFlags = (RepaintFlags)2031664;
			// Whole-chart mode turns spreading off. Scales and layout are marked for repaint when
			// the Axis or Percentage properties change between old and new gallery.
			if ( series == -1)
			{
				spreadSeries = false;
				if ( ( oldProperties & (GalleryProp.Axis | GalleryProp.Percentage)) != ( properties & (GalleryProp.Axis | GalleryProp.Percentage)))
				{
					repaintFlags |= RepaintFlags.AllScales | RepaintFlags.Layout;
				}
				this.ActivateGallery( gallery, galleryIndex, galleryType, galleryTypeEx, false);
			}
			if ( spreadSeries)
			{
				int oldNumSeries = oldGalleryType.GetNumSeries( (int)oldGallery);
				int first = series;
				int i;
				// Walks back to the first series of the target's current group. With 4 old series
				// per group, target 5, and series 4 and 3 sharing the old gallery but series 2
				// not, first ends at 3.
				for ( i = 1; i < oldNumSeries && i <= series && this.chart.GetSeriesAttributes( series - i).Gallery == oldGallery; i++)
				{
					first--;
				}
				if ( first + numSeries > seriesCount)
				{
					return false;
				}
				// A smaller new group takes the largest multiple that fits in the old one: old 4
				// and new 3 gives 3, old 4 and new 2 gives 4. A larger new group needs every
				// covered series to still show the old gallery.
				if ( numSeries <= oldNumSeries)
				{
					numSeries = oldNumSeries - oldNumSeries % numSeries;
				}
				else
				{
					int index = first;
					for ( i = 0; i < numSeries; i++, index++)
					{
						if ( this.chart.GetSeriesAttributes( index).Gallery != oldGallery)
						{
							return false;
						}
					}
				}
				for ( i = 0; i < numSeries; i++, first++)
				{
					this.chart.GetSeriesAttributes( first).SetGallery( gallery, galleryIndex, galleryType, galleryTypeEx);
				}
				// Series of the old group left over by the new one return to Lines with index 1.
				// With old 4 and new 3, the fourth series is reset.
				for ( ; i < oldNumSeries; i++, first++)
				{
					this.chart.GetSeriesAttributes( first).SetGallery( Gallery.Lines, 1, null, null);
				}
			}
			else if ( series != -1)
			{
				target.SetGallery( gallery, galleryIndex, galleryType, galleryTypeEx);
			}
			// When a non-XY gallery is spread into a chart whose current properties include XY and
			// X data exists, the new gallery is also activated chart-wide, with updateLevel
			// raised.
			if ( spreadSeries && this.chart.Data.X.HasData && ( properties & GalleryProp.XY) == 0 && ( this.TypeProp & GalleryProp.XY) != 0)
			{
				this.updateLevel++;
				this.ActivateGallery( gallery, galleryIndex, galleryType, galleryTypeEx, false);
				this.updateLevel--;
			}
			// The horizontal state is recomputed after every change, and the axes are flagged only
			// when it actually flips.
			bool wasHorizontal = Ambient.ScaleInfo.m_bHorizontal;
			Ambient.ScaleInfo.m_bHorizontal = this.IsHorizontalGallery();
			if ( wasHorizontal != Ambient.ScaleInfo.m_bHorizontal)
			{
				repaintFlags |= RepaintFlags.AxesChanged;
			}
			if ( !spreadSeries)
			{
				repaintFlags |= RepaintFlags.Recalc;
			}
			// A stacked chart needs recalculation when the Stacked property differs between the
			// old gallery and the now-active one.
			if ( series == -1 && this.attributes.stacked != Stacked.No
				&& ( oldProperties & GalleryProp.Stacked) != ( this.GalleryType.GetProperties( (int)gallery) & GalleryProp.Stacked))
			{
				repaintFlags |= RepaintFlags.Calculate;
			}
			Ambient.Repaint( repaintFlags);
			Ambient.ReloadLegendBox();
			return true;
		}


		internal IGalleryType GetGalleryTypeAt( Gallery gallery)
		{
			return this.galleryTypes[ (int)gallery -1];
		}


		/// <summary>
		/// The Horizontal flag always wins. Otherwise only AlwaysHorz galleries are horizontal, and
		/// only when no series overrides the gallery.
		/// </summary>
		internal bool IsHorizontalGallery()
		{
			if ( this.attributes.IsFlag(AttributesFlags.Horizontal))
			{
				return true;
			}
			if ( ( this.attributes.typeProp & GalleryProp.AlwaysHorz) == GalleryProp.None)
			{
				return false;
			}
			return !this.HasMultiFlag( MultiFlag.Gallery);
		}

		internal bool HasMultiFlag(MultiFlag flag)
		{
			return (MultiMask & flag) != MultiFlag.None;
		}

		/// <summary>
		/// Every call returns the same instance with a new Series value, so a reference from an
		/// earlier call now points at the last requested series.
		/// </summary>
		internal SeriesAttributes GetSeriesAttributes( int series)
		{
			seriesAttributes.Series = series;
			return seriesAttributes;
		}


		internal void ActivateCurrentGallery( bool activate)
		{
			if ( GalleryTypeEx != null)
				GalleryTypeEx.Activate( GalleryIndex, activate, -1, chart);
		}

		internal bool WarnOfGalleryChange
		{
			get
			{
				return warnOfGalleryChange;
			}
			set
			{
				warnOfGalleryChange = value;
			}
		}

		public override string ToString()
		{
			return "Global Attributes";
		}


		[Browsable( false)]
		[DesignerSerializationVisibility( DesignerSerializationVisibility.Hidden)]
		public new bool Horizontal
		{
			get
			{
				return attributes.IsFlag(AttributesFlags.Horizontal);
			}
			set
			{
				// Only a real change updates the flag, the scale's horizontal state and the
				// repaint.
				if ( Horizontal != value)
				{
					attributes.SetFlag(AttributesFlags.Horizontal, value);
					Ambient.ScaleInfo.m_bHorizontal = this.IsHorizontalGallery();
					this.Invalidate( (RepaintFlags)2031679);
				}
			}
		}

		[EldevexDescription("GlobalAttributes.Stacked")]
		[DefaultValue( typeof( Stacked), "No")]
		[NotifyParentProperty( true)]
		public Stacked Stacked
		{
			get
			{
				return attributes.stacked;
			}
			set
			{
				if ( attributes.stacked != value)
				{
					SetAttribute( AttributeCode.Stacked, value);
					this.Invalidate( RepaintFlags.Scale | RepaintFlags.Calculate);
				}
			}
		}

		[EldevexDescription("GlobalAttributes.Gallery")]
		[NotifyParentProperty( true)]
		[RefreshProperties( RefreshProperties.All)]
		public Gallery Gallery
		{
			get
			{
				return attributes.gallery;
			}
			set
			{
				// The previous gallery is put back after SetAttribute stores the new one, so
				// ApplyGalleryChange reads the old gallery through target.Gallery and compares the
				// old and new properties. If the prompt is declined, nothing changes.
				Gallery gallery = attributes.gallery;
				if ( SetAttribute( AttributeCode.Gallery, value))
				{
					attributes.gallery = gallery;
					ApplyGalleryChange( this, value, false);
					if ( Ambient.DesignMode)
					{
						chart.RandomData.Update();
					}
				}
			}
		}

		[EldevexDescription("GlobalAttributes.MultipleColors")]
		[NotifyParentProperty( true)]
		[DefaultValue(false)]
		public bool MultipleColors
		{
			get
			{
				return attributes.IsFlag(AttributesFlags.EachBar);
			}
			set
			{
				attributes.SetFlag(AttributesFlags.EachBar, value);
				Ambient.ReloadLegendBox();
				this.Invalidate( (RepaintFlags)4912);
			}
		}

		[DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
		[Browsable(false)]
		public PointLabelOrganizer PointLabelOrganizer
		{
			get
			{
				// Created on first access and attached to the chart; loading can replace it with
				// the deserialized object.
				if (pointLabelOrganizer == null)
				{
					pointLabelOrganizer = new PointLabelOrganizer();
					AmbientUtils.SetAmbient(pointLabelOrganizer, chart);
				}
				return pointLabelOrganizer;
			}
		}

		/// <summary>
		/// These new members only forward to the base class; their attributes hide them from the
		/// property grid and from designer code at chart level.
		/// </summary>
		[Browsable(false)]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		[EditorBrowsable(EditorBrowsableState.Never)]
		public new string Text
		{
			get
			{
				return base.Text;
			}
			set
			{
				base.Text = value;
			}
		}

		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		[Browsable(false)]
		public new Color Color
		{
			get
			{
				return base.Color;
			}
			set
			{
				base.Color = value;
			}
		}

		[Browsable(false)]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public new Color AlternateColor
		{
			get
			{
				return base.AlternateColor;
			}
			set
			{
				base.AlternateColor = value;
			}
		}

		[Browsable(false)]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public new HatchStyle Pattern
		{
			get
			{
				return base.Pattern;
			}
			set
			{
				base.Pattern = value;
			}
		}

		[Browsable(false)]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public new AxisX AxisX
		{
			get
			{
				return base.AxisX;
			}
			set
			{
				base.AxisX = value;
			}
		}

		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		[Browsable(false)]
		public new AxisY AxisY
		{
			get
			{
				return base.AxisY;
			}
			set
			{
				base.AxisY = value;
			}
		}

		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		[Browsable(false)]
		public new Pane Pane
		{
			get
			{
				return base.Pane;
			}
			set
			{
				base.Pane = value;
			}
		}

		[Browsable(false)]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public new bool Visible
		{
			get
			{
				return base.Visible;
			}
			set
			{
				base.Visible = value;
			}
		}


		/// <summary>
		/// Each ShouldSerialize method reports a difference from the same default that Serialize
		/// uses. The gallery is left out of designer output when it is Lines or an extension
		/// gallery above 20.
		/// </summary>
		[EditorBrowsable(EditorBrowsableState.Never)]
		public override bool ShouldSerializeGallery()
		{
			Gallery gallery = this.attributes.gallery;
			return gallery != Gallery.Lines && (int)gallery <= 20;
		}

		[EditorBrowsable(EditorBrowsableState.Never)]
		public override bool ShouldSerializeMarkerStep()
		{
			return this.attributes.markerStep != 1;
		}

		[EditorBrowsable(EditorBrowsableState.Never)]
		public override bool ShouldSerializeBarShape()
		{
			return this.attributes.barShape != BarShape.Rectangle;
		}

		[EditorBrowsable(EditorBrowsableState.Never)]
		public override bool ShouldSerializeMarkerShape()
		{
			return this.attributes.markerShape != MarkerShape.Marble;
		}

		[EditorBrowsable(EditorBrowsableState.Never)]
		public override bool ShouldSerializeMarkerSize()
		{
			return this.attributes.markerSize != 3;
		}

		[EditorBrowsable(EditorBrowsableState.Never)]
		public override bool ShouldSerializePattern()
		{
			// A pattern value of -1 counts as unset.
			return this.attributes.pattern != (HatchStyle)(-1);
		}

		[EditorBrowsable(EditorBrowsableState.Never)]
		public override bool ShouldSerializeFillMode()
		{
			return this.attributes.fillMode != FillMode.Solid;
		}

		[EditorBrowsable(EditorBrowsableState.Never)]
		public override bool ShouldSerializeVolume()
		{
			return this.attributes.volume != 75;
		}

		[EditorBrowsable(EditorBrowsableState.Never)]
		public override bool ShouldSerializeAlternateColor()
		{
			return !this.attributes.alternateColor.IsEmpty;
		}

		[EditorBrowsable(EditorBrowsableState.Never)]
		public override bool ShouldSerializeColor()
		{
			return !this.attributes.color.IsEmpty;
		}

		/// <summary>The extended interface of the active gallery; null when the gallery has none.</summary>
		internal IGalleryTypeEx GalleryTypeEx
		{
			get { return this.GalleryType as IGalleryTypeEx; }
		}

		/// <summary>The type object of a built-in gallery, with its extended interface.</summary>
		internal void GetGalleryType( Gallery gallery, out IGalleryType galleryType, out IGalleryTypeEx galleryTypeEx)
		{
			GetGalleryTypes( gallery, out galleryType, out galleryTypeEx);
		}

		/// <summary>True when the active gallery colours each point, not each series.</summary>
		internal bool ColorsEachPoint()
		{
			// Either condition is enough: a OneSeries gallery colours by point whatever the
			// EachBar flag set through MultipleColors says.
			return ( this.TypeProp & GalleryProp.OneSeries) != 0 || this.attributes.IsFlag( AttributesFlags.EachBar);
		}
	}
}
