/*
 * Paints one chart frame, or prepares a chart for hit detection, from a chart control's scale
 * info, attributes and 3D view. The constructor copies the control's state, clones its global
 * attributes and adjusts them for the gallery, 3D and detection mode, then optionally sizes the 3D
 * engine. PaintChart then checks the gallery, draws the background, raises the pre-paint event,
 * draws panes, axes, titles and extensions before and after the series, and finally raises the
 * post-paint event and draws any notice strip. UpdateEngineView must run after the attribute
 * adjustments, because it reads the final 3D flag.
 */
using System;
using System.Drawing;
using ChartFX.WinForms.Internal;
using ChartFX.WinForms.Internal.Highlight;

namespace ChartFX.WinForms
{
	internal sealed partial class MarkPainter : PaintMarkBase
	{
		private const PaintBar DefaultPaintBar = PaintBar.Default;
		private const PaintBar PaintBarBackground = PaintBar.Background;
		private const PaintBar PaintBarSmooth = (PaintBar)0x800;
		private const PaintBar PaintBarContent = PaintBar.Contents;
		private const PaintBar PaintBarFrame = PaintBar.Frame;
		private const PaintBar PaintBarAllParts = PaintBar.Contents | PaintBar.Frame;
		private const SmoothFlags SmoothAll = SmoothFlags.All;
		private const ElementColor PointLabelTextColor = ElementColor.PointLabelText;
		private const ElementColor NoticeTextColor = (ElementColor)11;
		private const AttributesFlags DepthFlag = AttributesFlags.Show3D;
		private const AttributesFlags HorizontalFlag = AttributesFlags.Horizontal;
		private const AttributesFlags ClusterFlag = AttributesFlags.Cluster;
		private const MultiFlag MonochromeMultiFlag = MultiFlag.Color;
		private const AxisPaint AxisPaintPlain = AxisPaint.Before;
		private const AxisPaint AxisPaintDefault = AxisPaint.Before | AxisPaint.Grid | AxisPaint.CustomGrid | AxisPaint.Labels | AxisPaint.Axis | AxisPaint.Title;
		private const AxisPaint AxisPaintMaskA = AxisPaint.Grid | AxisPaint.CustomGrid;
		private const AxisPaint AxisPaintMaskB = AxisPaint.Labels;
		private const ExtensionKind PaintExtension = ExtensionKind.PaintX;

		/// <summary>
		/// Builds a painter around a graphics surface only, with no chart control, scale info or
		/// attributes attached.
		/// </summary>
		public MarkPainter(IGraphicsEx graph)
		{
			this.m_gx = graph;
			this.m_wPaintBar = DefaultPaintBar;
			this.m_highlightState = HighlightState.Normal;
		}

		/// <summary>
		/// Runs the full setup in non-detecting mode and prepares the 3D engine, then sets the
		/// target surface, because the chained constructor does not assign one.
		/// </summary>
		public MarkPainter(Chart crtControl, IGraphicsEx graph):this(crtControl, false, true)
		{
			this.m_gx = graph;
		}
		
