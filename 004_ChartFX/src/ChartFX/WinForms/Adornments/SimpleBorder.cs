/*
 * Draws a one- or two-line frame around a chart, a legend or a section, turning the public
 * SimpleBorderType into internal BorderCoreType bits and handing sizing and painting to
 * SimpleBorderCore. The host calls RecalcLayout to shrink the client rectangle by the edge
 * thickness, then the interface Draw paints the edge and shrinks rClient the same way, so the two
 * must keep matching flag logic. For legends only a strip on one side is drawn. The public Draw
 * wraps a plain Graphics so the frame can be painted outside a chart. Property setters tell the
 * attached host to refresh, and IPersistable stores type, color and the opposite flag.
 */
using System;
using System.ComponentModel;
using System.Drawing;

namespace ChartFX.WinForms.Adornments {
	
	[TypeConverter(typeof(SimpleBorderTypeConverter))]
	public sealed class SimpleBorder : MarshalByRefObject, Internal.IAdornment, Internal.IPersistable, IBorderAdornment {
		/// <summary>
		/// None turns off both drawing and layout, since Draw and RecalcLayout test it first.
		/// </summary>
		private SimpleBorderType		borderType;
		/// <summary>
		/// Color.Empty means no explicit color, so the Color getter falls back to the host's label
		/// color.
		/// </summary>
		private Color		clrBorder;
		private bool		internalOpposite;
		/// <summary>
		/// Null until the framework assigns it through IAdornment.Host, so every use is
		/// null-checked.
		/// </summary>
		private Internal.IAdornmentHost	host;

		public SimpleBorder() : this(SimpleBorderType.Color) {}
		public SimpleBorder(SimpleBorderType type, Color clr) {
			borderType = type;
			clrBorder = clr;
		}
		public SimpleBorder(SimpleBorderType type) : this(type, Color.Empty) {}

		/// <summary>
		/// One method serves both directions, so the three keyed calls must stay in the same order
		/// for loading and saving.
		/// </summary>
		void Internal.IPersistable.Serialize(bool saving, Internal.IPersistBase ps) {
			borderType = (SimpleBorderType)ps.Serialize("Type", borderType, SimpleBorderType.Color);
			ps.Serialize("Color", ref clrBorder);
			ps.Serialize("InternalOpposite", ref internalOpposite, false);
		}

		/// <summary>
		/// Every style reports ExtRect; only the single-color styles (None, Color, Dark, Light) add
		/// ExternalColor, while the raised, sunken, etched and bump styles do not.
		/// </summary>
		Internal.AdornmentFlags Internal.IAdornment.Flags {
			get {
				Internal.AdornmentFlags flags = Internal.AdornmentFlags.ExtRect;
				switch (borderType) {
					case SimpleBorderType.None:
					case SimpleBorderType.Color:
					case SimpleBorderType.Dark:
					case SimpleBorderType.Light:
						flags |= Internal.AdornmentFlags.ExternalColor;
						break;
				}
				return flags;
			}
		}
		Internal.IAdornmentHost Internal.IAdornment.Host {
			get { return host; }
			set { host = value; }
		}

		/// <summary>
		/// Sets bNoBack so the background is not filled unconditionally, and passes
		/// AdornmentItem.Chart so GetFlags selects all four sides.
		/// </summary>
		public void Draw(System.Drawing.Graphics g, Rectangle r, Color clrExternal) {
			ChartFX.WinForms.Internal.GraphicsEx	gx = new ChartFX.WinForms.Internal.GraphicsEx(g);
			Internal.AdornmentInfo		info = new Internal.AdornmentInfo();
			
			info.clrExternal = clrExternal;
			info.bNoBack = true;

			ChartFX.WinForms.Internal.PaintInfo	paintInfo = new ChartFX.WinForms.Internal.PaintInfo();
			paintInfo.adornment = this;
			paintInfo.gx = gx;

			((Internal.IAdornment)this).Draw(Internal.AdornmentItem.Chart, gx, ref r, ref info, ref paintInfo);

			// Clears the wrapper's reference to the caller's Graphics before returning.
			gx.Graphics = null;
		}

