using System;
using System.Collections;
using System.ComponentModel;
using System.Drawing;
using System.Drawing.Imaging;
using System.Globalization;
using System.IO;
using System.Text;
using System.Windows.Forms;
using ChartFX.WinForms.Internal;

namespace ChartFX.WinForms
{
	// The members of the chart that its own files and its parts use and that none of its files
	// holds: the settings behind its properties, the update batching, zoom, resources, export and
	// import.
	public partial class Chart
	{
		private MarkPainter currentPainter;
		private IAttributesProvider attributeProvider;
		private int updateDepth;

		// Mask of the chart styles stored under "CrossHairs" and "ContextMenus" (SerializeStyleFlags).
		private const ChartStyles CrosshairsStyle = (ChartStyles)65536;
		private const ChartStyles ContextMenusStyle = (ChartStyles)262144;

		/// <summary>The layout of the chart, as the serialization and deserialization code names it.</summary>
		private ChartLayout pageInfo
		{
			get { return chartLayout; }
		}

		/// <summary>The layout of the chart, as the input and paint handlers name it.</summary>
		private ChartLayout layout
		{
			get { return chartLayout; }
		}

		/// <summary>True once the user changed the chart; Template and the personalization save only then.</summary>
		internal bool Dirty
		{
			get { return (internalFlags & (ChartFlags)DirtyFlagMask) != 0; }
			set
			{
				if (value)
					internalFlags |= (ChartFlags)DirtyFlagMask;
				else
					internalFlags &= ~(ChartFlags)DirtyFlagMask;
			}
		}

		internal SeriesAttributes GetSeriesInfo(int series)
		{
			return GetSeriesAttributes(series);
		}

		internal bool HasSeriesAttributes()
		{
			return seriesAttributes != null;
		}

		/// <summary>Replaces a text of the chart's string table.</summary>
		internal void SetMessageText(string key, string text)
		{
			if (propertyBag == null)
				propertyBag = new Hashtable();
			propertyBag[key] = text;
			RepaintParts(RepaintFlags.Chart);
		}

		private void FinishInitialization()
		{
			EnsureCommandCollection(false, false, false);
			EnsureCommandBridge(false);
			ApplyDoubleBuffering();
			RepaintParts(RepaintFlags.Initialize);
		}

		/// <summary>
		/// A feature key of kind L binds the chart to the licence of this machine: the chart takes
		/// (a copy of) its licence again through the licence's usage check.
		/// </summary>
		private void ApplyLocalLicense(bool copy, bool locked, bool repaint)
		{
			license = license.GetLicenseCopy(copy, locked);
			if (repaint)
				RepaintParts(RepaintFlags.All);
		}

		/// <summary>Repaints every part after the licence dialog unlocked the chart.</summary>
		internal void bo()
		{
			RepaintParts(RepaintFlags.All);
		}

		#region Updates

		/// <summary>Holds off the repainting of the chart until the matching EndUpdate.</summary>
		public void BeginUpdate()
		{
			if (updateDepth++ == 0)
				internalFlags |= ChartFlags.NoRepaint;
		}

		/// <summary>Ends a BeginUpdate: the repaints asked for meanwhile are done at once.</summary>
		public void EndUpdate()
		{
			if (updateDepth == 0)
				return;
			if (--updateDepth == 0)
			{
				internalFlags &= ~ChartFlags.NoRepaint;
				RepaintParts(chartLayout.m_pendingUpdates | RepaintFlags.Chart);
			}
		}

		/// <summary>Recalculates the scale of every axis from the data.</summary>
		public void RecalculateScale()
		{
			dataStore.RecalculateScale();
		}

		#endregion

		#region Properties

		/// <summary>The settings of the data added while the chart shows real-time data.</summary>
		[Browsable(false)]
		public RealTimeSettings RealTime
		{
			get { return dataStore.RealTime; }
		}

		/// <summary>The mask of the tooltips shown over the data points; null for the default mask.</summary>
		[DefaultValue(null)]
		public string ToolTipFormat
		{
			get { return templateSource; }
			set { templateSource = value; }
		}

		/// <summary>The name of the palette the chart takes its colours from.</summary>
		[DefaultValue(ChartFX.WinForms.Internal.Palette.DefaultPaletteName)]
		public string Palette
		{
			get { return activePalette.Name; }
			set
			{
				activePalette = string.IsNullOrEmpty(value) ? DefaultPalette : new ChartFX.WinForms.Internal.Palette(value);
				BackColor = ambientBackColor.Get(this);
				RepaintParts(RepaintFlags.All);
			}
		}

