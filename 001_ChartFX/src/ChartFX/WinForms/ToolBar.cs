/*
 * Lays out, paints and drives a row or column of command buttons, each bound by index to a command
 * in a shared command collection. MeasureToolBarItems assigns every item a rectangle; painting,
 * hit-testing and tooltips all read those rectangles. Layout is recomputed on deserialization,
 * Init, client-size changes, item setters and item-array replacement. Mouse handling tracks the
 * highlighted, pushed and tooltip items as indices into the items array, with -1 for none, and
 * hands a released push to the collection's PushCommand. Change notifications from the collection
 * arrive in CommandChange, which maps them back to items and repaints only those.
 */
using System;
using System.Collections;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;
using ChartFX.WinForms.Internal;


namespace ChartFX.WinForms
{
	/// <summary>
	/// Toolbar bar docked at the top by default, without border, whose items are painted by the
	/// command collection's painter and whose mouse input is handled through IDockableBarMouse.
	/// </summary>
	[ToolboxItem(false),TypeConverter(typeof(ExpandableObjectConverter))]
	public sealed class ToolBar: DockableBar, IDockableBarMouse, IToolBar, IPersistable, IHitTest, IEnumerable, IPainter, IHitTestElement, IToolTipProvider
	{
		/// <summary>
		/// Returned by OnBarEvent for ChangeDock only; every other event returns 0.
		/// </summary>
		const int ChangeDockResult = 28;

		ICommandCollection _commandCollection;
		/// <summary>
		/// A null array means the toolbar has no items; HasItems, the enumerator, painting and
		/// measuring treat it that way.
		/// </summary>
		ToolBarItem[] items;

		ToolBarFlags flags;
		/// <summary>
		/// Item indices with -1 meaning none; SetItems resets all three because old indices may
		/// fall outside a new array.
		/// </summary>
		int hilitedItem = -1;
		int toolTipItem = -1;
		int pushedItem = -1;

		HiliteFlags itemState;
		/// <summary>
		/// Slot of the first item after AdjustForDocking, set by MeasureToolBarItems; OnMouseMove
		/// tests the cursor against its cross-axis band.
		/// </summary>
		Rectangle barRect;

		/// <summary>
		/// Measured size of a space in the toolbar font, set only when a text item is measured;
		/// half its width becomes the text gap when painting.
		/// </summary>
		Size itemPadding;

		public ToolBar(): base(ElementColor.MenuElement)
		{
			Flags |= BarFlags.PaintBackground | BarFlags.AdornmentGrabber | BarFlags.InteractiveOnly;
			Border = DockBorder.None;
			ZOrder = 10;

			AutoSize = true;
		}

		internal ToolBar(IFrameAmbient ambient): this()
		{
			((IRequiresFrameAmbient)this).SetAmbient(ambient);
		}

		public override string ToString()
		{
			return "ToolBar";
		}
		
		/// <summary>
		/// Runs on BarEvent.Init and hides the bar when the Hidden flag was restored or set.
		/// </summary>
		void DefaultMenuValueChanged()
		{
			if((this.flags & ToolBarFlags.Hidden) != 0)
			{
				Visible = false;
			}
		}

		/// <summary>
		/// The base bar state is always serialized; a ConfigOnly pass stops there. Items are
		/// written or read only when Dirty2 marks the list as changed. On load each item's
		/// back-reference is restored, a stale MenuOpen is cleared, and the bar subscribes to the
		/// collection and re-measures, so the collection must be present by then.
		/// </summary>
		void IPersistable.Serialize(bool save, IPersistBase data)
		{
			Serialize(save, data);
			if((data.Flags & PersistFlags.ConfigOnly) != 0)
				return;

			this.flags = (ToolBarFlags)data.Serialize("Flags", this.flags, default(ToolBarFlags));
			_commandCollection = (ICommandCollection)data.Serialize("Commands", _commandCollection, null, ObjFlags.None);
			if((this.flags & ToolBarFlags.Dirty2) != 0)
			{
				items = (ToolBarItem[])data.Serialize("Items", items, null, ObjFlags.Pointer);
				if(!save)
				{
					ToolBarItem[] r = items;
					for(int i = 0; i < r.Length; i++)
					{
						ToolBarItem item = r[i];
						item.ToolBar = this;
					}
				}
			}
			if(!save)
			{
				this.flags &= ~ToolBarFlags.MenuOpen;
				_commandCollection.CommandChange += new CommandEventHandler(CommandChange);
				MeasureToolBarItems();
			}
		}

