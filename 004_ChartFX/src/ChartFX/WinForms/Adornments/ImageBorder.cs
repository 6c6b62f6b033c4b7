/*
 * Draws a chart border from bitmap pieces. Each border type resolves, through a static per-type
 * table, to a resource-backed painter (loader) and its layout, which measure, draw and tile the
 * corner, edge and side pieces. SetType builds or reuses the loader for a type and carries the
 * previous skin color and ambient over; the file-based constructor builds one from a .resources
 * file instead. IAdornment.RecalcLayout shrinks rectangles by the frame's margins and pieces, and
 * IAdornment.Draw paints the whole frame, a docked bar or an inner facet, under a per-type mutex
 * when one exists. PaintBorder drives the shared edge routines with a BorderPaintState whose
 * region codes pick the pieces.
 */
namespace ChartFX.WinForms.Adornments {
	using ChartFX.WinForms.Internal;
	using System;
	using System.Drawing;
	using System.Drawing.Drawing2D;
	using System.ComponentModel;
	using System.Globalization;
	using System.IO;
	using System.Threading;

	/// <summary>
	/// Describes a bitmap based border adornment.
	/// </summary>
	[TypeConverter(typeof(ImageBorderConverter))]
	public sealed class ImageBorder : MarshalByRefObject, IAdornment, IPersistable, IBorderAdornment {
		/// <summary>
		/// Name of the border image that the .resources constructor passes to the layout loader.
		/// </summary>
		internal const string BorderImageFileName = "border01.bmp";
		internal const string MaskImageFileName = "mask01.bmp";
		internal const string MaskExtImageFileName = "maskExt01.bmp";

		/// <summary>
		/// Measures and draws the pieces and holds the skin color and ambient. It is always
		/// obtained from loader.GetLayout().
		/// </summary>
		private AdornmentLayout layout;
		/// <summary>
		/// Supplies the piece rectangles and flags (ContentRect, ImageRect, Flags, Parts). It is
		/// replaced on every type change.
		/// </summary>
		private AdornmentPainter loader;
		/// <summary>
		/// True when the loader came from SetType, where it may be shared through TypeInfos, so
		/// Dispose leaves it alone. False for the file-based constructor, whose loader this
		/// instance disposes.
		/// </summary>
		private bool disposeAfterLoad;
		private ImageBorderType type;
		private IAdornmentHost host;
		/// <summary>
		/// Index into TypeInfos for the current built-in type, or -1 for a file-based border. With
		/// -1, Draw takes no per-type lock.
		/// </summary>
		private int hardCodedItem;

		/// <summary>
		/// One entry per ImageBorderType value, indexed by the enum's integer value. Each entry
		/// holds the resource type to load, a cached loader and an optional lock.
		/// </summary>
		private static BorderStyle[] TypeInfos;
		private static bool CompletedLoading;

		static ImageBorder(){
			CompletedLoading = true;
			// The table is sized by the number of enum values, and entries are indexed by casting
			// n back to the enum. This requires the values to run from 0 to count-1 with no gaps.
			int count = Enum.GetValues(typeof(ImageBorderType)).Length;
			ImageBorder.TypeInfos = new BorderStyle[count];
			for (int n = 0; n < count; n++) {
				// By default each type loads resources under its own name.
				ImageBorder.TypeInfos[n].ResourceType = (ImageBorderType)n;
			}
			// These entries load their resources under the shared type's name (typeInfo.ResourceType in SetType).
			// The layout path passed to the loader stays the requested type's own name.
			ImageBorder.TypeInfos[(int)ImageBorderType.Arch2].ResourceType = ImageBorderType.Arch;
			ImageBorder.TypeInfos[(int)ImageBorderType.Arch3].ResourceType = ImageBorderType.Arch;
			ImageBorder.TypeInfos[(int)ImageBorderType.Arch4].ResourceType = ImageBorderType.Arch;
			ImageBorder.TypeInfos[(int)ImageBorderType.Solid2].ResourceType = ImageBorderType.Solid;
			ImageBorder.TypeInfos[(int)ImageBorderType.Solid3].ResourceType = ImageBorderType.Solid;
			ImageBorder.TypeInfos[(int)ImageBorderType.Solid4].ResourceType = ImageBorderType.Solid;
			ImageBorder.TypeInfos[(int)ImageBorderType.Solid5].ResourceType = ImageBorderType.Solid;
			ImageBorder.TypeInfos[(int)ImageBorderType.Solid6].ResourceType = ImageBorderType.Solid;
			ImageBorder.TypeInfos[(int)ImageBorderType.Solid7].ResourceType = ImageBorderType.Solid;
			ImageBorder.TypeInfos[(int)ImageBorderType.Solid8].ResourceType = ImageBorderType.Solid;
			ImageBorder.TypeInfos[(int)ImageBorderType.RoundedShadow].ResourceType = ImageBorderType.Rounded;
			ImageBorder.TypeInfos[(int)ImageBorderType.Rounded2].ResourceType = ImageBorderType.Rounded;
			ImageBorder.TypeInfos[(int)ImageBorderType.Rounded3].ResourceType = ImageBorderType.Rounded;
		}

		/// <summary>Initializes a new instance of the ImageBorder class.</summary>
		public ImageBorder() : this(ImageBorderType.RoundedShadow) {
		}

		/// <summary>Returns a string that represents the contents of this object.</summary>
		/// <returns>A string.</returns>
		public override string ToString() {
			return "Image Skin";
		}

		/// <summary>
		/// One method both reads and writes. When reading, Type and then Color land in the current
		/// layout first. SetType then rebuilds the loader and carries that color over, because it
		/// captures layout.SkinColor before disposing.
		/// </summary>
		void IPersistable.Serialize(bool saving, IPersistBase ps) {
			// The type is assigned to the field directly, not through the Type property, so no
			// reload or host notification runs before the reload below.
			type = (ImageBorderType)ps.Serialize("Type", type, ImageBorderType.RoundedShadow);
			ps.Serialize("Color", ref layout.SkinColor);
			if (!saving) {
				SetType(type, true);
			}
		}

