/*
 * Hosts the Chart control's core setup, teardown, licensing, command routing, painting and layout
 * helpers. Shared static state (the resource manager, resource set and default palette) is created
 * lazily under a lock with a second null check inside it, so every chart instance reuses one copy.
 * InitializeChart builds the per-instance sub-objects in an order where later steps read earlier
 * ones, and DisposeResources releases them again. Painting and layout are driven by bit flags:
 * BeginPaintBar may temporarily stretch the chart rectangle, and CalculateChartRect acts only on
 * the pending-update bits held by chartLayout. Series lookups try the per-series collection first
 * and fall back to globalAttributes.
 */
using System;
using System.Collections;
using System.ComponentModel;
using System.Diagnostics;
using System.Drawing;
using System.Globalization;
using System.Media;
using System.Resources;
using System.Runtime.Serialization;
using System.Security;
using System.Windows.Forms;
using ChartFX.WinForms;
using ChartFX.WinForms.Internal;

namespace ChartFX.WinForms
{
	/// <summary>
	/// Implements the .Net control Chart FX.
	/// </summary>
	[Serializable]
	[DefaultProperty ("AllSeries")]
	[Designer ("ChartFX.Designer.WinFormsDesigner,ChartFX.Designer, Version=7.0.4962.20724")]
	[LicenseProvider (typeof (ChartLicenseProvider))]
	public partial class Chart : Control, IDeserializationCallback, IFrameClient, IAdornmentHost, IContainerX, IDualData, IDataAmbient, IPaintDCHost, IPersistable, ISerializable, ISupportInitialize, IChartCompatible
	{
		internal const int DefaultMargin = 10;
		private const int DefaultPadding = 15;
		internal const int DefaultWidth = 375;
		internal const int DefaultHeight = 250;
		/// <summary>
		/// InitializeChart activates Gallery.Lines directly and does not read this constant.
		/// </summary>
		internal const Gallery InitialGallery = Gallery.Gantt;
		internal const string DefaultMaskKey = "Mask.Default";
		internal const int DirtyFlagMask = 8388608;
		public const double Hidden = 1e+108;
		[DebuggerBrowsable (DebuggerBrowsableState.Never)]
		[EditorBrowsable (EditorBrowsableState.Never)]
		public const Gallery DefaultGallery = Gallery.Lines;
		internal const ChartFlags DefaultLicenseKind = ChartFlags.b;
		internal const string DesignerAssemblyName = "ChartFX.Designer, Version=7.0.4962.20724";