		IEnumerator IEnumerable.GetEnumerator()
		{
			// Yields an empty sequence rather than failing when there are no items.
			return items == null? new ToolBarItem[0].GetEnumerator(): items.GetEnumerator();
		}

		/// <summary>
		/// The whole bar answers as one hit element whatever the point.
		/// </summary>
		IHitTestElement IHitTest.HitTest(int x, int y)
		{
			return this;
		}

		HitType IHitTestElement.HitType
		{
			get { return HitType.Page4; }
		}

		object IHitTestElement.ContextData
		{
			get { return null; }
		}

		/// <summary>
		/// Builds the paint parameters once, then draws each measured item with On and/or Pushed
		/// state from the tracked indices. The counter i advances even for skipped items so it
		/// stays equal to the array index the state fields refer to.
		/// </summary>
		void PaintToolBar(IGraphicsEx gx, Rectangle r)
		{
			if(items != null)
			{
				CommandPaintFlags paintFlags = GetCommandPaintParam(out CommandPaint param);
				ICommandPaint paint = _commandCollection.Painter;
				paint.SyncSystem(false, CommandStyles.None);
				int i = 0;
				foreach(ToolBarItem item in items)
				{
					Rectangle dr = item.ItemRect;
					// Items that were never measured keep an empty rectangle and are not drawn.
					if(!dr.IsEmpty)
					{
						HiliteFlags state = HiliteFlags.None;
						if(i == this.hilitedItem)
						{
							state |= HiliteFlags.On;
						}
						if(i == this.pushedItem)
						{
							state |= HiliteFlags.Pushed;
						}
						dr.Offset(r.Location);
						paint.Paint(_commandCollection, gx, ref dr, paintFlags, item.Command, state, ref param, item.CommandIndex, 0);
					}
					i++;
				}
				// The parameters own brushes created in GetCommandPaintParam, so they are released
				// after the loop.
				param.Dispose();
			}
		}

		protected override bool PaintClient(PaintBar paint, ref PaintInfo paintInfo)
		{
			PaintToolBar(paintInfo.gx, paintInfo.r);
			return true;
		}

		protected override int OnBarEvent(BarEvent barEvent, object param)
		{
			switch(barEvent)
			{
				case BarEvent.Init:
					DefaultMenuValueChanged();
					break;

				case BarEvent.ChangeClient:
					MeasureToolBarItems();
					break;

				case BarEvent.ChangeDock:
					// The Vertical flag chosen here steers measuring, the Horz paint flag and the
					// axis used in hit-testing.
					if(IsHorizontal)
						this.flags &= ~ToolBarFlags.Vertical;
					else
						this.flags |= ToolBarFlags.Vertical;
					return ChangeDockResult;

				case BarEvent.VisibleChanged:
					IAmbient ambient = Ambient as IAmbient;
					if(ambient != null)
					{
						ambient.Repaint(RepaintFlags.Update);
					}
					break;
			}
			return 0;
		}

		bool IToolTipProvider.HasToolTips()
		{
			// Tooltips are offered only while images are shown.
			return (this.flags & ToolBarFlags.NoImages) == 0;
		}

		string IToolTipProvider.GetToolTipText(Point point)
		{
			ICommand cmd;
			// The tooltip names the item last hovered in OnMouseMove; the point argument is not
			// used.
			if(this.toolTipItem >= 0 && (cmd = items[this.toolTipItem].Command) != null)
			{
				return cmd.Text;
			}
			return null;
		}

		/// <summary>
		/// While this flag is set, GetCommandItemIndex also searches selector sub-commands and
		/// CommandChange updates their selection.
		/// </summary>
		internal void SetLayoutPending()
		{
			this.flags |= ToolBarFlags.LayoutPending;
		}