		/// <summary>Initializes a new instance of the ImageBorder class.</summary>
		/// <param name="type">The type of border.</param>
		public ImageBorder(ImageBorderType type) : this(type, Color.Empty) {
		}

		/// <summary>Initializes a new instance of the ImageBorder class.</summary>
		/// <param name="type">The type of border.</param>
		/// <param name="color">The color to colorize this adornment with.</param>
		public ImageBorder(ImageBorderType type, Color color) {
			// fDispose is false because there is no layout or loader to release yet. Because
			// layout is null, SetType starts with an empty color and no ambient.
			SetType(type, false);
			// An empty color leaves the resource's own colors in place.
			if (!color.IsEmpty) {
				layout.SetSkinColor(color);
			}
		}

		/// <summary>Initializes a new instance of the ImageBorder class.</summary>
		/// <param name="fileName">The path to a .resources file holding the custom image border.</param>
		public ImageBorder(string fileName) {
			// -1 marks a file-based border, so Draw takes no per-type lock.
			hardCodedItem = -1;
			AdornmentPainter result = null;
			// The extension is lowercased, so ".RESOURCES" also matches. Any other extension
			// leaves result null.
			string extension = Path.GetExtension(fileName).ToLower(CultureInfo.CurrentCulture);
			disposeAfterLoad = false;

			if (extension == ".resources") {
				ResourceLocator locator = new ResourceLocator(null, fileName);

				// The border image is read from the file, and the layout text name is built from
				// the file's base name. For example, a path ending in frame.resources uses
				// frame.txt.
				result = new global::AdornmentLayout(locator, null, locator, BorderImageFileName, Path.GetFileNameWithoutExtension(fileName) + ".txt", null);
				locator.Dispose();
			}

			// Any path that did not produce a layout, such as a file without the .resources
			// extension, throws here.
			if (result == null)
				throw new Exception();

			// disposeAfterLoad stays false, so this instance owns this loader and disposes it.
			layout = result.GetLayout();
			loader = result;
		}

		/// <summary>Releases all resources and dereferences properties and events of this adornment.</summary>
		void IDisposable.Dispose() {
			// The layout is always released. The loader is disposed only when this instance owns
			// it, because loaders from SetType may be kept in the shared TypeInfos table.
			layout.Release();
			if (!disposeAfterLoad)
				loader.Dispose();
		}

		/// <summary>
		/// Switches to border type t. It reuses the loader cached for t or builds one from embedded
		/// resources, installs its layout, and reapplies the previous color and ambient. With
		/// fDispose true, the current layout and loader are released first; the constructor passes
		/// false because no layout exists yet.
		/// </summary>
		private void SetType(ImageBorderType t, bool fDispose) {
			AdornmentPainter frameLoader;
			int typeIndex = (int)t;
			Color color = Color.Empty;
			IFrameAmbient amb = null;

			// layout is null only during construction. Otherwise the color and ambient are carried
			// over to the new layout.
			if (this.layout != null) {
				color = layout.SkinColor;
				amb = layout.Ambient;
			}
			// This runs after color and ambient are captured, because Dispose releases the current
			// layout through layout.Release().
			if (fDispose) {
				((IDisposable)this).Dispose();
			}

			this.type = t;
			this.hardCodedItem = typeIndex;

			// BorderStyle entries are value types, so this is a copy. That is why KeepLoader below
			// is called on the array element rather than on typeInfo.
			BorderStyle typeInfo = ImageBorder.TypeInfos[typeIndex];
			if (typeInfo.Loader != null) {
				frameLoader = typeInfo.Loader;
			}
			else {
				// The layout path uses the requested type's name, while resources come from the
				// shared ResourceType. For example, Solid3 reads Solid's resources but passes
				// "Solid3" as its path.
				string path = t.ToString();
				IDataReader source = new ResourceLocator("Res.", typeInfo.ResourceType.ToString());
				IDataReader baseSource = source;
				string subFolder;

				// border.txt may name a subfolder. When it does, pieces are read from that
				// subfolder, and baseSource stays the root reader passed separately.
				AdornmentPainter.ReadFlags(source, "border.txt", out subFolder);
				if (!string.IsNullOrEmpty(subFolder)) {
					source = PaintHelper.SubFolder(source, subFolder);
				}
				frameLoader = new global::AdornmentLayout(source, null, baseSource, path, null, null);
				if (ImageBorder.CompletedLoading) {
					// The loader is cached so later instances of the same type reuse it instead of
					// reading the resources again.
					ImageBorder.TypeInfos[typeIndex].KeepLoader(frameLoader);
				}
				// Both readers are disposed once the layout is built. The subfolder reader is
				// disposed separately only when it is a distinct object.
				baseSource.Dispose();
				if (source != baseSource) {
					source.Dispose();
				}
			}

			layout = frameLoader.GetLayout();
			loader = frameLoader;
			// This instance does not dispose loaders obtained here, because TypeInfos may share
			// them.
			disposeAfterLoad = true;
			if (!color.IsEmpty) {
				// The previous color replaces the resource's color only when one was set.
				layout.SkinColor = color;
			}
			// The ambient is assigned even when null, as during construction; a host assigned
			// later supplies it.
			layout.Ambient = amb;
			AdjustColorSchemaToAmbient();
		}

