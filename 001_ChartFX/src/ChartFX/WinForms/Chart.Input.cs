using System;
using System.ComponentModel;
using System.IO;
using System.Runtime.Serialization;
using System.Security;
using System.Text;
using System.Windows.Forms;
using System.Drawing;
using System.Drawing.Imaging;
using ChartFX.WinForms.Internal;
using ChartFX.WinForms.Internal.Highlight;

namespace ChartFX.WinForms
{
	public partial class Chart : Control, IDeserializationCallback, IFrameClient, IAdornmentHost, IContainerX, IDualData, IDataAmbient, IPaintDCHost, IPersistable, ISerializable, ISupportInitialize, IChartCompatible
	{
		#region Internal attributes and methods
		/// <summary>
		/// Returns a shared, lazily created default style for each gallery. The returned instances
		/// are static and shared across all charts, so callers must not modify them. Scatter, Area
		/// and unknown galleries have no default and return null.
		/// </summary>
		internal static PointAttributes GetPointAttributes(Gallery gallery, object highlightManager)
		{
			switch (gallery)
			{
				case Gallery.Lines:
					{
						if (linePointAttributes == null)
						{
							linePointAttributes = new PointAttributes();
							linePointAttributes.Line.Width = 2;
							linePointAttributes.MarkerSize = 4;
						}
						return linePointAttributes;
					}
				case Gallery.Bar:
					{
						if (barPointAttributes == null)
						{
							barPointAttributes = new PointAttributes();
						}
						return barPointAttributes;
					}
				case Gallery.Scatter:
				case Gallery.Area:
					{
						return null;
					}
				// For Pie, the style depends on whether the highlight manager can highlight a
				// whole series. A null or non-IHighlightManager argument is treated as not
				// highlightable.
				case Gallery.Pie:
					{
						bool highlightable = false; 
						IHighlightManager hm = highlightManager as IHighlightManager;

						if (hm != null)
						{
							highlightable = hm.CanHighlight(HighlightType.Series, new SeriesPointInfo()) != Highlightable.No;
						}

						if (highlightable)
						{
							if (defaultPointAttributes == null)
							{
								defaultPointAttributes = new PointAttributes();
								defaultPointAttributes.Border.Width = 2;
							}
							return defaultPointAttributes;
						}

						// When a pie cannot be highlighted, borders are drawn between segments as
						// well.
						if (areaPointAttributes == null)
						{
							areaPointAttributes = new PointAttributes();
							areaPointAttributes.Border.BetweenSegments = true;
							areaPointAttributes.Border.Width = 2;
						}
						return areaPointAttributes;
					}
				default:
					return null;
			}

		}

		/// <summary>
		/// Highlights the specified object, as a result of the action of the right mouse button,
		/// and keeps it highlighted until it is released.
		/// </summary>
		/// <param name="highlightableInfo">The object to highlight.</param>
		internal void HighlightObject(IUIObject highlightableInfo)
		{
			IHighlightManager hlmgr = highlightAttributes;
			if (highlightAttributes.Enabled == false)
				return;

			hlmgr.ShowHighlightedObject(highlightableInfo, System.Windows.Forms.MouseButtons.Right);
			// The flag pairs this Lock(1) with a single Lock(-1) in ReleaseHighlight, so repeated
			// releases cannot unbalance the lock count.
			if (!highlightLocked)
				hlmgr.Lock(1);
			highlightLocked = true;
			// Checks Enabled before locking, so a disabled highlight never sets highlightLocked,
			// and ReleaseHighlight then does nothing.
			commandBridge.suppressNotify = true;
		}

		/// <summary>
		/// Releases the highlight that was locked by the right click.
		/// </summary>
		/// <param name="status">If true, the highlight is also cleared.</param>
		internal void ReleaseHighlight(bool status)
		{
			// Returning early here keeps the Lock/Unlock calls balanced when no right-click
			// highlight is held.
			if (!highlightLocked)
				return;

			highlightLocked = false;
			IHighlightManager hm = highlightAttributes;
			hm.Lock(-1);
			if (status)
				hm.ClearHighlight(null);
		}
		#endregion

