/*
 * Saves and loads a chart's state through an IPersistBase stream, then reconnects every restored
 * part to the chart. SerializeContent handles both directions in one pass: forWriting picks save
 * or load, and a FileContents bit mask, itself read from or written to the stream, picks which
 * sections follow. Get-params passes are partial and skip the build check, license, string table
 * and data. DetachGlobalAttributes runs before the sections and AttachGlobalAttributes after;
 * loads also run OnDeserialization to reattach ambients and adornments. The rest serves resource
 * lookup and the IAdornmentHost calls that measure and draw the custom top title.
 */
namespace ChartFX.WinForms
{
	using System;
	using System.Drawing;
	using System.Runtime.Serialization;
	using System.ComponentModel;
	using System.Resources;
	using System.Globalization;

	using ChartFX.WinForms.Internal;

	public partial class Chart : System.Windows.Forms.Control,
		IDeserializationCallback, IFrameClient, IAdornmentHost, IContainerX, IDualData, IDataAmbient, IPaintDCHost, IPersistable, ISerializable, ISupportInitialize, IChartCompatible
	{
		#region Constants

		/// <summary>
		/// Highest stream build accepted; a stored _Build above it makes a load throw, and saves
		/// write this value.
		/// </summary>
		private const int CurrentFileBuild = 10;
		/// <summary>
		/// Bits of internalFlags that are cleared before saving and that a load copies into
		/// persist.Flags; stored flags 0x1A5 add 0xA0 to persist.Flags.
		/// </summary>
		private const int PersistedFlagsMask = 0xE0;
		/// <summary>
		/// On load the low 16 bits come from the stream and bits 16–30 are kept from the running
		/// chart: stored 0x00010042 with current 0x00030000 gives 0x00030042.
		/// </summary>
		private const int LowFlagsMask = 0xFFFF;
		private const int HighFlagsMask = 0x7FFF0000;

		#endregion

		#region Internal

		/// <summary>
		/// Creates the resource manager used to hold the resources of the control.
		/// </summary>
		internal static ResourceManager GetResourceManager(string basename, Type type)
		{
			// The third argument is the ResourceSet type to use, and the resources are looked up
			// in the assembly that defines Chart.
			return new ResourceManager(GetResourceName(basename), typeof(Chart).Assembly, type);
		}

		internal static string FormatPersistKey(string basename)
		{
			// The invariant culture keeps the key the same under any thread culture; "Legend"
			// gives "_Legend_pers".
			return String.Format(CultureInfo.InvariantCulture, "_{0}_pers", basename);
		}

		internal CultureInfo CultureResource
		{
			get
			{
				// A culture set directly on the chart wins; if it comes from the ambient, the
				// current UI culture is used.
				if (!this.ambientCulture.IsFromAmbient)
				{
					return this.ambientCulture.Get(null);
				}
				return CultureInfo.CurrentUICulture;
			}
		}

		internal ResourceSet GetResourceSet(string basename, Type type)
		{
			ResourceManager resourceManager;
			resourceManager = GetResourceManager(basename, type);
			// The two true arguments create the set if it is not yet loaded and fall back to
			// parent cultures when the exact one has no resources.
			return resourceManager.GetResourceSet(CultureResource, true, true);
		}

		internal void EnsureStringResources()
		{
			// The string set is loaded once and cached, so a later change to CultureResource does
			// not reload it.
			if (this.localResources == null)
			{
				this.localResources = GetResourceSet("CfxStrings", null);
			}
		}

		/// <summary>
		/// Returns true when the license status reports a problem
		/// </summary>
		internal bool HasLicenseError
		{
			get
			{
				// Any nonzero status flag counts as an error.
				return this.license.GetStatusFlags() != LicenseFlags.None;
			}
		}

		internal bool IsSerializing
		{
			get
			{
				// The flag is set by DetachGlobalAttributes and cleared by AttachGlobalAttributes,
				// so it is true only between those calls during serialization.
				return (this.internalFlags & ChartFlags.Serializing) != 0;
			}
		}

		object IAdornmentHost.GetElementInfo(IGraphicsEx g, AdornmentElement e)
		{
			// Only the Title element has info: the text height of the custom top title, or null if
			// there is no such title.
			if (e != AdornmentElement.Title)
			{
				return null;
			}
			Title t = this.GetTitleForElement(e);
			if (t == null)
			{
				return null;
			}
			return t.GetTextHeight(g);
		}

		void IAdornmentHost.SetElementInfo(AdornmentElement e, object value)
		{
			switch (e)
			{
			case AdornmentElement.Chart:
				// Only the Chart element is handled. A Color sets the ambient back color directly,
				// and any other value is cast to ElementColor, which throws InvalidCastException
				// if it is neither.
				if (value is Color)
				{
					this.ambientBackColor.Set((Color)value);
					return;
				}
				this.ambientBackColor.Element = (ElementColor)value;
				break;
			}
		}

		void IAdornmentHost.DrawElement(IGraphicsEx g, AdornmentElement e, ref Rectangle screenRect)
		{
			Title title = this.GetTitleForElement(e);
			if (title == null)
			{
				return;
			}
			// With graphics, the title is drawn into screenRect and flagged to resize. Without
			// graphics, it is only flagged to skip layout. In both cases the frame is told to show
			// it.
			if (g != null)
			{
				MarkPainter painter = new MarkPainter(g);
				title.DrawWithHighlight(painter, null, ref screenRect, true, HighlightState.Normal);
				title.Flags |= TitleFlags.ForceResize;
			}
			else
			{
				title.Flags |= TitleFlags.IgnoreLayout;
			}
			this.frame.AddObjectToShow(title);
		}

		void IAdornmentHost.PaintBackground(ref PaintInfo pi, ref Rectangle rect, DockBorder Borders)
		{
			if (this.frame != null)
			{
				// Nothing is painted until a frame exists.
				ChartUtilities.FillBackground(ref pi, ref rect, this.frame.Background, this.BackColor);
			}
		}

		IFrameAmbient IAdornmentHost.FrameAmbient
		{
			get
			{
				return this;
			}
		}

		private Title GetTitleForElement(AdornmentElement e)
		{
			DockArea dockArea;
			// Maps the Title element to the title with the Custom flag in the top dock area; other
			// elements, or no title collection, give null.
			if (this.titleCollection == null)
			{
				return null;
			}
			if (e != AdornmentElement.Title)
			{
				return null;
			}
			dockArea = DockArea.Top;
			return this.titleCollection.Get(dockArea, TitleFlags.Custom);
		}

		/// <summary>
		/// Deserialization callback (IDeserializationCallback interface)
		/// </summary>
		/// <param name="sender">Deserialization sender.</param>
		void IDeserializationCallback.OnDeserialization(object sender)
		{
			// Global attributes are attached first because the horizontal gallery flag is read
			// from them.
			this.globalAttributes.AttachChart(this);
			this.pageInfo.m_bHorizontal = this.globalAttributes.IsHorizontalGallery();
			((IAmbient)this).ReloadLegendBox();
			AmbientUtils.SetAmbient(this.titleCollection, this);
			AmbientUtils.SetAmbient(this.dataStore, this);
			AmbientUtils.SetAmbient(this.seriesAttributes, this);
			AmbientUtils.SetAmbient(this.pointAttributes, this);
			AmbientUtils.SetAmbient(this.printer, this);
			AmbientUtils.SetAmbient(this.conditionalAttributes, this);
			AmbientUtils.SetAmbient(this.panes, this);
			AmbientUtils.SetAmbient(this.xAxes, this);
			AmbientUtils.SetAmbient(this.grid, this);
			AmbientUtils.SetAmbient(this.legendPanel, this);
			AmbientUtils.SetAmbient(this.toolBar, this);
			AmbientUtils.SetAmbient(this.bottomToolBar, this);
			AmbientUtils.SetAmbient(this.chartMargins, this);
			AmbientUtils.SetAmbient(this.attributes3D, this);
			// Adornment, border and background may be missing after a load, so AttachAdornment
			// skips nulls.
			this.AttachAdornment(this.adornment);
			this.AttachAdornment(this.frame.Border);
			this.AttachAdornment(this.frame.Background);
			if (this.dataSourceConfig != null)
			{
				this.dataSourceConfig.SetChart(this);
			}
			if (this.personalizeSettings != null)
			{
				this.personalizeSettings.SetChart(this);
			}
			// This also clears the Serializing flag and reattaches extensions, which finishes a
			// load.
			this.AttachGlobalAttributes();
			// A nonzero stored compaction factor is applied again to the restored data.
			if (this.dataStore.CompactedBy != 0d)
			{
				this.dataStore.Compact(this.dataStore.CompactedBy);
			}
			this.ApplyDoubleBuffering();
			this.UpdateLayout();
			if (this.conditionalAttributes != null)
			{
				this.conditionalAttributes.Recalculate();
			}
			this.RepaintParts(RepaintFlags.All);
		}

		private void AttachAdornment(IAdornment a)
		{
			if (a != null)
			{
				a.Host = (IAdornmentHost)this;
			}
		}

		#endregion

		#region Serialization

		void IPersistable.Serialize(bool forWriting, IPersistBase persist)
		{
			this.SerializeContent(forWriting, persist);
		}

		private void SerializeContent(bool forWriting, IPersistBase persist)
		{
			// On load Serialize replaces this with the stored build, which later gates the Zoom
			// key and sets FileVersion.
			int build = CurrentFileBuild;
			bool isPartial = (persist.Flags & PersFlags.ForGetParams) != 0;
			// The stream must open with the "CFX7" signature, or loading stops before any state
			// changes.
			if (!persist.Start(this.pageInfo, "CFX7", PersFlags.None))
			{
				throw new FormatException(this.LookupText("InvalidFileFormat"));
			}

			// Layout is held off while the parts are replaced one by one; this counter is
			// decremented near the end, so a throw between here and there, other than the build
			// check below, leaves it raised.
			this.frame.IgnoreLayout += 1;
			// On a partial save, an empty conditional collection is dropped to null and the legend
			// box is reloaded to match.
			if (forWriting && isPartial)
			{
				if (this.conditionalAttributes != null && this.conditionalAttributes.Count == 0)
				{
					this.conditionalAttributes = null;
					((IAmbient)this).ReloadLegendBox();
				}
			}

			// Must come before any section is read or written.
			this.DetachGlobalAttributes();
			FileContents contents = (FileContents)persist.FileContents;

			if (!isPartial)
			{
				persist.Serialize("_Build", ref build, build);
				if (build > CurrentFileBuild)
				{
					// On the version check, layout and attachments are restored before persist is
					// disposed and the exception thrown, which leaves the chart usable.
					this.frame.IgnoreLayout -= 1;
					this.AttachGlobalAttributes();
					((IDisposable)persist).Dispose();
					throw new FormatException(this.LookupText("InvalidFileVersion"));
				}
			}

			persist.Serialize("CodePage", ref this.codePage, 0);
			contents = (FileContents)persist.Serialize(null, (Enum)contents, (Enum)contents);
			// Stores the loaded mask on persist, where the nested objects read during the sections
			// can use it.
			if (!forWriting)
			{
				persist.FileContents = (int)contents;
			}

			if (forWriting)
			{
				// Saving clears the persisted-mask bits and sets Persisted, so those bits are not
				// written with their runtime values.
				this.internalFlags &= (ChartFlags)~PersistedFlagsMask;
				this.internalFlags |= ChartFlags.Persisted;
			}
			ChartFlags flags = (ChartFlags)persist.Serialize("InternalFlags", (Enum)this.internalFlags, (Enum)this.internalFlags);
			if (!forWriting)
			{
				persist.Flags |= (PersFlags)((int)flags & PersistedFlagsMask);
				this.internalFlags = (flags & (ChartFlags)LowFlagsMask) | (this.internalFlags & (ChartFlags)HighFlagsMask);
			}

			// Exposes the build to nested serializers for their own version checks.
			persist.FileVersion = build;

			if ((contents & FileContents.License) != 0 && !isPartial)
			{
				this.SerializeLicense(forWriting, persist);
			}

			if ((contents & FileContents.General) != 0)
			{
				this.smoothing = (SmoothFlags)persist.Serialize("Antialiasing", (Enum)this.smoothing, (Enum)SmoothFlags.All);
				this.templateContents = (FileContents)persist.Serialize("TemplateMask", (Enum)this.templateContents, (Enum)FileContents.Template);
				// Each object section goes through persist.Serialize with a type name and
				// ObjFlags, and takes back the returned instance, which on load may be new.
				this.chartMargins = (Margins)persist.Serialize("Margins", this.chartMargins, "Margins", ObjFlags.Embedded);
				this.attributes3D = (Attributes3D)persist.Serialize("View3D", this.attributes3D, "Attributes3D", ObjFlags.None);
				this.axesStyle = (AxesStyle)persist.Serialize("AxesStyle", (Enum)this.axesStyle, (Enum)AxesStyle.FlatFrame);
				this.SerializeStyleFlags(forWriting, persist, isPartial);
				persist.Serialize("ToolTipFormat", ref this.templateSource);
				this.personalizeSettings = (PersonalizeAttributes)persist.Serialize("Personalize", this.personalizeSettings, "PersonalizeAttributes", ObjFlags.None);
				if (!isPartial)
				{
					this.SerializeStringTable(forWriting, persist);
				}
				this.ambientCulture.Serialize("Culture", forWriting, persist);
				this.highlightAttributes = (HighlightAttributes)persist.Serialize("Highlight", this.highlightAttributes, "HighlightAttributes", ObjFlags.Reuse);
			}

			if ((contents & FileContents.ColorsAndStyles) != 0)
			{
				this.ambientBackColor.Serialize("BackColor", persist);
				this.ambientColorAccent.Serialize("PlotAreaColor", persist);
				this.ambientColorBorder.Serialize("ForeColor", persist);
				persist.Serialize("PageColor", ref this.defaultColor);
				this.adornment = (IAdornment)persist.Serialize("InsideBackObject", this.adornment, null, ObjFlags.ObjRef);
			}

			if ((contents & FileContents.Fonts) != 0)
			{
				persist.Serialize("Font", ref this.chartFont);
			}

			// Data is only in full passes. On load the active values point at the restored store
			// and random data is attached to it; page info is reset in both directions.
			if ((contents & FileContents.Data) != 0 && !isPartial)
			{
				this.dataStore = (DataValues)persist.Serialize("Data", this.dataStore, "DataValues", ObjFlags.None);
				this.randomData = (RandomData)persist.Serialize("RandomData", this.randomData, "RandomData", ObjFlags.None);
				if (!forWriting)
				{
					this.activeDataValues = this.dataStore;
					if (this.randomData != null)
					{
						this.randomData.Attach(this.dataStore);
					}
				}
				this.pageInfo.Reset();
			}

			// Panes and X axes are serialized whatever the mask says, reusing existing instances.
			this.panes = (PaneCollection)persist.Serialize("Panes", this.panes, "PaneCollection", ObjFlags.SkipInit | ObjFlags.Reuse);
			this.xAxes = (AxisXCollection)persist.Serialize("AxesX", this.xAxes, "AxisXCollection", ObjFlags.SkipInit | ObjFlags.Reuse);

			// Streams of build 0 or 1 skip the Zoom key.
			if ((contents & FileContents.ScrollZoomInfo) != 0 && build >= 2)
			{
				persist.Serialize("Zoom", ref this.hasPendingLayout, false);
			}

			this.conditionalAttributes = (ConditionalAttributesCollection)persist.Serialize("ConditionalAttributes", this.conditionalAttributes, "ConditionalAttributesCollection", ObjFlags.SkipInit);

			// A full load (not set-params) disposes and reinitializes the global attributes, so
			// the stored values start from defaults. A set-params load layers them over the
			// current values.
			if (!forWriting && (persist.Flags & PersFlags.ForSetParams) == 0)
			{
				ChartUtilities.DisposeObject(this.globalAttributes);
				this.globalAttributes.InitializeAttributes((IAmbient)this);
			}
			this.globalAttributes = (GlobalAttributes)persist.Serialize("AllSeries", this.globalAttributes, "GlobalAttributes", ObjFlags.None);

			if ((contents & FileContents.SeriesAttributes) != 0)
			{
				// On load a series collection is created and synced to the active data only if the
				// stream has a series entry.
				if (!forWriting && this.seriesAttributes == null && persist.CanSerialize("series"))
				{
					this.seriesAttributes = new SeriesAttributesCollection((IAmbient)this);
					this.seriesAttributes.SyncWithData((IData)this.activeDataValues);
				}
				this.seriesAttributes = (SeriesAttributesCollection)persist.Serialize("Series", this.seriesAttributes, "SeriesAttributesCollection", ObjFlags.SkipInit);
			}

			if ((contents & FileContents.PerPointAttributes) != 0)
			{
				// When conditional attributes are present, per-point attributes are not written,
				// and a load clears them.
				if (this.conditionalAttributes != null && this.conditionalAttributes.Count != 0)
				{
					if (!forWriting)
					{
						this.pointAttributes = null;
					}
				}
				else
				{
					if (!forWriting && this.pointAttributes == null && persist.CanSerialize("Points"))
					{
						this.pointAttributes = new PointAttributesCollection((IAmbient)this);
					}
					this.pointAttributes = (PointAttributesCollection)persist.Serialize("Points", this.pointAttributes, "PointAttributesCollection", ObjFlags.SkipInit);
				}
			}

			if ((contents & FileContents.Titles) != 0)
			{
				this.titleCollection = (TitleCollection)persist.Serialize("Titles", this.titleCollection, "TitleCollection", ObjFlags.SkipInit);
			}

			if ((contents & FileContents.ColorsAndStyles) != 0)
			{
				this.SerializePalette(forWriting, persist, isPartial);
			}

			if ((contents & FileContents.PrinterInfo) != 0)
			{
				this.printer = (Printer)persist.Serialize("Printer", this.printer, "Printer", ObjFlags.None);
			}

			if ((contents & FileContents.Extensions) != 0)
			{
				// The ReuseExtensions bit tells extension loading to reuse the existing instances.
				this.SerializeExtensions(forWriting, persist, (contents & FileContents.ReuseExtensions) != 0);
			}

			if ((contents & FileContents.DockableBars) != 0)
			{
				this.SerializeComponents(forWriting, persist, isPartial);
			}

			if ((contents & FileContents.DataBind) != 0)
			{
				this.dataSourceConfig = (DataSourceSettings)persist.Serialize("DataSourceSettings", this.dataSourceConfig, "DataSourceSettings", ObjFlags.None);
			}

			// Ends the layout hold and disposes persist in both directions.
			this.frame.IgnoreLayout -= 1;
			((IDisposable)persist).Dispose();

			// A save reattaches here directly; a load reattaches through OnDeserialization, which
			// also repaints everything.
			if (forWriting)
			{
				this.AttachGlobalAttributes();
				return;
			}

			((IDeserializationCallback)this).OnDeserialization(null);
			// Partial loads, and loads without the Scale bit, get an extra repaint request.
			if (isPartial || (contents & FileContents.Scale) == 0)
			{
				this.RepaintParts(RepaintFlags.Repaint);
			}
		}

		private void DetachGlobalAttributes()
		{
			this.internalFlags |= ChartFlags.Serializing;
			// The gallery is deactivated while parts are swapped, so the old parts do not react to
			// the half-loaded state.
			this.globalAttributes.ActivateCurrentGallery(false);
			if (this.extensions != null)
			{
				this.extensions.AttachToChart(null);
			}
		}

		private void AttachGlobalAttributes()
		{
			this.internalFlags &= ~ChartFlags.Serializing;
			// Reattaches in reverse order of detaching: extensions first, then the gallery is
			// activated.
			if (this.extensions != null)
			{
				this.extensions.AttachToChart(this);
			}
			this.globalAttributes.ActivateCurrentGallery(true);
		}

		private void SerializeLicense(bool forWriting, IPersistBase persist)
		{
			// Passes the license key, then the status flags with None as their default.
			string licensekey = this.license.LicenseKey;
			persist.Serialize("", ref licensekey);
			LicenseFlags licenseStatus = this.license.GetStatusFlags();
			licenseStatus = (LicenseFlags)persist.Serialize("", (Enum)licenseStatus, (Enum)LicenseFlags.None);
		}

		#endregion
	}
}