		/// <summary>
		/// Draws one horizontal edge as a start piece, a tiled middle and an end piece across
		/// interiorRect's width. upperExtension is the height used: the start piece's height, or
		/// the tallest of the three when buffering. lowerExtension is the end piece's height.
		/// </summary>
		private void PaintHorizontalEdge(ref PaintInfo paintInfo, ref Rectangle interiorRect, ref BorderPaintState prms, BorderRegion wkFlagsVEw, BorderRegion wkFlagsVS, BorderRegion wkFlagsVSw, out int upperExtension, out int lowerExtension) {
			Size szEw = layout.MeasurePiece(wkFlagsVEw);
			Size szS = layout.MeasurePiece(wkFlagsVS);
			Size szSw = layout.MeasurePiece(wkFlagsVSw);
			// The c bit in the start region marks a bottom edge. Its pieces are aligned upward
			// from y0 rather than downward.
			bool isBottom = (wkFlagsVEw & BorderRegion.c) != 0;
			int w = szEw.Width;
			int h = szEw.Height;
			int y0 = prms.EdgeY;
			Rectangle rc = new Rectangle(interiorRect.Left, y0, w, h);
			int minY = prms.TopExtent;
			Bitmap bitmapTemp = null;
			IGraphicsEx gxOld = null;
			Point ptTarget = rc.Location;

			// With TransparentOverlap, the edge is drawn into a temporary bitmap as tall as the
			// tallest piece, with its baseline at the bottom. The bitmap is then copied to the
			// real graphics in a single DrawImage.
			if ((paintInfo.paintBar & PaintBarFlags.TransparentOverlap) != 0) {
				h = Math.Max(Math.Max(szEw.Height, szS.Height), szSw.Height);
				bitmapTemp = new Bitmap(interiorRect.Width, h);
				gxOld = paintInfo.gx;
				paintInfo.gx = new GraphicsEx(Graphics.FromImage(bitmapTemp));
				rc.X = 0;
				rc.Y = 0;
				y0 = h;
				minY = 0;
			}
			if (isBottom) {
				// Bottom pieces hang up from the baseline y0 but never rise above minY. For the
				// bottom edge, minY is the top edge's extent stored in prms.TopExtent.
				rc.Y = Math.Max(y0 - szEw.Height, minY);
			}
			layout.DrawPiece(paintInfo.gx, wkFlagsVEw, ref rc);
			rc.Offset(w, 0);
			// The middle spans what the two corners leave. For example, a width of 200 with
			// corners of 12 and 14 tiles 174 pixels.
			rc.Width = interiorRect.Width - w - szSw.Width;
			rc.Height = szS.Height;
			if (isBottom) {
				rc.Y = Math.Max(y0 - szS.Height, minY);
			}
			layout.TilePiece(paintInfo.gx, wkFlagsVS, ref rc, isBottom ? loader.ContentRect.Height : loader.ContentRect.Top, true);
			rc.X = rc.Right;
			rc.Size = szSw;
			if (isBottom) {
				rc.Y = Math.Max(y0 - szSw.Height, minY);
			}
			layout.DrawPiece(paintInfo.gx, wkFlagsVSw, ref rc);
			upperExtension = h;
			lowerExtension = szSw.Height;
			// PaintFrame sets this flag when it fills. The widest corner widths seen are kept in
			// prms.LeftCornerWidth and prms.RightCornerWidth.
			if ((prms.Flags & BorderFlags.Fill) != 0) {
				prms.LeftCornerWidth = Math.Max(prms.LeftCornerWidth, w);
				prms.RightCornerWidth = Math.Max(prms.RightCornerWidth, szSw.Width);
			}
			if (gxOld != null) {
				if (isBottom) {
					// For a bottom edge, the buffer's bottom row stands for the original y0. The
					// copy is therefore shifted up by the buffer height.
					ptTarget.Y -= h;
				}
				gxOld.DrawImage(bitmapTemp, ptTarget.X, ptTarget.Y);
				((IDisposable)paintInfo.gx).Dispose();
				// The caller's graphics is restored so later pieces draw to the real surface.
				paintInfo.gx = gxOld;
				bitmapTemp.Dispose();
			}
		}

		/// <summary>
		/// Tiles one vertical side piece down rect and returns the piece's measured height. The
		/// height is returned even when rect has no height and nothing is drawn.
		/// </summary>
		private int PaintSideBorder(ref PaintInfo paintInfo, ref Rectangle rect, int upperExtension, BorderRegion partStatus, ref BorderPaintState prms) {
			Size sz = layout.MeasurePiece(partStatus);

			if (rect.Height > 0) {
				// The tiling offset is ContentRect.Left for the ao region, which PaintBackground
				// uses as the left side, and ContentRect.Width otherwise.
				int dim = partStatus == BorderRegion.ao ? loader.ContentRect.Left : loader.ContentRect.Width;

				// Regions with the g bit end at the given x instead of starting there. PaintBorder
				// passes interiorRect.Right for the right side, so that piece lands inside the
				// interior edge.
				if ((partStatus & BorderRegion.g) != 0) {
					rect.X -= sz.Width;
				}
				rect.Width = sz.Width;
				Bitmap bitmapTemp = null;
				IGraphicsEx gxOld = null;
				Point ptTarget = rect.Location;

				// Same buffering as in PaintHorizontalEdge: tile into a bitmap at the origin, then
				// copy the bitmap to the original location.
				if ((paintInfo.paintBar & PaintBarFlags.TransparentOverlap) != 0) {
					bitmapTemp = new Bitmap(sz.Width, rect.Height);
					gxOld = paintInfo.gx;
					paintInfo.gx = new GraphicsEx(Graphics.FromImage(bitmapTemp));
					rect.X = 0;
					rect.Y = 0;
				}
				layout.TilePiece(paintInfo.gx, partStatus, ref rect, dim, false);
				if (gxOld != null) {
					gxOld.DrawImage(bitmapTemp, ptTarget.X, ptTarget.Y);
					((IDisposable)paintInfo.gx).Dispose();
					paintInfo.gx = gxOld;
					bitmapTemp.Dispose();
				}
			}
			return sz.Height;
		}

		/// <summary>Gets the name of the assembly.</summary>
		[Browsable(false)]
		[EditorBrowsable(EditorBrowsableState.Never)]
		public string AssemblyName {
			get {
				// The setter ignores assignments. The name always comes from this type's assembly.
				return GetType().Assembly.GetName().Name;
			}
			set {}
		}