		/// <summary>
		/// Records n as the selected sub-command of icmd. With ChildImage the parent takes the
		/// image of that sub-command; for example if entry 2 holds command id 40, the parent copies
		/// the ImageIndex of command 40. Virtual lists are left untouched.
		/// </summary>
		internal void SelectCommandItem(ICommand icmd, int n)
		{
			if((icmd.Style & CommandStyles.VirtualList) != 0)
				return;

			// store the position in the SubCommands
			ISubCommandList subCommandList = icmd.SubCommands;
			subCommandList.SelectedIndex = n;
			if((icmd.Style & CommandStyles.ChildImage) != 0)
			{
				icmd.ImageIndex = _commandCollection[subCommandList[n]].ImageIndex;
			}
		}

		void IToolBar.Init(int[] indexList)
		{
			int length = indexList.Length;
			// Each item is created from a command index in the given order.
			items = new ToolBarItem[length];
			for(int i = 0; i < length; i++)
			{
				items[i] = new ToolBarItem(this, indexList[i]);
			}
			MeasureToolBarItems();
		}

		bool IToolBar.HasItems
		{
			get { return (items != null); }
		}

		ICommandCollection IToolBar.Commands
		{
			get { return _commandCollection; }
			// Assigning a collection also subscribes to its change events.
			set
			{
				_commandCollection = value;
				_commandCollection.CommandChange += new CommandEventHandler(CommandChange);
			}
		}

		bool IToolBar.Dirty
		{
			get { return (this.flags & ToolBarFlags.Dirty2) != 0;}
			set
			{
				if(value)
					this.flags |= ToolBarFlags.Dirty2;
				else
					this.flags &= ~ToolBarFlags.Dirty2;
			}
		}

		ICollection IToolBar.Items
		{
			get { return items; }
		}

		private Font Font
		{
			get
			{
				Font font = _commandCollection.Font;
				// Falls back to the ambient font when the collection has none.
				return font != null? font: Ambient.AmbientFont;
			}
		}

		/// Set what toolbar items are visible
		void SetItems(ToolBarItem[] items)
		{
			this.flags |= ToolBarFlags.Dirty2;
			this.items = items;
			this.hilitedItem = -1;
			this.toolTipItem = -1;
			this.pushedItem = -1;
			MeasureToolBarItems();
			Repaint();
		}

		void IPainter.Paint(IGraphicsEx gfx, Rectangle rectangle)
		{
			PaintBackground(gfx, rectangle);
		}

		/// <summary>
		/// Fills a new CommandPaint for this bar's colours and font; the caller must Dispose it.
		/// Text-only mode is forced when images are hidden, and the Horz flag is set unless the bar
		/// is vertical.
		/// </summary>
		private CommandPaintFlags GetCommandPaintParam(out CommandPaint param)
		{
			param = new CommandPaint();
			Color backColor = BackColor;
			Color light;
			Color dark;
			CommandPaintFlags paintFlags;

			ChartUtilities.GetLightDarkColors(backColor, out light, out dark);

			param.painterBack = this;
			param.brushBack = new SolidBrush(Color.Red);

			param.penSeparatorDark = null;
			param.penSeparatorLight = null;

			param.fontText = Font;
			param.xGapText = this.itemPadding.Width / 2;
			param.brushText = SystemBrushes.ControlText;
			param.brushTextDisabled = new SolidBrush(SystemColors.GrayText);
			param.cmdStyle = CommandStyles.None;
			param.imageGap = 0;

			// Check if we should display text only for the toolbar items.
			if((this.flags & ToolBarFlags.NoImages) != 0)
			{
				param.cmdStyle |= CommandStyles.ShowTextOnly;
			}

			paintFlags = CommandPaintFlags.ComboEdit | CommandPaintFlags.Toolbar;

			// Check the toolbar direction.
			if((this.flags & ToolBarFlags.Vertical) == 0)
			{
				paintFlags |= CommandPaintFlags.Horz;
			}

			return paintFlags;
		}

		/// <summary>
		/// Turns the display rectangle into the first item's slot of the painter's full command
		/// size, centred across the bar and inset by the gap along it. For example, vertical with
		/// width 30 and SizeFull.Width 22, X moves by 4 and Y by SizeGap.Height.
		/// </summary>
		private void AdjustForDocking(ref Rectangle r)
		{
			Size commandSize = _commandCollection.Painter.SizeFull;
			Size commandGap = _commandCollection.Painter.SizeGap;
			if((this.flags & ToolBarFlags.Vertical) != 0)
			{
				int n = (r.Width - commandSize.Width) / 2;
				r.X += n;
				r.Y += commandGap.Height;
			}
			else
			{
				int n = (r.Height - commandSize.Height) / 2;
				r.X += commandGap.Width;
				r.Y += n;
			}
			r.Size = commandSize;
		}