		Internal.AdornmentFlags Internal.IAdornment.Draw(Internal.AdornmentItem adornmentItem, Internal.IGraphicsEx gx, ref Rectangle rClient, ref Internal.AdornmentInfo info, ref Internal.PaintInfo paintInfo) {
			if (borderType != SimpleBorderType.None) {
				// For legends nParam carries the DockArea that picks which sides and strip to use.
				DockArea				dock = (DockArea)info.nParam;
				Internal.BorderCoreFlag	flags = GetFlags(adornmentItem, dock);
				Internal.BorderCoreType	type = GetBorderType();
				Color					clr = this.Color;

				// With no explicit color and no host, the Color getter returns Empty, so the
				// caller's external color is used.
				if (clr.IsEmpty)
					clr = info.clrExternal;

				switch (adornmentItem) {
					case Internal.AdornmentItem.Chart:
						Internal.SimpleBorderCore.DrawEdge(gx, ref rClient, type, flags, clr, false);
						break;
					case Internal.AdornmentItem.Legend: {
						Rectangle	r = new Rectangle(0, 0, 0, 0);
						Rectangle	rExt = rClient;
						bool		bOutside = true;
						int			cx, cy;

						// Etched and Bump, like flat styles, drop Right and Bottom, leaving only
						// Left or Top of the legend's pair; other 3D styles keep both sides and
						// add Swap.
						if ((type == (Internal.BorderCoreType.RaisedInner | Internal.BorderCoreType.SunkenOuter)) || (type == (Internal.BorderCoreType.SunkenInner | Internal.BorderCoreType.RaisedOuter))) {
							bOutside = false;
							flags &= ~(Internal.BorderCoreFlag.Right | Internal.BorderCoreFlag.Bottom);
							}
						else if ((type & Internal.BorderCoreType.Flat) == 0)
							flags |= Internal.BorderCoreFlag.Swap;
						else
							flags &= ~(Internal.BorderCoreFlag.Right | Internal.BorderCoreFlag.Bottom);

						// Run on an empty rectangle, CalcEdge yields a size that this code negates
						// to get the strip thickness cx and cy.
						Internal.SimpleBorderCore.CalcEdge(ref r, type, flags, true);
						cx = -r.Width;
						cy = -r.Height;

						// The strip sits on the legend's edge facing the chart. Example: a
						// Left-docked legend at X 0, width 100, with cx 2 gets a strip at X 98,
						// width 2; a Right-docked one keeps X 0.
						if (PaintHelper.IsVerticalDock(dock)) {
							if (dock == DockArea.Left)
								rExt.X = rExt.Right - cx;
							rExt.Width = cx;
							}
						else {
							if (dock == DockArea.Top)
								rExt.Y = rExt.Bottom - cy;
							rExt.Height = cy;
							}

						// Etched and Bump skip this. Other styles stretch the strip by the outer
						// adornment's offsets, before and after along its length, so it reaches
						// into that border.
						if (bOutside && (info.adornmentOutside != null)) {
							int	cxOffset, cyOffset;

							info.adornmentOutside.GetInternalOffset(this, dock, out cxOffset, out cyOffset);
							if (PaintHelper.IsVerticalDock(dock)) {
								rExt.Y -= cxOffset;
								rExt.Height += cxOffset + cyOffset;
								}
							else {
								rExt.X -= cxOffset;
								rExt.Width += cxOffset + cyOffset;
								}
							}

						Internal.SimpleBorderCore.DrawEdge(gx, ref rExt, type, flags, clr, false);

						// Removes the strip from the client area: for Right the strip was on the
						// left, so X moves past it; for Left only the width shrinks.
						if (PaintHelper.IsVerticalDock(dock)) {
							if (dock == DockArea.Right)
								rClient.X += cx;
							rClient.Width -= cx;
							}
						else {
							if (dock == DockArea.Bottom)
								rClient.Y += cy;
							rClient.Height -= cy;
							}
						break;
						}
					case Internal.AdornmentItem.Section: {
						// InternalOpposite draws just the opposite style. Otherwise non-flat
						// styles draw the opposite edge first, then the normal one inside it,
						// since DrawEdge updates rClient by ref.
						Internal.BorderCoreType	typeOpposite = GetOppositeBorderType();

						if (internalOpposite)
							type = typeOpposite;
						else if ((type & Internal.BorderCoreType.Flat) == 0)
							Internal.SimpleBorderCore.DrawEdge(gx, ref rClient, typeOpposite, flags, clr, false);

						Internal.SimpleBorderCore.DrawEdge(gx, ref rClient, type, flags, clr, false);
						break;
						}
					}
				}

			// Extra background only for an external dock border whose back color differs from the
			// external color and is not transparent, and only when the Back bit of paintBar is
			// set.
			bool bPaintBack = (info.dockBorder == DockBorder.External) && (info.clrBack != info.clrExternal) && (info.clrBack != Color.Transparent);

			if (!info.bNoBack || (bPaintBack && ((paintInfo.paintBar & Internal.PaintBar.Back) != 0)))
				PaintHelper.PaintBack(ref paintInfo, ref rClient, paintInfo.adornmentBack, info.clrBack);

			return Internal.AdornmentFlags.Checked;
			}