		/// <summary>
		/// When bDetecting is true, highlighting is turned off, shadows are removed and the
		/// monochrome style is forced, so the hit-test pass draws flat shapes.
		/// </summary>
		public MarkPainter(Chart crtControl, bool bDetecting, bool bPrepareEngine)
		{
			this.ud = crtControl;
			this.uc = crtControl;
			this.m_culture = this.uc.Culture;
			this.m_scaleInfo = this.uc.ScaleInfo;
			this.m_engine3D = this.m_scaleInfo.m_engine3D;
			this.m_wPaintBar = DefaultPaintBar;
			this.m_bDetecting = bDetecting;
			if (this.m_scaleInfo.m_bUseXData)
				this.m_flags |= PaintMarkFlags.UseXData;
			this.m_nDepth = this.m_scaleInfo.m_nDepth;
			this.m_nSideBySide = this.m_scaleInfo.m_nSideBySide;
			this.m_highlightManager = crtControl.Highlight;
			this.m_highlightState = HighlightState.Normal;
			if (bDetecting) 
				this.m_modeHighlight = HighlightModes.None;
			else 
			{
				this.m_modeHighlight = this.m_highlightManager.Mode;

				if ((this.m_modeHighlight&HighlightModes.On) != 0x00)
				{
					// The same probe goes to all three resolver queries; a series query that is
					// not refused fills probe.Series, and that series is kept as the highlighted
					// one.
					IHighlightResolver resolver = this.m_highlightManager.Resolver;

					this.m_highlightProbe = new SeriesPointInfo();
					if (resolver.CanHighlight(HighlightType.Series, this.m_highlightProbe)!=Highlightable.No)
					{
						this.m_flags |= PaintMarkFlags.HighlightSeries;
						this.m_highlightedSeries = this.m_highlightProbe.Series;
					}
					if (resolver.CanHighlight(HighlightType.Point, this.m_highlightProbe)!=Highlightable.No)
						this.m_flags |= PaintMarkFlags.HighlightPoint;
					if (resolver.CanHighlight(HighlightType.SeriesPoint, this.m_highlightProbe)!=Highlightable.No)
						this.m_flags |= PaintMarkFlags.HighlightMarker;
				}
				else
					this.m_modeHighlight = HighlightModes.None;
			}

			// The setup below runs only when this increment brings m_nValidated to 1.
			this.m_nValidated++;
			if (this.m_nValidated > 1)
				return;

			// m_attributesGlobal is a clone, so the gallery, 3D and cluster adjustments below change only this
			// paint's attributes and never the control's global ones.
			this.m_attributesGlobal = this.uc.GlobalAttributes.Clone();
			this.m_attributesDetect = this.m_attributesThis = this.m_attributesGlobal;

			// The marker size is converted from logical to physical units once here, so later
			// drawing works in device units.
			this.m_attributesThis.markerSize = (short)this.m_scaleInfo.LogicalToPhysical(this.m_attributesThis.markerSize);
			this.m_attributesThis.pointLabels.textColor = this.ResolveColor(PointLabelTextColor, this.m_attributesGlobal.pointLabels.textColor);

			this.m_nDepthVal = this.ud.View3D.Depth;
			this.m_rotatedView = this.ud.View3D.Rotated;
			this.m_dwTypeExVal = this.ud.ExtraStyle;
			this.m_globalMultiMask = this.uc.GlobalAttributes.multiMask;
			this.m_dwMultiMask = this.m_globalMultiMask;
			this.ApplyGalleryProp(this.m_attributesGlobal.typeProp);
			// Panes are used only when they carry settings and the gallery has axes; m_paneLayoutSlots gets one
			// layout slot per pane.
			if (this.ud.ShouldSerializePanes() && (this.m_dwTypeProp & GalleryProp.Axis) != 0)
				this.m_panes = this.ud.Panes;
			else
				this.m_panes = null;
			if (this.m_panes != null)
				this.m_paneLayoutSlots = new PaneLayout[this.m_panes.Count];

			// Horizontal orientation is cleared unless the gallery supports it, and 3D is cleared
			// if the gallery forbids it.
			if ((this.m_dwTypeProp & GalleryProp.Horz) == 0)
				this.m_attributesGlobal.flags &= ~HorizontalFlag;

			if ((this.m_dwTypeProp & GalleryProp.No3D) != 0)
				this.m_attributesGlobal.flags &= ~DepthFlag;

			Attributes3D v3d = this.ud.View3D;
			// For galleries that cannot show a rotated 3D view, a fresh enabled view replaces the
			// control's view. Only this painter's engine changes.
			if ((this.m_dwTypeProp & GalleryProp.No3DView) != 0 && this.m_rotatedView)
			{
				v3d = new Attributes3D(null);
				v3d.Enabled = true;
				this.m_engine3D = new Engine3D(v3d);
				this.m_rotatedView = false;
			}

			bool bGalleryMulti = this.IsMulti(MultiFlag.Gallery);

			// Clustering is cleared for 2D axis galleries and for galleries that forbid it. It is
			// forced only for must-cluster galleries that are not stacked, not multi-stacked, and
			// either not a multi-gallery or without axes.
			if (!this.IsFlag(AttributesFlags.Show3D) && (this.m_dwTypeProp & GalleryProp.Axis) != 0)
			{
				this.m_attributesGlobal.flags &= ~ClusterFlag;
			}
			else if ((this.m_dwTypeProp & GalleryProp.NoCluster) != 0)
			{
				this.m_attributesGlobal.flags &= ~ClusterFlag;
			}
			else if ((this.m_dwTypeProp & GalleryProp.MustCluster) != 0)
			{
				if ((!bGalleryMulti || (this.m_dwTypeProp & GalleryProp.Axis) == 0) && this.m_attributesGlobal.stacked == Stacked.No && !this.m_scaleInfo.m_multiStacked)
					this.m_attributesGlobal.flags |= AttributesFlags.Cluster;
			}

			if (!bGalleryMulti)
			{
				if ((this.m_dwTypeProp & GalleryProp.Stacked) == 0)
					this.m_attributesGlobal.stacked = Stacked.No;

				if ((m_dwTypeProp & GalleryProp.AlwaysHorz) != 0)
					this.m_attributesGlobal.flags |= AttributesFlags.Horizontal;

				// A contour chart is drawn as a top-down 3D view: AngleX 90, AngleY 0 and no
				// perspective. The depth becomes the control width scaled by 100 over its height,
				// and the height check keeps a zero height out of that calculation.
				if (this.m_attributesGlobal.gallery == Gallery.Contour)
				{
					v3d = new Attributes3D(null);
					v3d.Enabled = true;
					v3d.AngleX = 90;
					v3d.AngleY = 0;
					v3d.Perspective = 0;
					v3d.Rotated = this.m_rotatedView = true;
					this.m_engine3D = new Engine3D(v3d);
					this.m_attributesGlobal.flags |= AttributesFlags.Show3D | AttributesFlags.Cluster;
					if (this.m_scaleInfo.m_rcControl.Height != 0)
						this.m_nDepthVal = ChartUtilities.MulDiv(this.m_scaleInfo.m_rcControl.Width, 100, this.m_scaleInfo.m_rcControl.Height);
					this.m_contourView = true;
				}
			}

			// Without 3D, the engine is reset to the default one and rotation is dropped, whatever
			// the gallery checks above chose.
			if ((this.m_attributesGlobal.flags & AttributesFlags.Show3D) == 0)
			{
				this.m_rotatedView = false;
				this.m_engine3D = Engine3D.CreateDefault();
			}

			if (bDetecting)
			{
				if (this.m_engine3D.Shadow != Shadow.None)
				{
					// The shadow is removed on a cloned view, so the control's own view keeps its
					// shadow setting.
					Attributes3D v3d2 = v3d.CloneView();
					v3d2.Shadow = Shadow.None;
					v3d2.Enabled = v3d.Enabled;
					this.m_engine3D = new Engine3D(v3d2);
				}
				this.m_dwMultiMask &= ~MonochromeMultiFlag;
				this.m_dwTypeExVal |= ChartStyles.Monochrome;
			}

			if (bPrepareEngine)
				this.UpdateEngineView();

			this.m_axesStyle = crtControl.AxesStyle;
			this.m_axisX = this.m_attributesGlobal.axisX;
			this.m_axisY = this.m_attributesGlobal.axisY;
			this.m_linearAxisX = (this.m_axisX.Flags & AxisFlags.NonLinear) == 0;
			this.m_pointAttrAxisX = (this.m_axisX.Flags & AxisFlags.PointAttr) != 0;
		}
		