		/// Computes the bounds of every toolbar item from its image, text or owner-drawn size.
		void MeasureToolBarItems()
		{
			// Without items, an ambient or a non-empty display area nothing is measured, and the
			// items keep their previous rectangles.
			if(items == null || Ambient == null)
				return;

			barRect = DisplayRectangle;
			if(barRect.Width == 0 || barRect.Height == 0)
				return;

			AdjustForDocking(ref barRect);
			Rectangle rect = barRect;
			Size size = new Size(0,0);

			Graphics graphics = null;
			int separatorGap = _commandCollection.Painter.SeparatorGap;
			int selectorBox = _commandCollection.Painter.SelectorBox;
			bool textOnly = (this.flags & ToolBarFlags.NoImages) != 0;
			Font textFont = null;
			int space = 0;

			foreach(ToolBarItem item in items)
			{
				ICommand icmd = item.Command;
				int width;
				if(icmd == null) // This is a toolbar separator
				{
					// A null command marks a separator, which takes the painter's separator gap.
					width = separatorGap;
				}
				else
				{
					int imageIndex = icmd.ImageIndex;
					if(textOnly)
						imageIndex = -1;

					// Items with an image, or preferring one, take the full command size along the
					// layout axis unless the command forces text.
					if((imageIndex != -1 || (icmd.Style & CommandStyles.PreferImage) != 0)
						&& (icmd.Style & CommandStyles.ShowTextOnly) == 0)
					{
						// Image only
						width = (this.flags & ToolBarFlags.Vertical) != 0 ? rect.Height : rect.Width;
					}
					else
					{
						// Graphics and font metrics are created lazily, only when some item needs
						// text measuring, and disposed after the loop.
						if(graphics == null)
						{
							graphics = this.CreateGraphics().Graphics;
							textFont = this.Font;
							this.itemPadding = graphics.MeasureString(" ", textFont).ToSize();
							// The width of "W" pads text items, halved when images are shown; for
							// example 12 becomes 6, so text 40 wide yields an item 46 wide.
							space = graphics.MeasureString("W", textFont).ToSize().Width;
							if(!textOnly)
								space /= 2;
						}

						// Owner-drawn items ask the collection for their size, using the selected
						// sub-command id when the item shows a child image.
						if((icmd.Style & CommandStyles.OwnerDraw) != 0)
						{
							int commandId = icmd.ID;
							if((icmd.Style & CommandStyles.ChildImage) != 0)
							{
								commandId = icmd.SubCommands[icmd.SubCommands.SelectedIndex];
							}
							MeasureItemCmdEventArgs measureItem = new MeasureItemCmdEventArgs(graphics, textFont, commandId, 0);
							this._commandCollection.OnMeasureItem(measureItem);
							width = (this.flags & ToolBarFlags.Vertical) != 0 ? measureItem.ItemHeight : measureItem.ItemWidth;
						}
						else
						{
							SizeF ssiz = graphics.MeasureString(icmd.Text, textFont);
							size = ssiz.ToSize();
							width = size.Width + space;
						}
					}

					// Selector items reserve room for the drop-down box unless the bar is text
					// only.
					if((icmd.Style & CommandStyles.Selector) != 0 && !textOnly)
					{
						width += selectorBox;
					}
				}

				// Items are placed one after another with a 1-pixel gap; horizontally, from X 3
				// with widths 22 and 8 they span 3 to 25 and 26 to 34.
				if((this.flags & ToolBarFlags.Vertical) != 0)
				{
					item.ItemRect = new Rectangle(rect.X, rect.Y, rect.Width, width);
					rect.Y = item.ItemRect.Bottom + 1;
				}
				else
				{
					item.ItemRect = new Rectangle(rect.X, rect.Y, width, rect.Height);
					rect.X = item.ItemRect.Right + 1;
				}
			}

			if(graphics != null)
				graphics.Dispose();
		}