		/// <summary>Gets or sets the color to colorize this adornment with.</summary>
		[EldevexDescription("ImageBorder.Color")]
		[NotifyParentProperty(true)]
		public Color Color {
			get {
				return layout.GetSkinColor();
			}
			set {
				// Color changes notify the host with both arguments false, while a Type change
				// passes true for both.
				layout.SetSkinColor(value);
				if (host != null) {
					host.OnAdornmentDirty(false, false);
				}
			}
		}

		/// <summary>Gets or sets the type of border to use.</summary>
		[EldevexDescription("ImageBorder.Type")]
		[NotifyParentProperty(true)]
		[DefaultValue(ImageBorderType.RoundedShadow)]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public ImageBorderType Type {
			get {
				return type;
			}
			set {
				// Setting the current type again does nothing, which avoids a reload and a host
				// notification.
				if (type != value) {
					SetType(value, true);
					if (host != null) {
						host.OnAdornmentDirty(true, true);
					}
				}
			}
		}

		/// <summary>This API supports the product infrastructure and is not intended to be used directly from your code.</summary>
		[EditorBrowsable(EditorBrowsableState.Never)]
		public IBorderPainter GetPainter(Color colorExternal) {
			// The layout is prepared with the external color before it is handed out as the
			// painter.
			layout.PrepareColor(loader, colorExternal);
			return layout;
		}

		/// <summary>This API supports the product infrastructure and is not intended to be used directly from your code.</summary>
		[EditorBrowsable(EditorBrowsableState.Never)]
		public bool ShouldSerializeColor() {
			// The color is persisted only when one has been set.
			return !layout.SkinColor.IsEmpty;
		}

		/// <summary>This API supports the product infrastructure and is not intended to be used directly from your code.</summary>
		[EditorBrowsable(EditorBrowsableState.Never)]
		public bool ShouldSerializeAssemblyName() {
			return false;
		}

		/// <summary>This API supports the product infrastructure and is not intended to be used directly from your code.</summary>
		[EditorBrowsable(EditorBrowsableState.Never)]
		public void ResetColor() {
			// Goes through the Color property so the host is notified as well.
			Color = Color.Empty;
		}

		/// <summary>Draws the adornment using the specified graphics.</summary>
		/// <param name="g">The graphics to draw into.</param>
		/// <param name="r">Rectangle enclosing where to draw the border. The border will be shrunk inwards.</param>
		/// <param name="clrExternal">Color for external area of the frame.</param>
		public void Draw(Graphics g, Rectangle r, Color clrExternal) {
			// Standalone drawing: wraps g, requests no background, and draws the whole frame
			// through the IAdornment path.
			GraphicsEx gex = new GraphicsEx(g);
			AdornmentInfo ai = new AdornmentInfo();

			ai.bNoBack = true;
			ai.clrExternal = clrExternal;

			PaintInfo pi = new PaintInfo();

			pi.adornment    = this;
			pi.gx			= gex;
			pi.adornmentInfo = ai;
			((IAdornment)this).Draw(AdornmentItem.Whole, gex, ref r, ref ai, ref pi);
			gex.Graphics = null;
		}

		/// <summary>Draws the adornment using the specified mode. </summary>
		/// <param name="drawItem">The adornment item to draw.</param>
		/// <param name="gex">The graphics to draw into.</param>
		/// <param name="interiorRectangle">see <see cref="ChartFX.WinForms.Internal.IAdornment.Draw"/></param>
		/// <param name="drawInfo">see <see cref="ChartFX.WinForms.Internal.IAdornment.Draw"/></param>
		/// <param name="paintInfo">see <see cref="ChartFX.WinForms.Internal.IAdornment.Draw"/></param>
		/// <returns>see <see cref="ChartFX.WinForms.Internal.IAdornment.Draw"/></returns>
		AdornmentFlags IAdornment.Draw(AdornmentItem drawItem, IGraphicsEx gex, ref Rectangle interiorRectangle, ref AdornmentInfo drawInfo, ref PaintInfo paintInfo) {
			// Smoothing is turned off while pieces are drawn. It is restored after the switch when
			// drawing completes normally.
			SmoothFlags sm = gex.Smooth;
			Mutex lum = null;

			gex.Smooth = 0;
			// Built-in types serialize drawing on the per-type mutex when the table holds one.
			// File-based borders (-1) draw without a lock.
			if (CompletedLoading && hardCodedItem != -1) {
				lum = TypeInfos[hardCodedItem].Lock;

				if (lum != null) {
					lum.WaitOne();
				}
			}
			try {
				switch (drawItem) {
					case AdornmentItem.Whole:
						PaintBackground(ref drawInfo, ref paintInfo, ref interiorRectangle, true);
						break;
					case AdornmentItem.Bar:
						PaintBar(ref paintInfo, ref interiorRectangle, (DockArea)drawInfo.nParam, ref drawInfo);
						break;
					case AdornmentItem.Facet:
						// Facets are drawn only for skins flagged with InternalRect, the same
						// check that RecalcLayout applies.
						if ((loader.Flags & PainterFlags.InternalRect) != 0) {
							PaintFrame(ref paintInfo, ref interiorRectangle, ref drawInfo);
						}
						break;
				}
			}
			finally {
				if (lum != null) {
					lum.ReleaseMutex();
				}
			}
			gex.Smooth = sm;
			return AdornmentFlags.Isolated;
		}