		private IGraphicsEx CreateGraphicsEx()
		{
			return new GraphicsEx(CreateGraphics());
		}

		/// <summary>
		/// Gets the default color for bitmaps to help anti-alias the chart's control bitmap.
		/// </summary>
		/// <value>The default color for bitmaps, used for anti-aliasing, that corresponds to
		/// the parent color, if there is one. Otherwise, <see cref="System.Drawing.Color.White"/>.</value>
		private Color DefaultPageColor
		{
			get
			{
				Color pageColor = Color.White;
				// Reading Parent can throw a SecurityException under partial trust; in that case
				// the default stays White.
				try 
				{
					if (Parent != null)
					{
						pageColor = Parent.BackColor;
					}
				}
				catch (SecurityException)
				{}
				return pageColor;
			}
		}

		#region "Callbacks"
		
		#region IAmbientDisplay Members
		void IAmbientDisplay.ShowContextMenu(Point screenPos, IUIObject currentUI, bool highlightable)
		{
			drawSurface.ShowContextMenu(screenPos, currentUI, highlightable);
		}
		#endregion

		#region IAmbient Members

		void IAmbient.SetFocus()
		{
			Focus();
		}
		#endregion

		#region IDataAmbient Members
		void IDataAmbient.InvalidatePoint(int nSeries, GalleryProp prop, bool nEverything, bool bEntireUpdate, int iPoint)
		{
			drawSurface.InvalidateMarkerRegion(nSeries, prop, nEverything, bEntireUpdate, iPoint);
			if (ChartCommandRenderer.IsDockableBarVisible(grid))
				grid.Repaint();
		}

		void IDataAmbient.ScrollPlotArea(int areaOffset, bool bHorizontal, bool bProcessScrollHorizontal)
		{
			drawSurface.InvalidateAxisMarks(areaOffset, bHorizontal, bProcessScrollHorizontal);
		}
		
		PropertyDescriptorCollection IDataAmbient.CurrentDataSourceColumns
		{
			get
			{
				if (DataSource == null)
					return null;

				IDataProvider provider = DataSourceSettings.ResolveDataProvider();
				if (provider == null)
					return new PropertyDescriptorCollection(new PropertyDescriptor[0]);

				return provider.GetItemProperties();
			}
		}

		PropertyDescriptorCollection IDataAmbient.GetDataSourceColumns(object dataSource)
		{
			IDataProvider provider = DataSourceSettings.DetectDataProvider(dataSource, this);
			if (provider == null)
				return null;

			return provider.GetItemProperties();
		}
		#endregion

		#region IAdornmentHost members
		void IAdornmentHost.OnAdornmentDirty(bool dirtyLayout, bool dirtyTexture)
		{
			if (dirtyLayout)
			{
				RepaintParts((dirtyTexture) ? (RepaintFlags.Bar | RepaintFlags.BarUpdate) : RepaintFlags.Bar);
				return;
			}

			// A texture-only change repaints the adornments, child windows and plot area, and
			// leaves the layout as it is.
			RepaintParts(RepaintFlags.AdornmentUpdate | RepaintFlags.ChildWindowUpdate | RepaintFlags.PlotAreaUpdate);
		}

		void IAdornmentHost.RecalcLayout(bool even)
		{
			RepaintParts((even) ?  (RepaintFlags.BarUpdate | RepaintFlags.Bar) : RepaintFlags.Bar);
		}

		#endregion

		#region IContainerX Members

		Graphics IContainerX.CreateGraphics()
		{
			if (drawSurface != null)
			{
				return drawSurface.CreateGraphics();
			}
			return null;
		}

		void IContainerX.Invalidate(Rectangle rect)
		{
			// While NoInvalidate is set, nothing is invalidated and no plot-area update is queued.
			if ((internalFlags & ChartFlags.NoInvalidate) != 0)
				return;

			// An empty rectangle means the whole draw surface.
			if (rect.IsEmpty)
				drawSurface.Invalidate();
			else
				drawSurface.Invalidate(rect);

			layout.m_pendingUpdates |= RepaintFlags.PlotAreaUpdate;
		}