		/// <summary>
		/// Fills n slots from index with placeholder items whose command index is -1.
		/// </summary>
		void MoveToolBarItems(ToolBarItem[] items, int index, int n)
		{
			for(int i = 0; i < n; i++, index++)
				items[index] = new ToolBarItem(this, -1);
		}

		void InvalidateItem(int index)
		{
			Rectangle r = items[index].ItemRect;
			// Inflated by one pixel so the item's border is repainted too.
			r.Inflate(1, 1);
			Repaint(r);
		}

		/// <summary>
		/// Returns the first item whose command index equals commandIndex. When a layout is
		/// pending, a selector item containing subCommandId also matches, and subCommandIndex
		/// receives its position in the sub-command list; otherwise that stays -1.
		/// </summary>
		int GetCommandItemIndex(int commandIndex, int subCommandId, out int subCommandIndex)
		{
			subCommandIndex = -1;
			if(items == null)
				return -1;

			int n = items.Length;
			bool searchSubCommands = (flags & ToolBarFlags.LayoutPending) != 0;
			for(int i = 0; i < n; i++)
			{
				int index = items[i].CommandIndex;
				// Placeholder items have no command and are skipped.
				if(index == -1)
					continue;
				if(index == commandIndex)
					return i;
				if(searchSubCommands)
				{
					ICommand icmd = _commandCollection.GetCommandFromIndex(index);
					if((icmd.Style & CommandStyles.Selector) != 0)
					{
						ISubCommandList subCommandList = icmd.SubCommands;
						int m = subCommandList.IndexOf(subCommandId);
						if(m != -1)
						{
							subCommandIndex = m;
							return i;
						}
					}
				}
			}
			return -1;
		}

		/// Returns the index of the toolbar item that contains the point, or -1.
		/// The search starts at the highlighted item when there is one.
		int PointToItemIndex(int x, int y)
		{
			int n = items.Length;
			bool vertical = (flags & ToolBarFlags.Vertical) != 0;
			int pos = vertical ? y : x;

			if(hilitedItem == -1)
			{
				for(int i = 0; i < n; i++)
				{
					if(items[i].ItemRect.Contains(x, y))
						return i;
				}
				return -1;
			}

			int index = hilitedItem;
			ToolBarItem item = items[index];
			if(item.ItemRect.Contains(x, y))
				return index;

			// Items lie in increasing order along the axis, so the walk goes in the direction of
			// the point and stops once it passes it. For example, with the highlight at 26 to 34
			// and x 10, the walk goes backward to the item at 3 to 25 and returns it.
			bool backward = vertical ? pos < item.ItemRect.Top : pos < item.ItemRect.Left;
			for(;;)
			{
				if(backward)
				{
					index--;
					if(index < 0)
						return -1;
				}
				else
				{
					index++;
					if(index >= n)
						return -1;
				}

				item = items[index];
				if(item.ItemRect.Contains(x, y))
					return index;

				if(backward)
				{
					// The point lies in a gap between items, such as the 1-pixel spacing.
					if(pos >= (vertical ? item.ItemRect.Bottom : item.ItemRect.Right))
						return -1;
				}
				else
				{
					if(pos < (vertical ? item.ItemRect.Top : item.ItemRect.Left))
						return -1;
				}
			}
		}

		/// Repaints the previously and currently highlighted items when the highlight changed.
		void InvalidateHiliteChange(int previousItem, HiliteFlags previousState)
		{
			if(this.hilitedItem == previousItem && this.itemState == previousState)
				return;

			if(previousItem != -1)
				InvalidateItem(previousItem);

			if(this.hilitedItem != -1)
				InvalidateItem(this.hilitedItem);
		}