		/// <summary>
		/// The checks run in a fixed order: licence error, then serializing or an empty series or
		/// point count, then an inconsistent gallery. The first check that fails returns false.
		/// strWarning is filled from the string table only when bMessage is true, and the licence
		/// argument is formatted with the chart's culture.
		/// </summary>
		private bool ValidateGallery(bool bMessage, out string strWarning)
		{
			strWarning = null;
			if (this.ud.HasLicenseError)
			{
				if (bMessage)
				{
					string arg;
					string key = this.ud.GetLicenseStatus(out arg);
					strWarning = this.uc.GetStringFromTable(key);
					if (arg != null)
						strWarning = string.Format(this.m_culture, strWarning, new object[1] { arg });
				}
				return false;
			}
			if (this.ud.IsSerializing || this.m_scaleInfo.m_seriesCount == 0 || this.m_scaleInfo.m_pointCount == 0)
			{
				if (bMessage)
					strWarning = this.uc.GetStringFromTable("NoData");
				return false;
			}
			if ((this.m_scaleInfo.m_flags & ScaleFlags.InvalidGallery) != 0)
			{
				if (bMessage)
					strWarning = this.uc.GetStringFromTable("GalleryInconsistency");
				return false;
			}
			return true;
		}

		private bool IsGalleryValid()
		{
			string strWarning;
			return this.ValidateGallery(false, out strWarning);
		}