		/// <summary>
		/// InitializeChart points this and activeDataValues at the same DataValues instance.
		/// </summary>
		private DataValues dataStore;
		private DataValues activeDataValues;
		private DataSourceSettings dataSourceConfig;
		private Margins chartMargins;
		private ChartLayout chartLayout;
		private ChartStyles extraStyles;
		private AllowChanges allowChanges;
		private SmoothFlags smoothing;
		private bool hasPendingLayout;
		private AmbientColor ambientBackColor;
		private AmbientColor ambientColorAccent;
		private AmbientColor ambientColorBorder;
		private Color defaultColor;
		private ChartFX.WinForms.Internal.Palette activePalette;
		private AxesStyle axesStyle;
		/// <summary>
		/// Bit set that DisposeResources, AddDockableBar and SetChartFont use for
		/// ChartFlags.SkipPostAdd, ChartFlags.Disposing and ChartFlags.FontSupplied.
		/// </summary>
		private ChartFlags internalFlags;
		private string templateSource;
		private FileContents contentsMode;
		private FileContents templateContents;
		private AmbientCulture ambientCulture;
		private Attributes3D attributes3D;
		private LicenseInfo license;
		/// <summary>
		/// Filled once by InitializeResources and shared by all charts; GetResourceValue reads
		/// resourceSet, so InitializeResources must run first.
		/// </summary>
		private static ResourceManager resourceManager;
		private static ResourceSet resourceSet;
		private ResourceSet localResources;
		private IAdornment adornment;
		private AxisXCollection xAxes;
		private GlobalAttributes globalAttributes;
		private SeriesAttributesCollection seriesAttributes;
		private PointAttributesCollection pointAttributes;
		private TitleCollection titleCollection;
		private PaneCollection panes;
		private HighlightAttributes highlightAttributes;
		private ConditionalAttributesCollection conditionalAttributes;
		private RandomData randomData;
		private PersonalizeAttributes personalizeSettings;
		private ExtensionCollection extensions;
		private Printer printer;
		private Font chartFont;
		private LegendBox legendPanel;
		private DataGrid grid;
		private IFrame frame;
		private CommandCollection commands;
		private ToolBar toolBar;
		private ToolBar bottomToolBar;
		/// <summary>
		/// Created on first use by EnsureCommandBridge; RequestRepaint does nothing while it is
		/// null.
		/// </summary>
		private ChartCommandHandler commandBridge;
		private string[] paletteNames;
		private Hashtable propertyBag;
		private int codePage;
		private ChartState extraState;
		/// <summary>
		/// One instance for the whole process, created by DefaultPalette and assigned to every
		/// chart's activePalette.
		/// </summary>
		private static ChartFX.WinForms.Internal.Palette sharedDefaultPalette;
		private static string[] schemeNames;
		private ILegendItemCollection[] legendItemCollections;
		private CustomPaintEventHandler customPaintHandler;
		private CustomPaintEventHandler customPaintOverlayHandler;
		private AxisLabelEventHandler axisLabelHandler;
		private PointLabelEventHandler pointLabelHandler;
		private PaintMarkerEventHandler paintMarkerHandler;
		private PaintMarkerEventHandler paintMarkerOverlayHandler;
		private ConditionalAttributesEventHandler conditionalAttributesHandler;
		private CommandUIEventHandler commandUiHandler;
		private CommandUIEventHandler commandUiSecondaryHandler;
		private ChangedByUserEventHandler changedByUserHandler;
		private AxisEventHandler axisHandler;
		private EventHandler layoutHandler;
		private UserZoomingEventHandler userZoomingHandler;
		private EventHandler invalidatedHandler;
		private int initializingDepth;
		private ChartSurface drawSurface;
		private Size exportSize;
		private bool highlightLocked;
		private Control parentControl;
		private EventHandler loadedHandler;
		internal static PointAttributes linePointAttributes;
		internal static PointAttributes barPointAttributes;
		internal static PointAttributes areaPointAttributes;
		internal static PointAttributes defaultPointAttributes;
		private ProcessUrlEventHandler processUrlHandler;
		private HitTestEventHandler hitTestHandler;
		private HitTestEventHandler hitTestOverlayHandler;
		private HitTestEventHandler hitTestLegendHandler;
		private HitTestEventHandler hitTestDataHandler;
		private HitTestEventHandler hitTestTitleHandler;
		private GetTipEventHandler getTipHandler;
		private PointLabelEventHandler pointLabelOverlayHandler;

		[EditorBrowsable (EditorBrowsableState.Never)]
		public static IFrame CreateFrame (IFrameClient client)
		{
			DockableFrame dockableFrame = new DockableFrame (client);
			return dockableFrame;
		}

		/// <summary>
		/// Uses a null check before the lock and again inside it, so only the first caller builds
		/// the manager. For the namespace ChartFX.WinForms the base name is "Res.ChartFX.WinForms".
		/// resourceManager is assigned last, so callers that skip the lock on a non-null manager
		/// see it only after resourceSet and LicenseHelper have been set.
		/// </summary>
		internal static void InitializeResources ()
		{
			if (resourceManager == null)
			{
				lock (syncRoot)
				{
					if (resourceManager == null)
					{
						string namespaceName = typeof (Chart).Namespace;
						ResourceManager manager = GetResourceManager ("Res." + namespaceName, null);
						resourceSet = manager.GetResourceSet (CultureInfo.InvariantCulture, true, true);
						LicenseHelper.SetResourceSet (resourceSet);
						resourceManager = manager;
					}
				}
			}
		}

		internal static object GetResourceValue (string name, bool ignoreCase)
		{
			return ChartUtilities.GetResource (resourceSet, name, ignoreCase);
		}

		/// <summary>
		/// Uses the same lock and double null check as InitializeResources, so every chart shares
		/// one "Default" palette.
		/// </summary>
		private static ChartFX.WinForms.Internal.Palette DefaultPalette
		{
			get
			{
				if (sharedDefaultPalette == null)
				{
					lock (syncRoot)
					{
						if (sharedDefaultPalette == null)
						{
							sharedDefaultPalette = new ChartFX.WinForms.Internal.Palette ("Default");
						}
					}
				}
				return sharedDefaultPalette;
			}
		}