		bool IDockableBarMouse.OnMouseMove(MouseEventArgs e)
		{
			int hoveringX = e.X;
			int hoveringY = e.Y;
			Rectangle displayRectangle = DisplayRectangle;
			bool inside;

			// While an item is pushed, moves outside the display area are still tracked so the
			// push can follow the cursor.
			if(this.pushedItem == -1 && !displayRectangle.Contains(hoveringX, hoveringY))
				return false;

			if(items == null)
				return false;

			// Only the cross-axis is checked against barRect; along the axis, PointToItemIndex
			// decides.
			if((this.flags & ToolBarFlags.Vertical) != 0)
				inside = hoveringX >= barRect.Left && hoveringX < barRect.Right;
			else
				inside = hoveringY >= barRect.Top && hoveringY < barRect.Bottom;

			int previousItem = this.hilitedItem;
			HiliteFlags previousState = this.itemState;
			this.itemState = HiliteFlags.On;

			if(!inside)
			{
				// Off the bar, the highlight falls back to the pushed item, or to none.
				this.hilitedItem = this.pushedItem;
			}
			else if(this.pushedItem != -1)
			{
				// During a push the highlight stays on the pushed item, which looks pressed only
				// while the cursor is over it.
				if(items[this.pushedItem].ItemRect.Contains(hoveringX, hoveringY))
					this.itemState |= HiliteFlags.Pushed;
				this.hilitedItem = this.pushedItem;
			}
			else
			{
				// Find the item the point is inside of
				this.hilitedItem = this.PointToItemIndex(hoveringX, hoveringY);
			}

			// The tooltip item is taken before the enabled check, so disabled commands still show
			// tooltips while not being highlighted.
			this.toolTipItem = this.hilitedItem;

			if(this.hilitedItem != -1 && this.hilitedItem != this.pushedItem)
			{
				ICommand icmd = items[this.hilitedItem].Command;
				if(icmd != null && !icmd.Enabled)
					this.hilitedItem = -1;
			}

			InvalidateHiliteChange(previousItem, previousState);
			return true;
		}

		bool IDockableBarMouse.OnMouseDown(MouseEventArgs e)
		{
				// A press counts only with the left button, inside the bar, on an item already
				// highlighted by a mouse move.
				if(e.Button != MouseButtons.Left
					|| !DisplayRectangle.Contains(e.X, e.Y)
					|| this.hilitedItem == -1)
				{
					return false;
				}

				this.pushedItem = this.hilitedItem;
				this.itemState = HiliteFlags.Pushed | HiliteFlags.On;
				InvalidateItem(hilitedItem);

				return true;
		}

		bool IDockableBarMouse.OnMouseUp(MouseEventArgs e)
		{
			// MenuOpen is set while PushCommand runs, so releases during that call are ignored.
			if((this.flags & ToolBarFlags.MenuOpen) != 0)
			{
				return false;
			}

			if(this.pushedItem == -1)
			{
				return false;
			}

			// The command is pushed only when the release happens over the pushed item, which
			// OnMouseMove marks with the Pushed state; any menu appears at the item's lower-left
			// corner.
			if((this.itemState & HiliteFlags.Pushed) != 0 && this.hilitedItem != -1)
			{
				CommandMenuFlags menuFlags = 0;

				ToolBarItem item = items[hilitedItem];
				this.flags |= ToolBarFlags.MenuOpen;

				if((this.flags & ToolBarFlags.NoImages) != 0)
				{
					menuFlags |= CommandMenuFlags.TopMenu;
				}

				_commandCollection.PushCommand(Control, item.CommandIndex, item.Command, new Point(item.ItemRect.Left, item.ItemRect.Bottom), null, menuFlags);

				if(this.hilitedItem != -1)
					InvalidateItem(this.hilitedItem);

				this.flags &= ~ToolBarFlags.MenuOpen;
			}
			else if(this.hilitedItem != -1)
			{
				InvalidateItem(this.hilitedItem);
			}

			// Every handled release ends the push and the highlight.
			pushedItem = -1;
			this.hilitedItem = -1;

			return true;
		}

		void IDockableBarMouse.OnMouseLeave()
		{
			// The highlight is kept while a pushed command's menu is open.
			if((this.flags & ToolBarFlags.MenuOpen) == 0 && hilitedItem != -1)
			{
				InvalidateItem(this.hilitedItem);
				this.hilitedItem = -1;
			}
		}

		void IDockableBarMouse.OnMouseEnter()
		{
		}

		void IDockableBarMouse.OnMouseHover()
		{
		}

		void IDockableBarMouse.OnCancel()
		{
		}