		internal void PaintChart(IFrame frame, PaintBar mask, out int iLimit)
		{
			iLimit = 0;

			string strWarning;
			bool validGallery = this.ValidateGallery(true, out strWarning);
			// A mask with neither Contents nor Frame is widened to both. For example, a mask of
			// only the 0x800 smoothing bit becomes Contents|Frame, so the smoothing check below no
			// longer sees that bit.
			if ((mask & PaintBarAllParts) == 0)
				mask = PaintBarAllParts;

			// The background is drawn before the early returns below, so it still appears when
			// PaintNoChart is set or the chart rectangle is empty.
			if ((this.m_wPaintBar & PaintBarBackground) != 0)
				this.DrawBar(this.m_wPaintBar, frame.Background, validGallery, frame.Origin);

			if (this.IsStyle(ChartStyles.PaintNoChart))
				return;
			if (m_scaleInfo.m_rcChart.right <= m_scaleInfo.m_rcChart.left || m_scaleInfo.m_rcChart.bottom <= m_scaleInfo.m_rcChart.top)
				return;

			this.uc.PrepareGraphics(this.m_gx);
			if ((mask & PaintBarSmooth) != 0)
				this.m_gx.Smooth = SmoothAll;

			AxisPaint before = AxisPaint.None;
			bool bAxisGallery = (this.m_scaleInfo.m_dwTypeProp & GalleryProp.Axis) != 0;
			bool bShow3D = IsFlag(AttributesFlags.Show3D);
			bool bAxesPainted = false;
			// PrepareSeriesPass runs only for a valid gallery, and its result decides whether
			// ReleaseResources is called after painting.
			bool bRelease = validGallery ? this.PrepareSeriesPass(bAxisGallery) : false;

			string strNotice = ud.License.o();
			CustomPaintEventArgs paintArgs = new CustomPaintEventArgs(this.m_gx.Graphics, m_scaleInfo.m_rcControl.Width, m_scaleInfo.m_rcControl.Height);
			this.ud.OnPrePaint(paintArgs);
			// If a pre-paint handler marks the event handled, panes, axes and series are skipped.
			// The post-paint event and the notice strip below still run.
			if (!paintArgs.Handled)
			{
				if (validGallery)
				{
					before = this.PaintBeforeAxes(bShow3D, bAxisGallery, mask);
					bAxesPainted = true;
					if (bAxisGallery)
					{
						if ((mask & PaintBarContent) != 0)
							this.PaintMarkers();
						// iLimit is set only for axis galleries, as the visible mark count plus
						// the scroll position; for example, 10 marks at scroll 5 give 15. Other
						// galleries leave it at 0.
						iLimit = m_scaleInfo.m_nNumMark + m_scaleInfo.m_nScrollPos;
					}
					else
						this.PaintSeriesMarks();
				}
				else if (ud.CanRenderTo(m_gx) && !ud.License.b())
				{
					// When the gallery check fails, the warning text is drawn instead of the
					// chart, and the notice is cleared so it is not drawn on top of the warning.
					this.DrawCaption(this.ud.Font, strWarning);
					strNotice = null;
				}
			}

			// After-axis painting runs only when before-axis painting ran, because it reuses the
			// flags that PaintBeforeAxes returned.
			if (bAxesPainted)
				this.PaintAfterAxes(bShow3D, bAxisGallery, before);
			if (bRelease)
				this.ReleaseResources();
			this.ud.OnPostPaint(paintArgs);

			if (strNotice != null && !ud.License.b(true))
			{
				Font f = ((IAmbientDisplay)uc).AmbientFont;
				Brush b = new SolidBrush(((IAmbientDisplay)uc).GetElementColor(NoticeTextColor));
				// The notice goes in a strip one font height tall along the bottom of the control,
				// centred. The surface's current object is cleared while drawing and restored
				// afterwards.
				Rectangle rcD = (Rectangle)m_scaleInfo.m_rcControl;
				int iHeight = f.Height;
				rcD.Y = rcD.Bottom - iHeight;
				rcD.Height = iHeight;
				StringFormat sFormat = new StringFormat();
				sFormat.Alignment = StringAlignment.Center;
				object gdiObject = m_gx.CurrentObject;
				m_gx.CurrentObject = null;
				m_gx.DrawString(strNotice, f, b, rcD, sFormat);
				m_gx.CurrentObject = gdiObject;
				b.Dispose();
			}

			if ((ud.License.f() & LicenseFlags.z) != 0)
				DrawVersionInfo(this.m_gx, this.ud, 0f);
		}