		/// <summary>
		/// For Whole, a MaskExternal skin only shrinks rectangle by its pieces, and only when
		/// nParam is nonzero. Other skins set interiorRectangle from rectangle inset by the
		/// LabelRect margins, and also inset rectangle by the pieces when nParam is zero.
		/// </summary>
		void IAdornment.RecalcLayout(AdornmentItem item, ref Rectangle rectangle, ref Rectangle interiorRectangle, int nParam) {
			switch (item) {
				case AdornmentItem.Whole:
					if (host != null && loader.Parts != null) {
						ElementAdornment[] parts = loader.Parts;

						for (int n = 0; n < parts.Length; n++) {
							parts[n].DrawWithEmptyBounds(host);
						}
					}
					if ((loader.Flags & PainterFlags.MaskExternal) != 0) {
						if (nParam != 0) {
							layout.InsetByPieces(ref rectangle, true, loader);
						}
					}
					else {
						interiorRectangle = layout.InsetByMargins(ref rectangle, ref loader.LabelRect);
						if (nParam == 0) {
							layout.InsetByPieces(ref rectangle, true, loader);
						}
					}
					break;
				case AdornmentItem.Bar:
					BarRecalcLayout(ref rectangle, ref interiorRectangle, (DockArea)nParam);
					break;
				case AdornmentItem.Facet:
					if ((loader.Flags & PainterFlags.InternalRect) != 0) {
						ClearUnclaimed(ref rectangle);
					}
					break;
			}
		}

		/// <summary>Used internally.</summary>
		void IAdornment.GetInternalOffset(IAdornment adorn, DockArea dock, out int dimStart, out int dimDim) {
			// For the docks selected by PaintHelper.IsVerticalDock, the offset uses the image's vertical span.
			// For the other docks it uses the horizontal span.
			if (PaintHelper.IsVerticalDock(dock)) {
				dimStart = loader.ImageRect.Top;
				dimDim = loader.ImageRect.Height;
				return;
			}
			dimStart = loader.ImageRect.Left;
			dimDim = loader.ImageRect.Width;
		}

		AdornmentFlags IAdornment.Flags {
			get {
				// Hotspots are always supported. Tick and bar support follow AdvancedDib and
				// InternalLine, and legend support is the inverse of MaskExternal.
				AdornmentFlags retVal = AdornmentFlags.HotspotsSupported;

				if ((loader.Flags & PainterFlags.AdvancedDib) != 0) {
					retVal |= AdornmentFlags.TicksSupported;
				}
				if ((loader.Flags & PainterFlags.MaskExternal) == 0) {
					retVal |= AdornmentFlags.LegendSupported;
				}
				if ((loader.Flags & PainterFlags.InternalLine) != 0) {
					retVal |= AdornmentFlags.BarSupported;
				}
				return retVal;
			}
		}

		IAdornmentHost IAdornment.Host {
			get {
				return host;
			}

			set {
				// The host's frame ambient goes into the layout, and the background color kind is
				// pushed back to the host. value is dereferenced here, so a null host is not
				// accepted.
				host = value;
				layout.Ambient = value.FrameAmbient;
				AdjustColorSchemaToAmbient();
			}
		}

		void AdjustColorSchemaToAmbient() {
			ElementColor ec;

			if (host == null) {
				return;
			}
			ec = 0;
			// The host gets the loader's FillColorKind only when both MaskRequired and MaskShown
			// are set. Otherwise it gets 0.
			if ((loader.Flags & (PainterFlags.MaskRequired | PainterFlags.MaskShown)) == (PainterFlags.MaskRequired | PainterFlags.MaskShown)) {
				ec = loader.FillColorKind;
			}
			host.SetElementInfo(AdornmentElement.BackgroundColor, ec);
		}

		/// <summary>
		/// Paints a full frame in this order: top edge, left side, right side, bottom edge. The
		/// left side starts below the top's upperExtension and stops above the bottom start piece.
		/// The right side starts below the top end piece and stops above the bottom end piece. For
		/// example, with a height of 100, xExt of 10 and a bottom start piece 8 tall, the left side
		/// is 82 tall.
		/// </summary>
		private void PaintBorder(ref PaintInfo paintInfo, ref Rectangle interiorRect, ref BorderPaintState prms) {
			int xExt, yExt;
			Rectangle frameRect = new Rectangle(0, 0, 0, 0);

			layout.ClampToEmpty(ref interiorRect, loader);
			PaintHorizontalEdge(ref paintInfo, ref interiorRect, ref prms, prms.TopStart, prms.TopMiddle, prms.TopEnd, out xExt, out yExt);
			// This is stored before the bottom edge is drawn, because the bottom edge reads it as
			// its lower bound.
			prms.TopExtent = Math.Max(xExt, yExt);
			frameRect.X = interiorRect.Left;
			frameRect.Y = interiorRect.Top + xExt;
			frameRect.Height = interiorRect.Height - (xExt + layout.MeasurePiece(prms.BottomStart).Height);
			int wW;
			wW = PaintSideBorder(ref paintInfo, ref frameRect, xExt, prms.LeftSide, ref prms);
			frameRect.X = interiorRect.Right;
			frameRect.Y = interiorRect.Top + yExt;
			frameRect.Height = interiorRect.Height - (yExt + layout.MeasurePiece(prms.BottomEnd).Height);
			PaintSideBorder(ref paintInfo, ref frameRect, xExt, prms.RightSide, ref prms);
			// TopHeight records the top edge's upper extension plus the left side piece's height.
			xExt += wW;
			prms.TopHeight = xExt;
			// The bottom edge is anchored at the interior's bottom.
			prms.EdgeY = interiorRect.Bottom;
			PaintHorizontalEdge(ref paintInfo, ref interiorRect, ref prms, prms.BottomStart, prms.BottomMiddle, prms.BottomEnd, out xExt, out yExt);
			prms.BottomExtent = Math.Max(xExt, yExt);
		}