		object IContainerX.Window
		{
			get 
			{
				return drawSurface; 
			}
		}
		#endregion

		#region "IFrameClient"
		void IFrameClient.LayoutClient(BarLayoutEventArgs evtArgs, LayoutClientState state)
		{
			switch (state)
			{
				case LayoutClientState.Layout :
					drawSurface.SetBounds(evtArgs.m_rect.X, evtArgs.m_rect.Y, evtArgs.m_rect.Width, evtArgs.m_rect.Height);
					RepaintParts(RepaintFlags.ChildWindowUpdate | RepaintFlags.PaintPlotArea);
					break;
				case LayoutClientState.PreLayout :
					RepaintParts(RepaintFlags.AllParts);
					break;
				case LayoutClientState.PreLayoutPaint :
					RepaintParts(RepaintFlags.PaintPlotArea);
					// When printing, the chart rectangle is computed for the printer, and
					// evtArgs.m_rect is replaced with the result.
					CalculateChartRect(evtArgs.m_gx, ((evtArgs.m_flags & LayoutFlag.Print) != 0), ref evtArgs.m_rect);
					break;
				case LayoutClientState.LayoutPaint :
					RepaintParts(RepaintFlags.PaintPlotArea);
					break;
				default :
					return;
			}
		}
		#endregion
		#endregion

		#region Hit-Test / Keyboard / Mouse methods
		void IChartCompatible.OnMouseDown(HitTestEventArgs evtargs)
		{
			OnMouseDown(evtargs);
		}
		void IChartCompatible.OnMouseUp(HitTestEventArgs evtargs)
		{
			OnMouseUp(evtargs);
		}
		void IChartCompatible.OnMouseMove(HitTestEventArgs evtargs)
		{
			OnMouseMove(evtargs);
		}
		void IChartCompatible.OnMouseClick(HitTestEventArgs evtargs)
		{
			OnMouseClick(evtargs);
		}
		void IChartCompatible.OnMouseDoubleClick(HitTestEventArgs evtargs)
		{
			OnMouseDoubleClick(evtargs);
		}

		/// <summary>
		/// Raises the <see cref="Control.MouseEnter"/> event.
		/// </summary>
		/// <param name="e">An <see cref="EventArgs"/> that contains the event data.</param>
		protected internal void OnMouseEnter(EventArgs e)
		{
			base.OnMouseEnter(e);
		}

		/// <summary>
		/// Raises the <see cref="Control.MouseLeave"/> event.
		/// </summary>
		/// <param name="e">An <see cref="EventArgs"/> that contains the event data.</param>
		protected internal void OnMouseLeave(EventArgs e)
		{
			base.OnMouseLeave(e);
		}

		/// <summary>
		/// Raises the <see cref="Control.GotFocus"/> event.
		/// </summary>
		/// <param name="e">An <see cref="EventArgs"/> that contains the event data.</param>
		protected override void OnGotFocus(EventArgs e)
		{
			// When a keyboard extension handles the focus change, the GotFocus event is not
			// raised.
			if (extensions != null && extensions.InvokeExtensionMethod(ExtensionKind.Keyboard, IKeyboardXMethod.SetFocus, new object[] { true }))
				return;

			base.OnGotFocus(e);
		}

		/// <summary>
		/// Raises the <see cref="Control.LostFocus"/> event.
		/// </summary>
		/// <param name="e">An <see cref="EventArgs"/> that contains the event data.</param>
		protected override void OnLostFocus(EventArgs e)
		{
			// When a keyboard extension handles the focus change, the LostFocus event is not
			// raised.
			if (extensions != null && extensions.InvokeExtensionMethod(ExtensionKind.Keyboard, IKeyboardXMethod.SetFocus, new object[] { false }))
				return;

			base.OnLostFocus(e);
		}

		/// <summary>
		/// Raises the <see cref="Control.MouseWheel"/> event.
		/// </summary>
		/// <param name="e">A <see cref="MouseEventArgs"/> that contains the event data.</param>
		protected override void OnMouseWheel(MouseEventArgs e)
		{
			base.OnMouseWheel(e);
			int pos = AxisX.ScrollPosition;

			if (!layout.m_bHorizontal)
				pos -= e.Delta / 120;
			else
				pos += e.Delta / 120;

			// Only the upper bound is enforced here, so pos is never larger than ScrollSize; no
			// lower bound is applied in this method.
			AxisX.ScrollPosition = Math.Min(pos, AxisX.ScrollSize);
			OnUserScroll(new AxisEventArgs(AxisX));
		}
	