		/// <summary>
		/// Builds one paint-flag set for panes and another for axes from the mask. Without Frame,
		/// the pane labels are dropped and the axes get FullPaint. Without Contents, the grids are
		/// dropped, NoBorder is added, and the axes also lose their labels. For example, a
		/// Frame-only mask leaves the axes with Axis, Title, Before and NoBorder. The returned
		/// union of pane and axis results tells PaintAfterAxes what is still pending.
		/// </summary>
		private AxisPaint PaintBeforeAxes(bool bShow3D, bool bAxisGallery, PaintBar mask)
		{
			AxisPaint ap = AxisPaint.None;
			Rectangle[] pra = this.m_scaleInfo.GetMarginsArray();
			if (bAxisGallery && !IsStyle(ChartStyles.OnlyChart))
			{
				this.ud.Panes.PaintPanes(this, this.ud.PlotAreaBackground, !this.m_contourView);
				this.ud.AxesX.UpdateScale(this);

				// A contour view limits the pane flags to Before, so no grid, labels, axis or
				// title are drawn on panes.
				AxisPaint apPanes = this.m_contourView ? AxisPaintPlain : AxisPaintDefault;
				AxisPaint apAxes = AxisPaint.Axis | AxisPaint.Grid | AxisPaint.Labels | AxisPaint.Title | AxisPaint.CustomGrid | AxisPaint.Before;
				if ((mask & PaintBarFrame) == 0)
				{
					apPanes &= ~AxisPaintMaskB;
					apAxes |= AxisPaint.FullPaint;
				}
				if ((mask & PaintBarContent) == 0)
				{
					apPanes &= ~AxisPaintMaskA;
					apPanes |= AxisPaint.NoBorder;
					apAxes &= ~AxisPaintMaskA;
					apAxes |= AxisPaint.NoBorder;
					apAxes &= ~AxisPaintMaskB;
				}
				ap = this.ud.Panes.ResolveAxisPaint(this, pra, apPanes);
				ap |= this.ud.AxesX.CollectPaint(this, pra, apAxes);

				if (bShow3D && IsFlag(AttributesFlags.Cluster))
					this.DrawDepthLabels();
				this.DrawGridFronts(bShow3D, true);
			}

			if (this.ud.ShouldSerializeTitles())
				this.ud.Titles.Paint(this, pra);

			if (this.ud.ShouldSerializeExtensions())
			{
				ExtensionCollection ex = this.ud.Extensions;
				ex.InvokeExtensionMethod(PaintExtension, IPaintXMethod.PaintBefore, new object[] { this.m_gx, (Rectangle)this.m_scaleInfo.m_rcControl, this.m_scaleInfo.IsPrinting, this.m_scaleInfo.m_nLogX, this.m_scaleInfo.m_nLogY });
			}
			return ap;
		}