		/// <summary>
		/// Paints the whole adornment in this order: optional gradient segments, the external-color
		/// margins, the interior background, the border pieces, and element parts when fMask is
		/// set. On return, rectContent has been inset by the pieces.
		/// </summary>
		private void PaintBackground(ref AdornmentInfo adornmentInfo, ref PaintInfo paintInfo, ref Rectangle rectContent, bool fMask) {
			Rectangle rcOuter = rectContent;
			IGraphicsEx gx = paintInfo.gx;
			Rectangle rcBack;

			if ((loader.Flags & PainterFlags.GradientList) != 0) {
				Rectangle[] parts = layout.PlaceSegments(loader.Borders, rectContent);

				if (parts != null) {
					Color clrExt, clrInt;

					// The gradient runs from the skin color, or the ambient fill color when no
					// skin color is set, to the ambient gradient color.
					if (layout.SkinColor.IsEmpty) {
						clrExt = ((IAmbientDisplay)layout.Ambient).GetElementColor(loader.FillColorKind);
					}
					else {
						clrExt = layout.SkinColor;
					}
					clrInt = ((IAmbientDisplay)layout.Ambient).GetElementColor(loader.GradientColorKind);
					Brush brush = new LinearGradientBrush(rcOuter, clrExt, clrInt, loader.GradientMode);
					paintInfo.gx.FillRectangles(brush, parts);
					brush.Dispose();
				}
			}

			layout.PrepareColor(loader, adornmentInfo.clrExternal);
			layout.ClampToEmpty(ref rectContent, loader);
			// dx and dy are how much ClampToEmpty changed the content size. They widen the bottom
			// and right margin fills so the clamped-off area is painted too. For example, a width
			// of 300 clamped to 290 with a right margin of 6 fills 16 pixels on the right.
			int dx = rcOuter.Width - rectContent.Width;
			int dy = rcOuter.Height - rectContent.Height;

			// A transparent external color skips all margin fills and the outer corners.
			if (adornmentInfo.clrExternal != Color.Transparent) {
				Brush brush = new SolidBrush(adornmentInfo.clrExternal);
				Rectangle margins = loader.OuterRect;

				if (margins.Top != 0) {
					gx.FillRectangle(brush, new Rectangle(rcOuter.Left, rcOuter.Top, rcOuter.Width, margins.Top));
				}
				if (margins.Left != 0) {
					gx.FillRectangle(brush, new Rectangle(rcOuter.Left, rcOuter.Top, margins.Left, rcOuter.Height));
				}
				if (margins.Height != 0) {
					gx.FillRectangle(brush, new Rectangle(rcOuter.Left, rcOuter.Bottom - margins.Height - dy, rcOuter.Width, margins.Height + dy));
				}
				if (margins.Width != 0) {
					gx.FillRectangle(brush, new Rectangle(rcOuter.Right - margins.Width - dx, rcOuter.Top, margins.Width + dx, rcOuter.Height));
				}
				brush.Dispose();
				if ((loader.Flags & PainterFlags.ExternalCorners) != 0) {
					layout.PaintOuterCorners(ref paintInfo, ref rcOuter);
				}
			}

			rcBack = layout.InsetByMargins(ref rectContent, ref loader.LabelRect);
			if (!adornmentInfo.bNoBack) {
				// When both backgrounds are the same object, it is painted once. Otherwise the
				// info's own background is painted first when clrBack is not fully opaque, and the
				// paint's background is drawn over it when clrBack is not fully transparent.
				if (adornmentInfo.adornmentBack == paintInfo.adornmentBack) {
					PaintHelper.PaintBack(ref paintInfo, ref rcBack, paintInfo.adornmentBack, adornmentInfo.clrBack);
				}
				else {
					if (adornmentInfo.clrBack.A != 255) {
						PaintHelper.PaintBack(ref paintInfo, ref rcBack, adornmentInfo.adornmentBack, adornmentInfo.clrBack);
					}
					if (adornmentInfo.clrBack.A != 0) {
						PaintHelper.PaintBack(ref paintInfo, ref rcBack, paintInfo.adornmentBack, adornmentInfo.clrBack);
					}
				}
			}
			// rBack is saved for PaintBar, which carves docked bars out of it.
			adornmentInfo.rBack = rcBack;

			// Flags stay 0 here, so PaintHorizontalEdge does not track corner widths for the outer
			// frame.
			BorderPaintState prms = default(BorderPaintState);
			prms.Flags = 0;
			prms.TopHeight = 0;
			prms.EdgeY = rectContent.Top;
			prms.BackColor = adornmentInfo.clrBack;
			prms.ExternalColor = adornmentInfo.clrExternal;
			prms.TopStart = BorderRegion.al;
			prms.TopMiddle = BorderRegion.am;
			prms.TopEnd = BorderRegion.an;
			prms.BottomStart = BorderRegion.aq;
			prms.BottomMiddle = BorderRegion.ar;
			prms.BottomEnd = BorderRegion.@as;
			prms.LeftSide = BorderRegion.ao;
			prms.RightSide = BorderRegion.ap;
			PaintBorder(ref paintInfo, ref rectContent, ref prms);

			// Parts are drawn only on the Whole path. PaintBar calls this method with fMask false.
			if (fMask && adornmentInfo.host != null && loader.Parts != null) {
				ElementAdornment[] parts = loader.Parts;

				for (int n = 0; n < parts.Length; n++) {
					parts[n].DrawAdjusted(adornmentInfo.host, paintInfo.gx, ref rectContent);
				}
			}
			layout.InsetByPieces(ref rectContent, false, loader);
		}

