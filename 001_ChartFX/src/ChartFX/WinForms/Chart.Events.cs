using System;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.ComponentModel;
using System.Runtime.CompilerServices;
using System.Globalization;
using ChartFX.WinForms.Internal;

namespace ChartFX.WinForms {
	partial class Chart {
		#region IContainerX
		/// <summary>
		/// Looks up the extra value stored for a feature and classifies it by its first character.
		/// A null or empty value yields Invalid with an error message. 'I' and 'W' keep the default
		/// result. 'P', 'R' and 'S' set it back to the default. Any other unrecognised character
		/// returns Invalid without setting error.
		/// </summary>
		LicenseTypes IContainerX.CheckExtension (string feature, out string error) {
			error = null;
			string key = license.GetExtraValue (feature);
			if (key == null) {
				error = String.Format (Culture, "Invalid {0} License", feature);
				return LicenseTypes.Invalid;
			}
			if (key.Length == 0) {
				error = String.Format (Culture, "Invalid {0} License", feature);
				return LicenseTypes.Invalid;
			}
			char first = key [0];
			LicenseTypes result = default (LicenseTypes);
			try {
				switch (first) {
				case 'I':
				case 'W':
					break;
				case 'P':
				case 'R':
				case 'S':
					result = default (LicenseTypes);
					break;
				case 'L': {
					// The 'L' branch applies the local license and returns the default value
					// directly, so error stays null.
					this.ApplyLocalLicense (false, true, true);
					return default (LicenseTypes);
				}
				case 'B':
				case 'T':
					// Parsing starts at index 2, which skips the first character and the one after
					// it. For "T,100,30" the first comma from index 2 is at 5, so secl = 100. The
					// next field runs to the end because no further comma exists, so lgfl = 30.
					int offset = 2;
					int comma = key.IndexOf (',', offset);
					// If the first comma is missing, IndexOf returns -1 and the negative length
					// makes Substring throw ArgumentOutOfRangeException, which is caught below as
					// Invalid.
					int secl = Int32.Parse (key.Substring (offset, comma - offset), CultureInfo.InvariantCulture);
					offset = comma + 1;
					comma = key.IndexOf (',', offset);
					if (comma == -1)
						comma = key.Length;
					double lims = secl + 37622d;
					int lgfl = Int32.Parse (key.Substring (offset, comma - offset), CultureInfo.InvariantCulture);
					double msgl = DateTime.Now.ToOADate ();
					result = LicenseTypes.Trial;
					// The current OLE Automation date must fall within [lims, lims + lgfl]. With
					// secl = 100 and lgfl = 30 the window is 37722 to 37752. Outside it, the
					// result carries Expired, Invalid and Trial together, plus an error message.
					if (msgl < lims || msgl > lims + lgfl) {
						error = String.Format (Culture, "{0} License has expired", feature);
						result = LicenseTypes.Expired | LicenseTypes.Invalid | LicenseTypes.Trial;
					}
					break;
				default: {
					return LicenseTypes.Invalid;
				}
				}
			}
			catch (ArgumentOutOfRangeException) {
				return LicenseTypes.Invalid;
			}
			catch (FormatException) {
				return LicenseTypes.Invalid;
			}
			return result;
		} // CheckExtension
		/// <summary>
		/// Returns null when no global attributes exist. Otherwise it works on a clone, so the
		/// global attributes themselves are not modified.
		/// </summary>
		AttributesBase IContainerX.GetAttributesBase (int series, int point, object item) {
			AttributesBase attrs;
			PointAttributes pa;
			if (globalAttributes == null)
				return null;
			attrs = globalAttributes.Attributes.Clone ();
			// Per-series and per-point defaults are only computed when both indices are given; -1
			// in either keeps the plain global clone.
			if (attrs != null && series != -1 && point != -1) {
				int index = series;
				bool byPoint;
				// The default index comes from the point when the gallery type shows one series or
				// EachBar is set, and from the series otherwise. For series 2 and point 5 with
				// EachBar set, index is 5, so the pattern is (HatchStyle)5 and the color is the
				// default series color at 5.
				if ((globalAttributes.TypeProp & GalleryProp.OneSeries) != 0)
					byPoint = true;
				else
					byPoint = attrs.IsFlag (AttributesFlags.EachBar);
				if (byPoint)
					index = point;
				attrs.pattern = (HatchStyle)index;
				attrs.color = ((IAmbient)this).GetDefaultSeriesColor (index);
				attrs.alternateColor = ChartUtilities.GetEffectColor (BorderEffect.Opposite, attrs.color);
				// Series-level settings are applied before point-level settings, and the attribute
				// provider, if present, runs last on the result.
				Series.ApplyAttributesAt (series, attrs);
				Points.ApplyAttributesAt (series, point, attrs);
				if (attributeProvider != null)
					attributeProvider.ApplyTo (attrs);
			}
			// item must be null or a PointAttributes, because this explicit cast throws
			// InvalidCastException for any other type.
			pa = (PointAttributes)item;
			if (pa != null && attrs != null)
				pa.Apply (attrs);
			return attrs;
		} // GetAttributesBase
		string [] IContainerX.PaletteNames {
			get {
				// The getter initializes palettes before returning paletteNames. The setter stores
				// the array without that step.
				this.InitializePalettes ();
				return paletteNames;
			}
			set {
				paletteNames = value;
			}
		} // PaletteNames
		void IContainerX.SetDirty () {
			RaiseChangedByUser ();
		} // SetDirty
		bool IContainerX.ValidateSeriesGallery {
			get {
				// Stored inverted: validation is on while the NoSeriesGalleryValidation flag is
				// clear, so a chart with no flags set validates.
				return (internalFlags & ChartFlags.NoSeriesGalleryValidation) == 0;
			}
			set {
				if (value)
					internalFlags &= ~ChartFlags.NoSeriesGalleryValidation;
				else
					internalFlags |= ChartFlags.NoSeriesGalleryValidation;
			}
		} // ValidateSeriesGallery
		#endregion