		/// <summary>
		/// Raises the <see cref="Control.KeyDown"/> event.
		/// </summary>
		/// <param name="e">A <see cref="KeyEventArgs"/> that contains the event data.</param>
		protected override void OnKeyDown(KeyEventArgs e)
		{
			// An extension that handles the key consumes it completely, and the KeyDown event is
			// not raised.
			if (extensions != null && extensions.InvokeExtensionMethod(ExtensionKind.Keyboard, IKeyboardXMethod.KeyDown, new object[] { e }))
				return;

			base.OnKeyDown(e);
			int moveX = 0, moveY = 0;

			// Checked after base.OnKeyDown so that KeyDown subscribers can mark the key handled
			// and suppress scrolling.
			if (e.Handled)
				return;

			// While a highlight is active, the arrow and other keys drive the highlight instead of
			// scrolling.
			if (highlightAttributes.IsHighlighting)
			{
				highlightAttributes.HandleKey(true, e, drawSurface);
				return;
			}

			switch (e.KeyCode)
			{
				case Keys.Prior:
					// A page is the number of visible marks divided by the current step,
					// truncated. For example, 10 marks with a step of 3 gives a page of 3.
					moveX = -(int)(layout.m_nNumMark / AxisX.CurrentStep);
					break;
				case Keys.Next:
					moveX = (int)(layout.m_nNumMark / AxisX.CurrentStep);
					break;
				case Keys.End:
					// Moves by the distance to the end, so the sum applied below lands exactly on
					// ScrollSize.
					moveX = AxisX.ScrollSize - AxisX.ScrollPosition;
					break;
				case Keys.Home:
					moveX = -AxisX.ScrollPosition;
					break;
				case Keys.Left:
					moveX = -1;
					break;
				case Keys.Up:
					moveY = 1;
					break;
				case Keys.Right:
					moveX = 1;
					break;
				case Keys.Down:
					moveY = -1;
					break;
			}

			// In a horizontal chart the axes are drawn transposed, so the arrow keys swap meaning.
			// Left and Right then scroll AxisY, and Up and Down scroll AxisX. Page and Home/End
			// values are swapped too.
			if (layout.m_bHorizontal)
				ChartUtilities.Swap(ref moveX, ref moveY);

			if (moveX != 0)
			{
				AxisX.ScrollPosition += moveX;
				OnUserScroll(new AxisEventArgs(AxisX));
			}

			if (moveY != 0)
			{
				AxisY.ScrollPosition += moveY;
				OnUserScroll(new AxisEventArgs(AxisY));
			}
		}
		
		/// <summary>
		/// Raises the <see cref="Control.KeyUp"/> event.
		/// </summary>
		/// <param name="e">A <see cref="KeyEventArgs"/> that contains the event data.</param>
		protected override void OnKeyUp(KeyEventArgs e)
		{
			if (extensions != null && extensions.InvokeExtensionMethod(ExtensionKind.Keyboard, IKeyboardXMethod.KeyUp, new object[] { e }))
				return;

			base.OnKeyUp(e);

			if (highlightAttributes.IsHighlighting)
				highlightAttributes.HandleKey(false, e, drawSurface);
		}

		/// <summary>
		/// Raises the <see cref="Control.HandleDestroyed"/> event.
		/// </summary>
		/// <param name="e">An <see cref="EventArgs"/> that contains the event data.</param>
		protected override void OnHandleDestroyed(EventArgs e)
		{
			// Saving is skipped while the control is being disposed, so it only happens when the
			// handle is destroyed during the control's normal life.
			if (personalizeSettings.AutoSave && Dirty && !Disposing)
				personalizeSettings.Save();

			base.OnHandleDestroyed(e);
		}