		/// <summary>
		/// Mirrors Draw so the reserved space matches what is painted: the same legend flag
		/// reduction, then CalcEdge shrinks rClient.
		/// </summary>
		void Internal.IAdornment.RecalcLayout(Internal.AdornmentItem item, ref Rectangle rClient, ref Rectangle rSection, int nParam) {
			if (borderType != SimpleBorderType.None) {
				DockArea				dock = (DockArea)nParam;
				Internal.BorderCoreFlag	flags = GetFlags(item, dock);
				Internal.BorderCoreType	type = GetBorderType();
				Rectangle				r = rClient;

				if (item == Internal.AdornmentItem.Legend) {
					if ((type == (Internal.BorderCoreType.RaisedInner | Internal.BorderCoreType.SunkenOuter)) || (type == (Internal.BorderCoreType.SunkenInner | Internal.BorderCoreType.RaisedOuter)) || ((type & Internal.BorderCoreType.Flat) != 0))
						flags &= ~(Internal.BorderCoreFlag.Right | Internal.BorderCoreFlag.Bottom);
					}

				Internal.SimpleBorderCore.CalcEdge(ref rClient, type, flags, true);

				// For Left and Top docks the origin is restored, so the legend shrinks only on its
				// far side, where Draw puts the strip.
				if (item == Internal.AdornmentItem.Legend) {
					switch (dock)	{
						case DockArea.Left:
							rClient.X = r.X;
							break;
						case DockArea.Top:
							rClient.Y = r.Y;
							break;
						}
					}
				else if ((item == Internal.AdornmentItem.Section) && !internalOpposite && ((type & Internal.BorderCoreType.Flat) == 0))
					Internal.SimpleBorderCore.CalcEdge(ref rClient, type, flags, true);
				}
			}

		/// <summary>
		/// Counts one pixel per Outer or Inner bit in the type, e.g. both bits give 2. A horizontal
		/// dock then lowers cy to 1; the legend path in Draw uses these values to stretch its
		/// strip.
		/// </summary>
		void Internal.IAdornment.GetInternalOffset(Internal.IAdornment adornment, DockArea dock, out int cx, out int cy) {
			Internal.BorderCoreType type = GetBorderType();
			int offset = 0;
			
			if ((type & Internal.BorderCoreType.Outer) != 0)
				++offset;

			if ((type & Internal.BorderCoreType.Inner) != 0)
				++offset;

			cx = cy = offset;

			if (PaintHelper.IsHorizontalDock(dock))
				--cy;
			}

		void IDisposable.Dispose() {}
		public override string ToString() {
			return "Simple Border";
			}

		[Browsable(false)]
		[EditorBrowsable(EditorBrowsableState.Never)]
		public string AssemblyName {
			get { return GetType().Assembly.GetName().Name; }
			set { }
		}
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		[NotifyParentProperty(true)]
		[EldevexDescription("SimpleBorder.Color")]
		public Color Color {
			// An explicit color wins, then the host's label color; without a host it returns
			// Empty.
			get {
				if (!clrBorder.IsEmpty)
					return clrBorder;
				if (host != null)
					return host.FrameAmbient.GetElementColor(Internal.ElementColor.Label);

				return clrBorder;
				}
			set {
				clrBorder = value;

				if (host != null)
					host.OnAdornmentDirty(false, false);
				}
			}
		[EldevexDescription("SimpleBorder.InternalOpposite")]
		[DefaultValue(false)]
		public bool InternalOpposite {
			get { return internalOpposite; }
			set {
				internalOpposite = value;

				if (host != null)
					host.OnAdornmentDirty(false, false);
				}
			}
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		[NotifyParentProperty(true)]
		[EldevexDescription("SimpleBorder.Type")]
		[DefaultValue(SimpleBorderType.Color)]
		public SimpleBorderType Type {
			get { return borderType; }
			set {
				borderType = value;

				// Type changes pass true to both host arguments, unlike Color and
				// InternalOpposite, because the style decides the edge thickness used in
				// RecalcLayout.
				if (host != null)
					host.OnAdornmentDirty(true, true);
				}
			}