		/// <summary>
		/// Order matters here. chartLayout must exist before SetChartStyles writes its style mask,
		/// and globalAttributes must exist before ActivateGallery. The DataValues store must be
		/// created before chartLayout.TakeData runs.
		/// </summary>
		internal void InitializeChart ()
		{
			chartMargins = new Margins (this);
			frame = new DockableFrame (this);
			attributes3D = new Attributes3D (this);
			chartLayout = new ChartLayout (this);
			contentsMode = FileContents.Default;
			templateContents = FileContents.Template;
			panes = new PaneCollection ((IAmbient)this);
			xAxes = new AxisXCollection (this);
			globalAttributes = new GlobalAttributes (this);
			globalAttributes.ActivateGallery (Gallery.Lines, 1, null, null, true);
			activePalette = DefaultPalette;
			allowChanges = AllowChanges.Default;
			SetChartStyles (ChartStyles.Default);
			smoothing = SmoothFlags.AntiAlias | SmoothFlags.HighQuality | SmoothFlags.Fast;
			// Both fields refer to one store, so changes made through activeDataValues are visible
			// through dataStore until one of them is reassigned.
			activeDataValues = dataStore = new DataValues (this);
			chartLayout.TakeData ();
			axesStyle = AxesStyle.FlatFrame;
			chartFont = null;
			highlightAttributes = new HighlightAttributes (this);
			personalizeSettings = new PersonalizeAttributes (this);
			InitializeDrawSurface ();
			ambientBackColor = new AmbientColor (ElementColor.Background);
			ambientColorAccent = new AmbientColor (ElementColor.Chart);
			ambientColorBorder = new AmbientColor (ElementColor.ChartForeground);
			ambientCulture = default (AmbientCulture);
			ApplyDefaultBorder ();
			ApplyDefaultBackground ();
			LegendBox.Visible = true;
		}

		private void DisposeResources ()
		{
			// These flags are set before anything is released. AddDockableBar checks ChartFlags.SkipPostAdd
			// and skips PostAdd, so bars added during teardown are not post-processed.
			internalFlags |= ChartFlags.SkipPostAdd | ChartFlags.Disposing;
			if (localResources != null)
			{
				localResources.Dispose ();
				localResources = null;
			}
			// The second argument is true only while ChartFlags.FontSupplied is clear, and SetChartFont keeps
			// that flag in step with whether a font was supplied.
			ChartUtilities.ReleaseFont (ref chartFont, (internalFlags & ChartFlags.FontSupplied) == 0);
			if (globalAttributes != null)
			{
				((IDisposable)globalAttributes).Dispose ();
			}
			if (frame != null)
			{
				frame.Dispose ();
			}
			if (adornment != null)
			{
				((IDisposable)adornment).Dispose ();
				adornment = null;
			}
			ApplyChangeFlags (ChartDefaults.All);
			// The 3D engine is disposed only if layout created one.
			if (chartLayout.m_engine3D != null)
			{
				((IDisposable)chartLayout.m_engine3D).Dispose ();
			}
			((IDisposable)xAxes).Dispose ();
			((IDisposable)panes).Dispose ();
			ChartUtilities.DisposeObject (toolBar);
			ChartUtilities.DisposeObject (bottomToolBar);
			ChartUtilities.DisposeObject (legendPanel);
			ChartUtilities.DisposeObject (grid);
			ChartUtilities.DisposeObject (highlightAttributes);
			ChartUtilities.DisposeObject (printer);
		}

		[EditorBrowsable (EditorBrowsableState.Never)]
		public static void SetLicenseString (string licenseString)
		{
			InitializeResources ();
			if (licenseString == null)
			{
				ChartLicenseProvider.SharedLicense = null;
				return;
			}
			LicenseInfo sharedLicense = ChartLicenseProvider.SharedLicense;
			if (sharedLicense == null)
			{
				sharedLicense = new LicenseInfo (typeof (Chart));
				sharedLicense.SetLicenseKey (licenseString);
				ChartLicenseProvider.SharedLicense = sharedLicense;
			}
		}