		/// <summary>
		/// Raises the <see cref="Control.ParentChanged"/> event.
		/// </summary>
		/// <param name="e">An <see cref="EventArgs"/> that contains the event data.</param>
		protected override void OnParentChanged(EventArgs e)
		{
			base.OnParentChanged(e);
			try 
			{
				if (Parent != null)
				{
					// The single handler instance is reused so that the -= on the old parent
					// removes exactly what was added.
					if (loadedHandler == null)
						loadedHandler = new System.EventHandler(OnParentBackColorChanged);

					// Detaches from the previous parent before attaching to the new one, so a
					// parent that is no longer used does not keep repainting this chart.
					if (parentControl != null)
						parentControl.BackColorChanged -= loadedHandler;

					Parent.BackColorChanged += loadedHandler;
					parentControl = Parent;
				}
				else if (parentControl != null)
				{
					parentControl.BackColorChanged -= loadedHandler;
					parentControl = null;
				}

				Invalidate();
			}
			catch (SecurityException)
			{}
		}
		#endregion

		#region Events notifications
		/// <summary>
		/// Raises the <see cref="Control.Resize"/> event.
		/// </summary>
		/// <param name="e">Event data.</param>
		protected override void OnResize(EventArgs e)
		{
			// Set before base.OnResize so that Resize handlers already see the frame as sized.
			frame.HasSize = true;
			base.OnResize(e);
			RepaintParts(RepaintFlags.Bar);
		}

		/// <summary>
		/// Raises the <see cref="Control.Paint"/> event.
		/// </summary>
		/// <param name="e">Event data.</param>
		protected override void OnPaint(PaintEventArgs e)
		{
			// Painting is skipped while the chart is being serialized.
			if (IsSerializing)
				return;

			IGraphicsEx gx = new GraphicsEx(e.Graphics);
			Rectangle clientRect = ClientRectangle;

			// The layout is recalculated only when a Bar repaint is pending. A full update is done
			// only when both Bar and BarUpdate are pending.
			if ((layout.m_pendingUpdates & RepaintFlags.Bar) != 0)
				RecalcLayout(gx, (layout.m_pendingUpdates & (RepaintFlags.Bar | RepaintFlags.BarUpdate)) == (RepaintFlags.Bar | RepaintFlags.BarUpdate));

			frame.Paint(gx, ref clientRect, PaintBar.Bar | PaintBar.PlotArea);
		}
		#endregion

		/// <summary>
		/// Repaints the chart when the parent's background color changes.
		/// </summary>
		/// <param name="sender">Object that sent the event.</param>
		/// <param name="e">Event data.</param>
		private void OnParentBackColorChanged(object sender, System.EventArgs e)
		{
			Invalidate();
		}

		/// <summary>
		/// Applies the personalization defaults once, outside of design mode.
		/// </summary>
		internal void InitializePersonalization()
		{
			if (DesignMode)
				return;

			// Runs at most once per instance; the flag is never cleared in this class.
			if ((internalFlags & ChartFlags.PersonalizeInitialized) != 0)
				return;

			// The current state is stored as the default only when restoring is enabled and
			// nothing can be restored yet.
			if (!personalizeSettings.CanRestore && personalizeSettings.EnableRestore)
				personalizeSettings.SetAsDefault();

			internalFlags |= ChartFlags.PersonalizeInitialized;
		}

		internal void ClearStateFlag()
		{
			internalFlags &= ~ChartFlags.StateChanged;
		}

		/// <summary>
		/// Returns a string that represents the current object.
		/// </summary>
		/// <returns>A string that represents the current object.</returns>
		public override string ToString()
		{
			return Name;
		}

		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		[Browsable(false)]
		public Size ExportImageSize
		{
			get { return exportSize; }
			set { exportSize = value; }
		}

		/// <summary>
		/// Export the contents of the control to a stream.
		/// </summary>
		/// <param name="format">A <see cref="FileFormat"/> that specifies the file format to use.</param>
		/// <param name="stream">A <see cref="System.IO.Stream"/> that represents the stream in which to save the image.</param>
		public void Export(FileFormat format, System.IO.Stream stream)
		{
			ExportToStream(format, stream);
		}
		