		[EditorBrowsable(EditorBrowsableState.Never)]
		public bool ShouldSerializeColor() {
			return !clrBorder.IsEmpty;
			}

		/// <summary>
		/// Legends get only the two sides across the dock direction; every other item, or a legend
		/// with another dock value, gets all four sides. Adjust is always set.
		/// </summary>
		private Internal.BorderCoreFlag GetFlags(Internal.AdornmentItem adornmentItem, DockArea dock) {
			if (adornmentItem == Internal.AdornmentItem.Legend) {
				switch (dock) {
					case DockArea.Left:
					case DockArea.Right:
						return Internal.BorderCoreFlag.Left | Internal.BorderCoreFlag.Right | Internal.BorderCoreFlag.Adjust;
					case DockArea.Top:
					case DockArea.Bottom:
						return Internal.BorderCoreFlag.Top | Internal.BorderCoreFlag.Bottom | Internal.BorderCoreFlag.Adjust;
					}
				}

			return Internal.BorderCoreFlag.Top | Internal.BorderCoreFlag.Left | Internal.BorderCoreFlag.Right | Internal.BorderCoreFlag.Bottom | Internal.BorderCoreFlag.Adjust;
			}
		/// <summary>
		/// None and any unlisted value map to 0.
		/// </summary>
		private Internal.BorderCoreType GetBorderType() {
			switch (borderType) {
				case SimpleBorderType.Color			: return Internal.BorderCoreType.Outer | Internal.BorderCoreType.Flat;
				case SimpleBorderType.Dark			: return Internal.BorderCoreType.DarkOuter;
				case SimpleBorderType.Light			: return Internal.BorderCoreType.LightOuter;

				case SimpleBorderType.SunkenOuter	: return Internal.BorderCoreType.SunkenOuter;
				case SimpleBorderType.SunkenInner	: return Internal.BorderCoreType.SunkenInner;
				case SimpleBorderType.Sunken		: return Internal.BorderCoreType.SunkenInner | Internal.BorderCoreType.SunkenOuter;

				case SimpleBorderType.RaisedOuter	: return Internal.BorderCoreType.RaisedOuter;
				case SimpleBorderType.RaisedInner	: return Internal.BorderCoreType.RaisedInner;
				case SimpleBorderType.Raised		: return Internal.BorderCoreType.RaisedInner | Internal.BorderCoreType.RaisedOuter;
				
				case SimpleBorderType.Etched		: return Internal.BorderCoreType.RaisedInner | Internal.BorderCoreType.SunkenOuter;
				case SimpleBorderType.Bump			: return Internal.BorderCoreType.SunkenInner | Internal.BorderCoreType.RaisedOuter;
				}

			return 0;
			}
		/// <summary>
		/// Swaps sunken and raised bits; Etched, Bump and the single-color styles map to the same
		/// value as GetBorderType.
		/// </summary>
		private Internal.BorderCoreType GetOppositeBorderType() {
			switch (borderType) {
				case SimpleBorderType.Color			: return Internal.BorderCoreType.Outer | Internal.BorderCoreType.Flat;
				case SimpleBorderType.Dark			: return Internal.BorderCoreType.DarkOuter;
				case SimpleBorderType.Light			: return Internal.BorderCoreType.LightOuter;

				case SimpleBorderType.SunkenOuter	: return Internal.BorderCoreType.RaisedOuter;
				case SimpleBorderType.SunkenInner	: return Internal.BorderCoreType.RaisedInner;
				case SimpleBorderType.Sunken		: return Internal.BorderCoreType.RaisedInner | Internal.BorderCoreType.RaisedOuter;

				case SimpleBorderType.RaisedOuter	: return Internal.BorderCoreType.SunkenOuter;
				case SimpleBorderType.RaisedInner	: return Internal.BorderCoreType.SunkenInner;
				case SimpleBorderType.Raised		: return Internal.BorderCoreType.SunkenInner | Internal.BorderCoreType.SunkenOuter;
				
				case SimpleBorderType.Etched		: return Internal.BorderCoreType.RaisedInner | Internal.BorderCoreType.SunkenOuter;
				case SimpleBorderType.Bump			: return Internal.BorderCoreType.SunkenInner | Internal.BorderCoreType.RaisedOuter;
				}

			return 0;
			}
		}
	}