		/// <summary>
		/// The key and the OR-ed feature flags are always applied. The trial handling below runs
		/// only at design time and only while the global trial check is active. If CheckUsageLimit
		/// returns true, the trial check is switched off for all instances; otherwise the license's
		/// lock is cleared.
		/// </summary>
		private static void ApplyLicenseKey (LicenseInfo licenseInfo, string key, LicenseFlags flags)
		{
			licenseInfo.SetLicenseKey (key);
			licenseInfo.SetFeatureFlags (licenseInfo.GetFeatureFlags () | flags);
			if (!licenseInfo.IsDesignTime ())
			{
				return;
			}
			if (!LicenseInfo.GetTrialCheckActive ())
			{
				return;
			}
			if (licenseInfo.CheckUsageLimit ())
			{
				LicenseInfo.SetTrialCheckActive (false);
				return;
			}
			licenseInfo.ClearLocked ();
		}

		internal LicenseInfo License
		{
			get
			{
				return license;
			}
		}

		internal IFrame Frame
		{
			get
			{
				return frame;
			}
		}

		internal void SetChartFont (Font font)
		{
			// The previous font goes through ChartUtilities.ReleaseFont before being replaced. Passing the
			// same instance again skips that step.
			if (chartFont != font)
			{
				ChartUtilities.ReleaseFont (ref chartFont, (internalFlags & ChartFlags.FontSupplied) == 0);
			}
			// ChartFlags.FontSupplied records whether a font was supplied; null clears both the font and the
			// flag.
			if (font == null)
			{
				chartFont = null;
				internalFlags &= ~ChartFlags.FontSupplied;
			}
			else
			{
				chartFont = font;
				internalFlags |= ChartFlags.FontSupplied;
			}
			// This runs even when the same font instance is passed again, so any call forces a
			// rescale, relayout and series repaint.
			RepaintParts (RepaintFlags.AllScales | RepaintFlags.Scale | RepaintFlags.Layout | RepaintFlags.Series);
		}

		/// <summary>
		/// A newly created bridge is always attached, whatever the caller passes. When a bridge
		/// already exists, attach=false leaves it as it is; HandleCommand relies on this.
		/// </summary>
		internal void EnsureCommandBridge (bool attach)
		{
			if (commandBridge == null)
			{
				commandBridge = new ChartCommandHandler ();
				attach = true;
			}
			if (attach)
			{
				commandBridge.Attach (this);
			}
		}

		/// <summary>
		/// On first creation both rebuild flags are forced true, so the commands are loaded at
		/// least once. Later calls reload only when rebuild is requested.
		/// </summary>
		internal void EnsureCommandCollection (bool rebuild, bool rebuildItems, bool refreshBars)
		{
			if (commands == null)
			{
				commands = new CommandCollection ();
				rebuild = true;
				rebuildItems = true;
			}
			if (rebuild)
			{
				ChartCommandRenderer.LoadCommands (this, rebuildItems, refreshBars);
			}
		}

		/// <summary>
		/// Despite its name, this only forwards the flags to the command bridge so that command
		/// states refresh. It does not invalidate the control.
		/// </summary>
		internal void RequestRepaint (RepaintFlags flags)
		{
			if (commandBridge != null)
			{
				commandBridge.UpdateCommandStates (flags);
			}
		}

		internal void HandleCommand (object sender, CommandsEventArgs e)
		{
			EnsureCommandBridge (false);
			commandBridge.OnCommandEvent2 (sender, e);
		}

		/// <summary>
		/// Commands 29481 to 29500 map to galleries 1 to 20; for example 29483 becomes (Gallery)3.
		/// Any other value is cast to Gallery directly. With series -1 the global attributes are
		/// passed on without assigning their Gallery property; a specific series has its Gallery
		/// set before the change is applied.
		/// </summary>
		internal void SetSeriesGallery (int series, int command)
		{
			Gallery gallery;
			if (command < 29481 || command > 29500)
			{
				gallery = (Gallery)command;
			}
			else
			{
				gallery = (Gallery)(command - 29481 + 1);
			}
			SeriesAttributes attributes;
			if (series == -1)
			{
				attributes = globalAttributes;
			}
			else
			{
				attributes = Series[series];
				attributes.Gallery = gallery;
			}
			if (!globalAttributes.ApplyGalleryChange (attributes, gallery, true))
			{
				RequestRepaint ((RepaintFlags)131072);
				try
				{
					// A SecurityException from the beep is swallowed, so a rejected gallery change
					// under restricted permissions still returns normally.
					SystemSounds.Beep.Play ();
				}
				catch (SecurityException)
				{
				}
			}
		}