		/// <summary>
		/// Copies the contents of this chart to the clipboard by using the specified <see cref="ChartFX.WinForms.FileFormat"/>.
		/// </summary>
		/// <param name="format">A <see cref="ChartFX.WinForms.FileFormat"/> that specifies the file format to use.</param>
		public void Export(FileFormat format)
		{
			switch(format)
			{
				case FileFormat.Text:
					{
						MemoryStream stream = new MemoryStream();
						
						// Write the chart to the stream
						ExportText(stream, new UnicodeEncoding(false, false));
						
						// GetBuffer returns the whole backing array, which can be longer than the
						// data written, so the unused tail is decoded as well; the encoder was
						// created without a byte-order mark, so no BOM character is decoded at the
						// start.
						char[] cources = System.Text.Encoding.Unicode.GetChars(stream.GetBuffer());
						System.Text.StringBuilder strcources = new StringBuilder(cources.Length);
						strcources.Append(cources);

						Clipboard.SetDataObject(new DataObject(DataFormats.UnicodeText, strcources), true);
						
						stream.Close();
					}
					break;
				case FileFormat.Bitmap:
				{
					System.Drawing.Bitmap b = ExportBitmap(null);
					Clipboard.SetDataObject(new DataObject(DataFormats.Bitmap, b), true);
					b.Dispose();
				}
					break;
				case FileFormat.Metafile:
				{
					Metafile m = ExportMetafile(null);
					// Passes the handle of the metafile to the clipboard helper under format code
					// 14; once GetHenhmetafile is called, the Metafile object no longer owns that
					// handle.
					ChartUtilities.CopyToClipboard(this, 14, m.GetHenhmetafile());
				}
					break;
				default:
					throw new System.ComponentModel.InvalidEnumArgumentException(System.String.Format(Culture, "Format not supported for the Clipboard ({0})", format.ToString()));
			}
		}

		/// <summary>
		/// Performs a hit-test on the specified position.
		/// </summary>
		/// <param name="x">X-coordinate.</param>
		/// <param name="y">Y-coordinate.</param>
		/// <param name="absoluteLocation">True if the position is relative to the chart rather than to its plot window.</param>
		/// <returns>An <see cref="HitTestEventArgs"/> that contains information about the position tested.</returns>
		public HitTestEventArgs HitTest(int x, int y, bool absoluteLocation)
		{
			Control parent = null;
			// Absolute coordinates are converted to the child control under the point. If there is
			// none, or the lookup is denied, x and y are left unchanged and the draw surface tests
			// them with a null parent.
			if (absoluteLocation)
			{
				Point location = new Point(x, y);
				try 
				{
					parent = GetChildAtPoint(location);
				}
				catch (System.Security.SecurityException)
				{}

				if (parent != null)
				{
					x -= parent.Left;
					y -= parent.Top;
				}
			}
			else
			{
				parent = drawSurface;
			}

			// A synthetic single left click carries the coordinates in the returned args; x and y
			// are already relative to the parent.
			System.Windows.Forms.MouseEventArgs mouseEventArgs = new System.Windows.Forms.MouseEventArgs(System.Windows.Forms.MouseButtons.Left, 1, x, y, 0);

			// Controls that are not HitTestContext fall back to the draw surface's hit test.
			HitTestContext host = parent as HitTestContext;
			IHitTest hitTestInfo;
			if (host != null)
			{
				hitTestInfo = host.GetHitTest();
			}
			else
			{
				hitTestInfo = drawSurface;
			}

			IHitTestElement hitTestElement = hitTestInfo.HitTest(x, y);
			return new HitTestEventArgs(mouseEventArgs, parent, hitTestElement);
		}

		/// <summary>
		/// Performs a hit-test on the specified position.
		/// </summary>
		/// <param name="x">X-coordinate.</param>
		/// <param name="y">Y-coordinate.</param>
		/// <returns>An <see cref="HitTestEventArgs"/> that contains information about the position tested.</returns>
		public HitTestEventArgs HitTest(int x, int y)
		{
			return HitTest(x, y, false);
		}

		public void UpdateSizeNow()
		{
			CalculateEmptyChartRect();
		}
	}
}