		/// <summary>
		/// Paints a docked bar and shrinks rectContent by the bar's thickness. MaskExternal skins
		/// fill a strip of BorderWidth (vertical docks) or Spacing (horizontal docks) with the
		/// external color, then repaint the background without parts. Other skins cut the bar's
		/// background out of adornmentInfo.rBack and draw the at/au/av or aw/ax/ay pieces.
		/// </summary>
		private void PaintBar(ref PaintInfo paintInfo, ref Rectangle rectContent, DockArea area, ref AdornmentInfo adornmentInfo) {
			int dim, pos, reduceDim;
			Rectangle rcFrame;
			bool isVertical = PaintHelper.IsVerticalDock(area);

			if ((loader.Flags & PainterFlags.MaskExternal) != 0) {
				if (isVertical) {
					dim = loader.BorderWidth;
					rectContent.Width -= dim;
					// For a right dock, the strip takes the content's original left edge and the
					// content moves right past it. For a left dock, the strip sits just past the
					// shrunken content's right edge.
					if (area == DockArea.Right) {
						pos = rectContent.X;
						rectContent.X += dim;
					}
					else {
						pos = rectContent.Right;
					}
					rcFrame = new Rectangle(pos, rectContent.Y, dim, rectContent.Height);
				}
				else {
					dim = loader.Spacing;
					rectContent.Height -= dim;
					if (area == DockArea.Bottom) {
						pos = rectContent.Y;
						rectContent.Y += dim;
					}
					else {
						pos = rectContent.Bottom;
					}
					rcFrame = new Rectangle(rectContent.X, pos, rectContent.Width, dim);
				}
				PaintHelper.PaintBack(ref paintInfo, ref rcFrame, null, adornmentInfo.clrExternal);
				PaintBackground(ref adornmentInfo, ref paintInfo, ref rectContent, false);
				return;
			}

			// Each bar paints part of the saved background and removes that part from
			// adornmentInfo.rBack, so subsequent calls see only what remains.
			Rectangle rcBack = adornmentInfo.rBack;

			if (isVertical) {
				if (area == DockArea.Left) {
					if ((loader.Flags & PainterFlags.InternalLine) != 0) {
						rcBack.Width = rectContent.Left - rcBack.Left + rectContent.Width;
						reduceDim = rcBack.Width;
					}
					else {
						rcBack.Width = rcBack.Left - rectContent.Left + rectContent.Width;
						rcBack.Width += loader.HeaderRect.Left;
						reduceDim = rcBack.Width + loader.FooterRect.Left;
					}
					adornmentInfo.rBack.X += reduceDim;
				}
				else {
					rcBack.Width = rcBack.Right - rectContent.Right + rectContent.Width - loader.HeaderRect.Width;
					rcBack.X = adornmentInfo.rBack.Right - rcBack.Width;
					reduceDim = rcBack.Width + loader.FooterRect.Width;
				}
				adornmentInfo.rBack.Width -= reduceDim;
			}
			else {
				if (area == DockArea.Top) {
					if ((loader.Flags & PainterFlags.InternalLine) != 0) {
						rcBack.Height = rectContent.Top - rcBack.Top + rectContent.Height;
						reduceDim = rcBack.Height;
					}
					else {
						rcBack.Height = rcBack.Top - rectContent.Top + rectContent.Height;
						rcBack.Height += loader.HeaderRect.Top;
						reduceDim = rcBack.Height + loader.FooterRect.Top;
					}
					adornmentInfo.rBack.Y += reduceDim;
				}
				else {
					rcBack.Height = rcBack.Bottom - rectContent.Bottom + rectContent.Height - loader.HeaderRect.Height;
					rcBack.Y = adornmentInfo.rBack.Bottom - rcBack.Height;
					reduceDim = rcBack.Height + loader.FooterRect.Height;
				}
				adornmentInfo.rBack.Height -= reduceDim;
			}
			if (!adornmentInfo.bNoBack) {
				PaintHelper.PaintBack(ref paintInfo, ref rcBack, paintInfo.adornmentBack, adornmentInfo.clrBack);
			}

			rcFrame = rectContent;
			if (isVertical) {
				// With bNoAdornment set, the bar pieces are skipped, but the content is still
				// shrunk below.
				if (!adornmentInfo.bNoAdornment) {
					Size szTop = layout.MeasurePiece(BorderRegion.at);
					Size szBottom = layout.MeasurePiece(BorderRegion.av);

					if (area == DockArea.Left) {
						rcFrame.X = rcFrame.Right - loader.BorderWidth;
					}
					else {
						rcFrame.X += loader.ImageRect.Left;
					}
					rcFrame.Y -= loader.ImageRect.Top;
					rcFrame.Size = szTop;
					layout.DrawPiece(paintInfo.gx, BorderRegion.at, ref rcFrame);
					rcFrame.Y += szTop.Height;
					// The tiled middle covers the content height extended by ImageRect.Top and
					// ImageRect.Height, minus the two end pieces.
					rcFrame.Height = rectContent.Height + loader.ImageRect.Top + loader.ImageRect.Height - (szTop.Height + szBottom.Height);
					rcFrame.Width = layout.MeasurePiece(BorderRegion.au).Width;
					layout.TilePiece(paintInfo.gx, BorderRegion.au, ref rcFrame, loader.ContentRect.Left, false);
					rcFrame.Y = rectContent.Bottom - szBottom.Height + loader.ImageRect.Height;
					rcFrame.Size = szBottom;
					layout.DrawPiece(paintInfo.gx, BorderRegion.av, ref rcFrame);
				}
				// Vertical bars take ImageRect.Width from the content, the same amount
				// BarRecalcLayout reserves for skins without MaskExternal. Right docks also shift
				// the content right by that amount.
				dim = loader.ImageRect.Width;
				if (area == DockArea.Right) {
					rectContent.X += dim;
				}
				rectContent.Width -= dim;
			}
			else {
				if (!adornmentInfo.bNoAdornment) {
					Size szLeft = layout.MeasurePiece(BorderRegion.aw);
					Size szRight = layout.MeasurePiece(BorderRegion.ay);

					if (area == DockArea.Top) {
						rcFrame.Y = rcFrame.Bottom - loader.Spacing;
					}
					else {
						rcFrame.Y += loader.TextRect.Top;
					}
					rcFrame.X -= loader.TextRect.Left;
					rcFrame.Size = szLeft;
					layout.DrawPiece(paintInfo.gx, BorderRegion.aw, ref rcFrame);
					rcFrame.X += szLeft.Width;
					rcFrame.Width = rectContent.Width + loader.TextRect.Left + loader.TextRect.Width - (szLeft.Width + szRight.Width);
					rcFrame.Height = layout.MeasurePiece(BorderRegion.ax).Height;
					layout.TilePiece(paintInfo.gx, BorderRegion.ax, ref rcFrame, loader.ContentRect.Left, true);
					rcFrame.X = rectContent.Right - szRight.Width + loader.TextRect.Width;
					rcFrame.Size = szRight;
					layout.DrawPiece(paintInfo.gx, BorderRegion.ay, ref rcFrame);
				}
				dim = loader.TextRect.Height;
				if (area == DockArea.Bottom) {
					rectContent.Y += dim;
				}
				rectContent.Height -= dim;
			}
		}