		private void AddDockableBar (IDockableBar bar)
		{
			frame.Add (bar, IsDesignMode);
			// When the chart style lacks DoubleBuffer, each added bar is told to turn its double
			// buffering off, so bars follow the chart's setting.
			if ((extraStyles & ChartStyles.DoubleBuffer) == 0)
			{
				bar.BarEvent (BarEvent.SetDoubleBuffer, false);
			}
			if ((internalFlags & ChartFlags.SkipPostAdd) == 0)
			{
				frame.PostAdd (bar);
			}
		}

		/// <summary>
		/// Bit 2 lets PaintX extensions paint the background with the graphics, control rectangle,
		/// printing state and the two log values. If bit 8 is also set and the frame has a full
		/// border, bit 128 is added. The full-paint mode applies only when bit 65536 is set and bit
		/// 131072 is clear.
		/// </summary>
		internal MarkPainter BeginPaintBar (PaintBar paint, IGraphicsEx gx)
		{
			if (((int)paint & 2) != 0)
			{
				if (extensions != null)
				{
					object[] args = new object[5];
					args[0] = gx;
					args[1] = (Rectangle)chartLayout.m_rcControl;
					args[2] = chartLayout.IsPrinting;
					args[3] = chartLayout.m_nLogX;
					args[4] = chartLayout.m_nLogY;
					extensions.InvokeExtensionMethod (ExtensionKind.PaintX, IPaintXMethod.PaintBackground, args);
				}
				if (((int)paint & 8) != 0 && frame.FullBorder)
				{
					paint |= (PaintBar)128;
				}
			}
			MarkPainter painter = new MarkPainter (this, false, true);
			if (((int)paint & 196608) == 65536)
			{
				painter.m_fullPaint = true;
			}
			RECT savedChartRect = chartLayout.m_rcChart;
			if (painter.m_fullPaint)
			{
				Axis axis = this.AxisX;
				// The extent covers the whole validated axis range. For example, with min 0, max
				// 100 and 5 pixels per unit, the extent is 500, so the chart rectangle becomes 500
				// pixels wide or tall.
				int extent = (int)((axis.ValidatedMax - axis.ValidatedMin) * axis.PixelsPerUnit);
				if (axis.IsHorizontal (chartLayout))
				{
					chartLayout.m_rcChart.right = chartLayout.m_rcChart.left + extent;
				}
				else
				{
					chartLayout.m_rcChart.bottom = chartLayout.m_rcChart.top + extent;
				}
				chartLayout.LayOutAxesAgain ();
			}
			painter.m_wPaintBar = paint;
			painter.m_gx = gx;
			currentPainter = painter;
			int paintResult;
			painter.PaintChart (frame, paint, out paintResult);
			if (painter.m_fullPaint)
			{
				// The rectangle stretched above is put back after painting, so later layout sees
				// the normal size.
				chartLayout.m_rcChart = savedChartRect;
			}
			return painter;
		}

		/// <summary>
		/// Returns at once while the frame's IgnoreLayout count is positive. If no graphics is
		/// supplied, a temporary one is created and disposed at the end. Pending bit 4096 triggers
		/// RecalcLayout, which runs before bit 16 triggers LayOut. An empty rectangle is replaced
		/// by the client rectangle, and the rectangle actually used is returned through rect.
		/// </summary>
		private void CalculateChartRect (IGraphicsEx gx, bool printing, ref Rectangle rect)
		{
			if (frame.IgnoreLayout > 0)
			{
				return;
			}
			bool disposeGraphics = false;
			if (gx == null)
			{
				gx = ChartUtilities.CreateGraphics (this);
				disposeGraphics = true;
			}
			if (((int)chartLayout.m_pendingUpdates & 4096) != 0)
			{
				RecalcLayout (gx, false);
			}
			if (((int)chartLayout.m_pendingUpdates & 16) != 0)
			{
				if (rect.IsEmpty)
				{
					rect = GetClientRectangle ();
				}
				chartLayout.LayOut (gx, printing, ref rect);
			}
			if (disposeGraphics)
			{
				((IDisposable)gx).Dispose ();
			}
		}