		public Color PlotAreaColor
		{
			get { return ambientColorAccent.Get(this); }
			set
			{
				ambientColorAccent.Set(value);
				RepaintParts(RepaintFlags.All);
			}
		}

		/// <summary>The colour behind the chart's border; empty for that of the parent.</summary>
		public Color PageColor
		{
			get { return defaultColor.IsEmpty ? DefaultPageColor : defaultColor; }
			set
			{
				defaultColor = value;
				RepaintParts(RepaintFlags.Outer);
			}
		}

		public IAdornment Border
		{
			get { return frame.Border; }
			set
			{
				SetBorder(value);
				RepaintParts(RepaintFlags.Outer | RepaintFlags.Layout);
			}
		}

		public IAdornment Background
		{
			get { return frame.Background; }
			set { SetBackground(value); }
		}

		/// <summary>The background painted inside the plot area; null for the plot area colour.</summary>
		public IAdornment PlotAreaBackground
		{
			get { return adornment; }
			set
			{
				adornment = value;
				AttachAdornment(adornment);
				RepaintParts(RepaintFlags.Chart);
			}
		}

		/// <summary>True while dragging the mouse over the plot area zooms into the rectangle dragged.</summary>
		[DefaultValue(false)]
		public bool Zoom
		{
			get { return hasPendingLayout; }
			set
			{
				hasPendingLayout = value;
				// Leaving zoom mode brings every axis back to its whole scale.
				if (!value)
				{
					foreach (Axis axis in GetAllAxes(true))
					{
						if (axis != null)
							axis.ZoomOff();
					}
				}
				RequestRepaint(RepaintFlags.Chart);
				RepaintParts(RepaintFlags.Chart);
			}
		}

		/// <summary>Zooms every axis into its middle so that the chart shows at the given percentage.</summary>
		internal void ZoomToPercentage(int percentage)
		{
			BeginUpdate();
			foreach (Axis axis in GetAllAxes(true))
			{
				if (axis == null)
					continue;
				double min = axis.ValidatedMin;
				double max = axis.ValidatedMax;
				double center = (min + max) / 2;
				double half = (max - min) * 50d / percentage;
				axis.Zoom(center - half, center + half);
			}
			hasPendingLayout = true;
			EndUpdate();
			RequestRepaint(RepaintFlags.Chart);
			OnUserZoom(EventArgs.Empty);
		}

		/// <summary>True when dragging the mouse shows crosshairs over the plot area.</summary>
		[DefaultValue(false)]
		public bool Crosshairs
		{
			get { return (extraStyles & CrosshairsStyle) != 0; }
			set { SetChartStyleFlag(CrosshairsStyle, value); }
		}

		/// <summary>True when a right click opens the context menu of the element under the mouse.</summary>
		[DefaultValue(true)]
		public bool ContextMenus
		{
			get { return (extraStyles & ContextMenusStyle) != 0; }
			set { SetChartStyleFlag(ContextMenusStyle, value); }
		}