		/// <summary>
		/// Paints an inner facet. When the layout has an inner adornment, that adornment draws the
		/// facet with the skin color as its external color, and the original external color is
		/// restored afterwards. Otherwise the facet uses the az..a2 corner regions and sides a3..a6
		/// for InternalRectExtra skins, or ax/au for the others. The remaining interior is then set
		/// by ClearUnclaimed.
		/// </summary>
		private void PaintFrame(ref PaintInfo paintInfo, ref Rectangle rectangle, ref AdornmentInfo adornmentInfo) {
			BorderRegion top, bottom, left, right;
			IAdornment item = layout.Inner;

			if (item != null) {
				Color clrSav = adornmentInfo.clrExternal;
				adornmentInfo.clrExternal = layout.GetSkinColor();
				item.Draw(AdornmentItem.Whole, paintInfo.gx, ref rectangle, ref adornmentInfo, ref paintInfo);
				adornmentInfo.clrExternal = clrSav;
				return;
			}

			layout.ClampToEmpty(ref rectangle, loader);
			if ((loader.Flags & PainterFlags.InternalRectExtra) != 0) {
				top = BorderRegion.a3;
				left = BorderRegion.a4;
				right = BorderRegion.a5;
				bottom = BorderRegion.a6;
			}
			else {
				top = BorderRegion.ax;
				left = BorderRegion.au;
				right = BorderRegion.au;
				bottom = BorderRegion.ax;
			}

			BorderPaintState prms = default(BorderPaintState);
			prms.Flags = BorderFlags.Facet;
			// Fill applies only when the back color differs from the external color and is not
			// transparent. It fills the Edges segments first and makes PaintHorizontalEdge record
			// the corner widths.
			bool fFill = adornmentInfo.clrBack != adornmentInfo.clrExternal && adornmentInfo.clrBack != Color.Transparent;
			if (fFill) {
				prms.Flags |= BorderFlags.Fill;
			}
			prms.TopHeight = 0;
			prms.EdgeY = rectangle.Top;
			prms.BackColor = adornmentInfo.clrBack;
			prms.ExternalColor = adornmentInfo.clrExternal;
			prms.TopStart = BorderRegion.az;
			prms.TopMiddle = top;
			prms.TopEnd = BorderRegion.a0;
			prms.BottomStart = BorderRegion.a1;
			prms.BottomMiddle = bottom;
			prms.BottomEnd = BorderRegion.a2;
			prms.LeftSide = left;
			prms.RightSide = right;
			if (fFill) {
				Rectangle[] parts = layout.PlaceSegments(loader.Edges, rectangle);

				if (parts != null) {
					Brush brush = new SolidBrush(adornmentInfo.clrBack);
					paintInfo.gx.FillRectangles(brush, parts);
					brush.Dispose();
				}
			}
			PaintBorder(ref paintInfo, ref rectangle, ref prms);
			ClearUnclaimed(ref rectangle);
		}

		/// <summary>
		/// Mirrors PaintBar's sizing. rect loses the bar thickness: BorderWidth or Spacing for
		/// MaskExternal skins, otherwise ImageRect.Width or TextRect.Height. rectContent loses the
		/// footer margin on the docked side. For right and bottom docks, both rectangles also move
		/// forward by the amount removed.
		/// </summary>
		private void BarRecalcLayout(ref Rectangle rect, ref Rectangle rectContent, DockArea area) {
			int reduceDim;
			int interiorMargin = 0;
			bool fMaskExternal = (loader.Flags & PainterFlags.MaskExternal) != 0;

			if (fMaskExternal) {
				layout.InsetByPieces(ref rect, true, loader);
			}
			if (PaintHelper.IsVerticalDock(area)) {
				reduceDim = fMaskExternal ? loader.BorderWidth : loader.ImageRect.Width;
				if (area == DockArea.Right) {
					interiorMargin = loader.FooterRect.Width;
					rect.X += reduceDim;
					rectContent.X += interiorMargin;
				}
				else {
					interiorMargin = loader.FooterRect.Left;
				}
				rect.Width -= reduceDim;
				rectContent.Width -= interiorMargin;
			}
			else {
				reduceDim = fMaskExternal ? loader.Spacing : loader.TextRect.Height;
				if (area == DockArea.Bottom) {
					interiorMargin = loader.FooterRect.Height;
					rect.Y += reduceDim;
					rectContent.Y += interiorMargin;
				}
				else {
					interiorMargin = loader.FooterRect.Top;
				}
				rect.Height -= reduceDim;
				rectContent.Height -= interiorMargin;
			}
		}

		/// <summary>
		/// Sets rect to the area inside a facet. With an inner adornment, this is delegated to its
		/// Whole layout with nParam 0, and only rect's changes are kept while the copy rc is
		/// discarded. Otherwise rect is inset by MarginRect.
		/// </summary>
		private void ClearUnclaimed(ref Rectangle rect) {
			IAdornment item = layout.Inner;

			if (item != null) {
				Rectangle rc = rect;

				item.RecalcLayout(AdornmentItem.Whole, ref rect, ref rc, 0);
				return;
			}
			rect = layout.InsetByMargins(ref rect, ref loader.MarginRect);
		}
	}
}