		/// <summary>
		/// Passing an empty rectangle makes CalculateChartRect lay out against the client rectangle
		/// with the current printing state.
		/// </summary>
		private void CalculateEmptyChartRect ()
		{
			Rectangle rect = Rectangle.Empty;
			CalculateChartRect (null, chartLayout.IsPrinting, ref rect);
		}

		private void CalculateChartRectWith (IGraphicsEx gx, bool printing)
		{
			Rectangle rect = Rectangle.Empty;
			CalculateChartRect (gx, printing, ref rect);
		}

		/// <summary>
		/// extraStyles and chartLayout.m_chartStyleMask are kept identical; both this method and
		/// SetChartStyleFlag write both values.
		/// </summary>
		private void SetChartStyles (ChartStyles styles)
		{
			extraStyles = styles;
			chartLayout.m_chartStyleMask = styles;
		}

		private void SetChartStyleFlag (ChartStyles style, bool value)
		{
			if (value)
			{
				extraStyles |= style;
			}
			else
			{
				extraStyles &= ~style;
			}
			chartLayout.m_chartStyleMask = extraStyles;
		}

		internal bool HasChartStyle (ChartStyles style)
		{
			return (extraStyles & style) != 0;
		}

		/// <summary>
		/// Returns true if any bit of a combined change value is allowed, not only when all of them
		/// are.
		/// </summary>
		internal bool IsChangeAllowed (AllowChanges change)
		{
			return (allowChanges & change) != 0;
		}

		/// <summary>
		/// Index -1 returns the global attributes. Otherwise the per-series collection is tried
		/// first, and an index without its own entry falls back to
		/// globalAttributes.GetSeriesAttributes.
		/// </summary>
		internal SeriesAttributes GetSeriesAttributes (int index)
		{
			if (index == -1)
			{
				return globalAttributes;
			}
			SeriesAttributes attributes = null;
			if (seriesAttributes != null)
			{
				attributes = seriesAttributes.GetSeriesAt (index);
			}
			if (attributes == null)
			{
				attributes = globalAttributes.GetSeriesAttributes (index);
			}
			return attributes;
		}

		/// <summary>
		/// In the multi-gallery case, series are walked in groups whose size comes from
		/// NumSeriesPaint when that is an int, or from GetNumSeries otherwise. With group sizes 1
		/// and 3, series 2 gives first 1 and count 3. An index past every group leaves first -1 and
		/// count 1.
		/// </summary>
		internal void GetSeriesRange (int series, out int first, out int count)
		{
			if (globalAttributes.HasMultiFlag (MultiFlag.Gallery) && HasMultiMask ())
			{
				count = 1;
				first = -1;
				int start = 0;
				while (start < chartLayout.m_seriesCount)
				{
					SeriesAttributes attributes = Series[start];
					IGalleryType galleryType = attributes.GalleryType;
					int galleryIndex = attributes.GalleryIndex;
					object value = galleryType.GetAttr (galleryIndex, GalleryAttribute.NumSeriesPaint, null, null);
					int groupSize;
					if (value is int)
					{
						groupSize = (int)value;
					}
					else
					{
						groupSize = galleryType.GetNumSeries (galleryIndex);
					}
					if (start + groupSize > series)
					{
						count = groupSize;
						first = start;
						return;
					}
					start += groupSize;
				}
				return;
			}
			SeriesAttributes source = globalAttributes;
			if (seriesAttributes != null)
			{
				source = seriesAttributes.GetSeriesAt (series);
			}
			if (source == null)
			{
				source = globalAttributes.GetSeriesAttributes (series);
			}
			count = source.RequiredSeries;
			if (count == 1)
			{
				first = series;
				return;
			}
			// Rounds down to the start of the group; for example series 5 with RequiredSeries 2
			// gives first 4.
			first = series / count * count;
		}

		/// <summary>
		/// Prefixes the name with the namespace of ChartResources and a dot.
		/// </summary>
		internal static string GetResourceName (string name)
		{
			return typeof (ChartResources).Namespace + "." + name;
		}
	}
}