		[DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
		public ToolBar MenuBar
		{
			get
			{
				if (bottomToolBar == null)
				{
					bottomToolBar = CreateToolBar(true);
				}
				return bottomToolBar;
			}
		}

		private ToolBar CreateToolBar(bool menuBar)
		{
			EnsureCommandCollection(false, false, false);
			ToolBar bar = new ToolBar(this);
			((IToolBar)bar).Commands = commands;
			ChartCommandRenderer.ApplyCommands(commands, bar, menuBar, InteractiveImage);
			AddDockableBar(bar);
			return bar;
		}

		#endregion

		#region Resources

		internal static object GetImage(string name, bool ignoreCase)
		{
			return GetResFile(name, ignoreCase);
		}

		/// <summary>A file of the chart's resources (an image, a palette); null when there is none.</summary>
		internal static object GetResFile(string name, bool ignoreCase)
		{
			InitializeResources();
			if (resourceSet == null)
				return null;
			return GetResourceValue(name, ignoreCase);
		}

		#endregion

		#region Export and import

		/// <summary>Saves the chart to a file in the given format.</summary>
		public void Export(FileFormat format, string fileName)
		{
			using (FileStream stream = new FileStream(fileName, FileMode.Create, FileAccess.Write))
			{
				ExportToStream(format, stream);
			}
		}

		/// <summary>Loads the chart from a file saved in the given format.</summary>
		public void Import(FileFormat format, string fileName)
		{
			using (FileStream stream = new FileStream(fileName, FileMode.Open, FileAccess.Read))
			{
				Import(format, stream);
			}
		}

		/// <summary>Loads the chart from a stream saved by Export in the given format.</summary>
		public void Import(FileFormat format, Stream stream)
		{
			IPersistBase persist;
			switch (format)
			{
				case FileFormat.Binary:
				case FileFormat.BinaryTemplate:
					persist = new BinaryPersistReader(stream);
					break;
				case FileFormat.Xml:
					persist = new XmlPersistReader(stream, this, CultureInfo.InvariantCulture);
					break;
				default:
					throw new InvalidEnumArgumentException(string.Format(CultureInfo.InvariantCulture, "Format not supported for Import ({0})", format));
			}
			persist.FileContents = (int)(format == FileFormat.BinaryTemplate ? templateContents : contentsMode);
			((IPersistable)this).Serialize(false, persist);
		}

		private void ExportToStream(FileFormat format, Stream stream)
		{
			IPersistBase persist;
			switch (format)
			{
				case FileFormat.Binary:
				case FileFormat.BinaryTemplate:
					persist = new BinaryPersister(stream);
					break;
				case FileFormat.Xml:
					persist = new XmlPersistWriter(stream, CultureInfo.InvariantCulture, PersFlags.None);
					break;
				case FileFormat.Bitmap:
					using (Bitmap bitmap = ExportBitmap(null))
					{
						bitmap.Save(stream, ImageFormat.Bmp);
					}
					return;
				case FileFormat.Metafile:
					ExportMetafile(stream).Dispose();
					return;
				case FileFormat.Text:
					ExportText(stream, Encoding.UTF8);
					return;
				default:
					throw new InvalidEnumArgumentException(string.Format(CultureInfo.InvariantCulture, "Format not supported for Export ({0})", format));
			}
			persist.FileContents = (int)(format == FileFormat.BinaryTemplate ? templateContents : contentsMode);
			((IPersistable)this).Serialize(true, persist);
		}

		/// <summary>The size of exported images: ExportImageSize when set, else that of the control.</summary>
		private Size GetExportSize()
		{
			Size size = exportSize.IsEmpty ? Size : exportSize;
			if (size.Width <= 0 || size.Height <= 0)
				size = new Size(DefaultWidth, DefaultHeight);
			return size;
		}

		/// <summary>The chart painted on a bitmap; saved to the stream as well when one is given.</summary>
		internal Bitmap a(Stream stream)
		{
			return ExportBitmap(stream);
		}

		/// <summary>The chart painted on a metafile; written to the stream as well when one is given.</summary>
		internal Metafile b(Stream stream)
		{
			return ExportMetafile(stream);
		}

		private Bitmap ExportBitmap(Stream stream)
		{
			Bitmap bitmap = ((DockableFrame)frame).PaintToBitmap(GetExportSize(), PaintBar.ClientImage | PaintBar.Backscreen | PaintBar.Export);
			if (stream != null)
				bitmap.Save(stream, ImageFormat.Bmp);
			return bitmap;
		}

		private Metafile ExportMetafile(Stream stream)
		{
			Size size = GetExportSize();
			Metafile metafile;
			using (Graphics reference = CreateGraphics())
			{
				IntPtr hdc = reference.GetHdc();
				try
				{
					Rectangle frameRect = new Rectangle(0, 0, size.Width, size.Height);
					if (stream != null)
						metafile = new Metafile(stream, hdc, frameRect, MetafileFrameUnit.Pixel, EmfType.EmfPlusDual);
					else
						metafile = new Metafile(hdc, frameRect, MetafileFrameUnit.Pixel, EmfType.EmfPlusDual);
				}
				finally
				{
					reference.ReleaseHdc(hdc);
				}
			}
			((DockableFrame)frame).PaintToMetafile(metafile, size);
			return metafile;
		}

		/// <summary>
		/// Writes the data as text: a line with the series names, then a line for each point with
		/// its label and its values, separated by tabs. The stream is left open.
		/// </summary>
		private void ExportText(Stream stream, Encoding encoding)
		{
			IData data = activeDataValues;
			CultureInfo culture = Culture;
			StreamWriter writer = new StreamWriter(stream, encoding);
			StringBuilder line = new StringBuilder();
			for (int s = 0; s < data.Series; s++)
			{
				line.Append('\t');
				line.Append(GetSeriesAttributes(s).Text);
			}
			writer.WriteLine(line.ToString());
			LabelCollection labels = AxisX.Labels;
			for (int p = 0; p < data.Points; p++)
			{
				line.Length = 0;
				line.Append(labels[p]);
				for (int s = 0; s < data.Series; s++)
				{
					line.Append('\t');
					double value = data.Y[s, p];
					if (!DataValues.IsHiddenValue(value))
						line.Append(value.ToString(culture));
				}
				writer.WriteLine(line.ToString());
			}
			writer.Flush();
		}

		#endregion
	}
}