		#region UIObject
		/// <summary>
		/// Items that are not a SeriesPointIndex pass through as IUIObject, or null if they don't
		/// implement it. A negative point or series index gives null instead of a hit element.
		/// </summary>
		IUIObject IPaintDCHost.BuildUIObject (object item) {
			SeriesPointIndex spi = item as SeriesPointIndex;
			if (spi == null)
				return item as IUIObject;
			if (spi.point < 0)
				return null;
			if (spi.series < 0)
				return null;
			// The inBetween flag is passed twice, once negated and once as is.
			return new PointHitElement (this, spi.series, spi.point, !spi.inBetween, spi.inBetween);
		} // BuildUIObject
		#endregion

		#region Event API
		public event CustomPaintEventHandler PrePaint {
			// Synchronized on an instance accessor locks the chart object, so concurrent subscribe
			// and unsubscribe calls on the same chart run one at a time.
			[MethodImpl (MethodImplOptions.Synchronized)]
			add { customPaintHandler += value; }
			[MethodImpl (MethodImplOptions.Synchronized)]
			remove { customPaintHandler -= value;}
		} // PrePaint
		public event CustomPaintEventHandler PostPaint {
			[MethodImpl (MethodImplOptions.Synchronized)]
			add { customPaintOverlayHandler += value; }
			[MethodImpl (MethodImplOptions.Synchronized)]
			remove { customPaintOverlayHandler -= value; }
		} // PostPaint
		public event AxisLabelEventHandler GetAxisLabel {
			[MethodImpl (MethodImplOptions.Synchronized)]
			add { axisLabelHandler += value; }
			[MethodImpl (MethodImplOptions.Synchronized)]
			remove { axisLabelHandler -= value; }
		} // GetAxisLabel
		public event PointLabelEventHandler GetPointLabel {
			[MethodImpl (MethodImplOptions.Synchronized)]
			add { pointLabelHandler += value; }
			[MethodImpl (MethodImplOptions.Synchronized)]
			remove { pointLabelHandler -= value; }
		} // GetPointLabel
		public event PaintMarkerEventHandler PrePaintMarker {
			[MethodImpl (MethodImplOptions.Synchronized)]
			add { paintMarkerHandler += value; }
			[MethodImpl (MethodImplOptions.Synchronized)]
			remove { paintMarkerHandler -= value; }
		} // PrePaintMarker
		public event PaintMarkerEventHandler PaintMarker {
			[MethodImpl (MethodImplOptions.Synchronized)]
			add { paintMarkerOverlayHandler += value;}
			[MethodImpl (MethodImplOptions.Synchronized)]
			remove { paintMarkerOverlayHandler -= value;}
		} // PaintMarker
		public event ConditionalAttributesEventHandler ConditionalAttributesCallback {
			[MethodImpl (MethodImplOptions.Synchronized)]
			add { conditionalAttributesHandler += value; }
			[MethodImpl (MethodImplOptions.Synchronized)]
			remove { conditionalAttributesHandler -= value; }
		} // ConditionalAttributesCallback
		public event CommandUIEventHandler InternalCommand {
			[MethodImpl (MethodImplOptions.Synchronized)]
			add { commandUiHandler += value; }
			[MethodImpl (MethodImplOptions.Synchronized)]
			remove { commandUiHandler -= value; }
		} // InternalCommand
		public event CommandUIEventHandler UserCommand {
			[MethodImpl (MethodImplOptions.Synchronized)]
			add { commandUiSecondaryHandler += value; }
			[MethodImpl (MethodImplOptions.Synchronized)]
			remove { commandUiSecondaryHandler -= value; }
		} // UserCommand
		public event ChangedByUserEventHandler ChangedByUser {
			[MethodImpl (MethodImplOptions.Synchronized)]
			add { changedByUserHandler += value; }
			[MethodImpl (MethodImplOptions.Synchronized)]
			remove { changedByUserHandler -= value; }
		} // ChangedByUser
		public event AxisEventHandler UserScroll {
			[MethodImpl (MethodImplOptions.Synchronized)]
			add { axisHandler += value; }
			[MethodImpl (MethodImplOptions.Synchronized)]
			remove { axisHandler -= value; }
		} // UserScroll
		public event EventHandler UserZoom {
			[MethodImpl (MethodImplOptions.Synchronized)]
			add { layoutHandler += value; }
			[MethodImpl (MethodImplOptions.Synchronized)]
			remove { layoutHandler -= value; }
		} // UserZoom
		public event UserZoomingEventHandler UserZooming {
			[MethodImpl (MethodImplOptions.Synchronized)]
			add { userZoomingHandler += value; }
			[MethodImpl (MethodImplOptions.Synchronized)]
			remove { userZoomingHandler -= value; }
		} // UserZooming
		[EditorBrowsable (EditorBrowsableState.Never)]
		[Browsable (false)]
		public event EventHandler AttributesChanged {
			[MethodImpl (MethodImplOptions.Synchronized)]
			add { invalidatedHandler += value; }
			[MethodImpl (MethodImplOptions.Synchronized)]
			remove { invalidatedHandler -= value; }
		} // AttributesChanged
		/// <summary>
		/// Like every raiser below, it does nothing when no handler is attached or AllowEvents is
		/// false, so suppressed events are dropped rather than queued.
		/// </summary>
		protected internal void OnPrePaint (CustomPaintEventArgs e) {
			if ((customPaintHandler != null) && AllowEvents) {
				customPaintHandler (this, e);
			}
		} // OnPrePaint
		protected internal void OnPostPaint (CustomPaintEventArgs e) {
			if ((customPaintOverlayHandler != null) && AllowEvents) {
				customPaintOverlayHandler (this, e);
			}
		} // OnPostPaint
		protected internal void OnGetAxisLabel (AxisLabelEventArgs e) {
			if ((axisLabelHandler != null) && AllowEvents) {
				axisLabelHandler (this, e);
			}
		} // OnGetAxisLabel
		protected internal void OnGetPointLabel (PointLabelEventArgs e) {
			if ((pointLabelHandler != null) && AllowEvents) {
				pointLabelHandler (this, e);
			}
		} // OnGetPointLabel
		protected internal void OnPrePaintMarker (PaintMarkerEventArgs e) {
			if ((paintMarkerHandler != null) && AllowEvents) {
				paintMarkerHandler (this, e);
			}
		} // OnPrePaintMarker
		protected internal void OnPaintMarker (PaintMarkerEventArgs e) {
			if ((paintMarkerOverlayHandler != null) && AllowEvents) {
				paintMarkerOverlayHandler (this, e);
			}
		} // OnPaintMarker
		protected internal void OnUserScroll (AxisEventArgs e) {
			if ((axisHandler != null) && AllowEvents) {
				axisHandler (this, e);
			}
		} // OnUserScroll
		protected internal void OnUserZoom (EventArgs e) {
			if ((layoutHandler != null) && AllowEvents) {
				layoutHandler (this, e);
			}
		} // OnUserZoom
		protected internal void OnUserZooming (UserZoomingEventArgs e) {
			if ((userZoomingHandler != null) && AllowEvents) {
				userZoomingHandler (this, e);
			}
		} // OnUserZooming
		protected internal void OnInternalCommand (CommandUIEventArgs e) {
			if ((commandUiHandler != null) && AllowEvents) {
				commandUiHandler (this, e);
			}
		} // OnInternalCommand
		protected internal void OnUserCommand (CommandUIEventArgs e) {
			if ((commandUiSecondaryHandler != null) && AllowEvents) {
				commandUiSecondaryHandler (this, e);
			}
		} // OnUserCommand
		protected internal void OnChangedByUser (ChangedByUserEventArgs e) {
			if ((changedByUserHandler != null) && AllowEvents) {
				changedByUserHandler (this, e);
			}
		} // OnChangedByUser
		protected internal void OnConditionalAttributes (ConditionalAttributesEventArgs e) {
			if ((conditionalAttributesHandler != null) && AllowEvents) {
				conditionalAttributesHandler (this, e);
			}
		} // OnConditionalAttributes
		protected internal void OnAttributesChanged (EventArgs e) {
			if ((invalidatedHandler != null) && AllowEvents) {
				invalidatedHandler (this, e);
			}
		} // OnAttributesChanged