		/// Handle changes to the CommandCollection.
		void CommandChange(object sender, CommandsEventArgs e)
		{
			if(IgnoreLayout != 0)
				return;

			if(e.nID == -1)
			{
				Repaint();
				return;
			}

			bool searchSubCommands = (this.flags & ToolBarFlags.LayoutPending) != 0;
			bool fromSelf = object.ReferenceEquals(e.control, this);

			if(!fromSelf || searchSubCommands)
			{
				int subIndex;
				int index = GetCommandItemIndex(e.nPos, e.nID, out subIndex);
				if(index != -1)
				{
					if(searchSubCommands)
					{
						ICommand icmd = items[index].Command;
						if((icmd.Style & CommandStyles.Selector) != 0 && subIndex >= 0)
						{
							SelectCommandItem(icmd, subIndex);
						}
						else if(fromSelf)
						{
							return;
						}
					}
					InvalidateItem(index);
				}
			}

			if(e.nID2 != -1)
			{
				int subIndex2;
				int index2 = GetCommandItemIndex(e.nPos2, e.nID2, out subIndex2);
				if(index2 != -1)
				{
					InvalidateItem(index2);
				}
			}
		}

		protected override DockBorder DefaultDockBorder
		{
			get { return DockBorder.None; }
		} 

		protected override DockArea DefaultDock
		{
			get { return DockArea.Top; }
		}

		/// Returns the number of items in the toolbar.
		[Browsable(false),DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public int Length
		{
			get { return items.Length; }
		}

		[Browsable(false),DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public bool ShowImages
		{
			// Setting this only flips NoImages; item widths follow at the next measure.
			get { return (this.flags & ToolBarFlags.NoImages) == 0; }
			set
			{
				if(value){
					this.flags &= ~ToolBarFlags.NoImages;
				}
				else{
					this.flags |= ToolBarFlags.NoImages;
				}
			}
		}

		[Browsable(false),DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public ToolBarItem this[int n]
		{
			get { return items[n]; }
			set
			{
				// Marks the list dirty so the items are serialized with the bar.
				items[n] = value;
				value.ToolBar = this;
				MeasureToolBarItems();
				this.flags |= ToolBarFlags.Dirty2;
			}
		}

		[Browsable(false),DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public CommandCollection Commands
		{
			get { return _commandCollection as CommandCollection; }
		}

		/// Clear Items
		public void Clear()
		{
			SetItems(null);
		}

		/// Removes count items starting at position
		public void RemoveAt(int position, int count)
		{
			int length = items.Length;
			int endIndex;
			if(position >= length)
				return;

			endIndex = position + count;
			if(endIndex > length)
				endIndex = length;

			count = endIndex - position;
			ToolBarItem[] targetItems = new ToolBarItem[length - count];
			Array.Copy(items, 0, targetItems, 0, position);
			Array.Copy(items, endIndex, targetItems, position, length - endIndex);
			SetItems(targetItems);
		}

		public void RemoveAt(int position)
		{
			RemoveAt(position, 1);
		}

		/// Inserts the item at position
		public void Insert(int position, ToolBarItem item)
		{
			int index;
			ToolBarItem[] targetItems;
			item.ToolBar = this;
			if(items == null)
			{
				items = new ToolBarItem[position + 1];
				MoveToolBarItems(items, 0, position + 1);
				items[position] = item;
				SetItems(items);
				return;
			}
			index = items.Length;
			position = Math.Min(position, index);
			targetItems = new ToolBarItem[index + 1];
			Array.Copy(items, 0, targetItems, 0, position);
			if(position < index)
			{
				Array.Copy(items, position, targetItems, position + 1, index - position);
			}
			targetItems[position] = item;
			item.ToolBar = this;
			SetItems(targetItems);
		}

		public int FindCommand(CommandId id)
		{
			return FindCommand((int)id);
		}

		/// <summary>
		/// Returns the array position of the first item whose CommandId equals id, or -1; index and
		/// index2 advance together.
		/// </summary>
		public int FindCommand(int id)
		{
			int index = 0;
			int num = -1;
			if(items != null)
			{
				int index2 = 0;
				ToolBarItem[] target = items;
				while(index2 <  target.Length)
				{
					ToolBarItem item = target[index2];
					if(item.CommandId == id)
					{
						num = index;
						break;
					}
					index++;
					index2++;
				}
			}
			return num;
		}
	}
}