		/// <summary>
		/// Axes and panes are painted a second time only when a before pass reported the After
		/// flag, and with the same flags. In a contour view the panes receive None.
		/// </summary>
		private void PaintAfterAxes(bool bShow3D, bool bAxisGallery, AxisPaint before)
		{
			if (bAxisGallery)
			{
				this.DrawGridFronts(bShow3D, false);
				if ((before & AxisPaint.After) != 0)
				{
					Rectangle[] pra = this.m_scaleInfo.GetMarginsArray();
					this.ud.AxesX.CollectPaint(this, pra, before);
					this.ud.Panes.ResolveAxisPaint(this, pra, this.m_contourView ? AxisPaint.None : before);
				}
				this.DrawRealTimeMarkers();
			}
			if (this.ud.ShouldSerializeExtensions())
			{
				ExtensionCollection ex = this.ud.Extensions;
				ex.InvokeExtensionMethod(PaintExtension, IPaintXMethod.PaintAfter, new object[] { this.m_gx, (Rectangle)this.m_scaleInfo.m_rcControl, this.m_scaleInfo.IsPrinting, this.m_scaleInfo.m_nLogX, this.m_scaleInfo.m_nLogY });
			}
		}

		/// <summary>
		/// An empty colour falls back to the control's ambient colour for that element; any other
		/// colour is returned unchanged.
		/// </summary>
		internal Color ResolveColor(ElementColor element, Color color)
		{
			if (color.IsEmpty)
				return ((IAmbientDisplay)this.uc).GetElementColor(element);
			return color;
		}

		/// <summary>
		/// Does nothing without 3D. Otherwise it converts the wall width to physical units and
		/// resizes the engine over a depth range padded by the wall on both sides; a wall of 4 with
		/// zMax 100 gives -4 to 104. The chart rectangle is widened by the wall at the bottom when
		/// there is a floor, and on the right or left according to the sign of m_x3DSig, before the
		/// view is selected.
		/// </summary>
		public void UpdateEngineView()
		{
			if (!IsFlag(AttributesFlags.Show3D))
				return;
			int nWall = this.m_scaleInfo.LogicalToPhysical(this.m_scaleInfo.m_wallWidth);
			this.m_engine3D.Resize(ref this.m_scaleInfo.m_rcControl, -nWall, this.m_scaleInfo.m_zMax + nWall, 1);
			RECT rc = this.m_scaleInfo.m_rcChart;
			if (this.m_scaleInfo.HasFloor)
				rc.bottom += nWall;
			if (this.m_scaleInfo.m_x3DSig >= 0)
				rc.right += nWall;
			else
				rc.left -= nWall;
			this.m_engine3D.SelectView(ref this.m_scaleInfo.m_rcControl, ref rc, -nWall, this.m_scaleInfo.m_zMax + nWall);
		}
	}
}