		#endregion Event API

		[EditorBrowsable (EditorBrowsableState.Never)]
		public bool ShouldSerializeBackColor () {
			return !ambientBackColor.IsFromAmbient;
		} // ShouldSerializeBackColor
		[EditorBrowsable (EditorBrowsableState.Never)]
		public bool ShouldSerializeForeColor () {
			// ForeColor is tied to ambientColorBorder; it is serialized only when that value was
			// set explicitly rather than taken from the ambient.
			return !ambientColorBorder.IsFromAmbient;
		} // ShouldSerializeForeColor
		[EditorBrowsable (EditorBrowsableState.Never)]
		public bool ShouldSerializePlotAreaColor () {
			return !ambientColorAccent.IsFromAmbient;
		} // ShouldSerializePlotAreaColor
		[EditorBrowsable (EditorBrowsableState.Never)]
		public void ResetPlotAreaColor () {
			PlotAreaColor = Color.Empty;
		} // ResetPlotAreaColor
		[EditorBrowsable (EditorBrowsableState.Never)]
		public bool ShouldSerializeBorder () {
			// The border is serialized unless it is a HighRes ImageBorder whose color itself needs
			// no serialization.
			Adornments.ImageBorder ib = frame.Border as Adornments.ImageBorder;
			if (ib == null)
				return true;
			if (ib.Type != Adornments.ImageBorderType.HighRes)
				return true;
			return ib.ShouldSerializeColor ();
		} // ShouldSerializeBorder
		[EditorBrowsable (EditorBrowsableState.Never)]
		public void ResetBorder () {
			((IAdornmentHost)this).OnAdornmentDirty (true, true);
			// The adornment-dirty notification is sent before the default border is applied.
			ApplyDefaultBorder ();
		} // ResetBorder
		[EditorBrowsable (EditorBrowsableState.Never)]
		public bool ShouldSerializeBackground () {
			// The background is serialized unless it is a linear GradientBackground with neither
			// the start color nor the end color needing serialization.
			Adornments.GradientBackground gb = frame.Background as Adornments.GradientBackground;
			if (gb == null)
				return true;
			if (gb.Type != Adornments.GradientType.Linear)
				return true;
			if (gb.ShouldSerializeColorFrom ())
				return true;
			return gb.ShouldSerializeColorTo ();
		} // ShouldSerializeBackground
		[EditorBrowsable (EditorBrowsableState.Never)]
		public void ResetBackground () {
			((IAdornmentHost)this).OnAdornmentDirty (true, true);
			ApplyDefaultBackground ();
		} // ResetBackground
		[EditorBrowsable (EditorBrowsableState.Never)]
		public bool ShouldSerializePageColor () {
			return !defaultColor.IsEmpty;
		} // ShouldSerializePageColor
		[EditorBrowsable (EditorBrowsableState.Never)]
		public void ResetPageColor () {
			PageColor = Color.Empty;
		} // ResetPageColor
		[EditorBrowsable (EditorBrowsableState.Never)]
		public bool ShouldSerializeSeries () {
			// Series are persisted only when HasMultiMask is true and the SeriesNotPersisted flag
			// is clear.
			if ( HasMultiMask () )
				return (InternalFlag & ChartFlags.SeriesNotPersisted) == 0;
			return false;
		} // ShouldSerializeSeries
		[EditorBrowsable (EditorBrowsableState.Never)]
		public bool ShouldSerializePoint () {
			// A null or empty point-attribute collection counts as default, so nothing is written
			// for it.
			return pointAttributes != null && pointAttributes.Count != 0;
		} // ShouldSerializePoint
		[EditorBrowsable (EditorBrowsableState.Never)]
		public bool ShouldSerializeTitles () {
			return titleCollection != null && titleCollection.Count != 0;
		}
	}
}
