#region Imports

using System;
using System.Drawing;
using System.Windows.Forms;

#endregion

namespace ChartFX.WinForms.Internal
{
	/// <summary>
	/// A scrollbar embedded in a chart.
	/// </summary>
	public sealed class EmbeddedScrollBar : IDisposable
	{
		#region Constants

		/// <summary>
		/// Scrollbar size in pixels.
		/// </summary>
		public const int SizeInPixels = 8;
		const int InitialThumbMoveDelay = 500;
		const int ThumbMoveDelay = 100;

		#endregion

		#region Flags

		/// <summary>
		/// Scrollbar flags.
		/// </summary>
		[Flags]
		public enum Flags
		{
			None = 0,
			Horz = 1,
			DrawBox = 2,	
			Top2Bottom = 4,
			Hidden = 8,
			DelayMove = 16
		}

		#endregion

		#region Variables

		Rectangle boxRect, thumbRect;
		int thumbSize, size, trackSpace, result;
		Flags flags;
		double viewPercentage;
		IScrollBarContainer owner;
		bool tracking;
		int startMove;
		Point startMovePoint;
		ArrowButton currentArrow;
		Timer thumbTimer;

		#endregion
		#region Construction

		/// <summary>
		/// Creates a new instance.
		/// </summary>
		/// <param name="owner">The owner of the scrollbar.</param>
		public EmbeddedScrollBar(IScrollBarContainer owner)
		{
			this.owner = owner;
		}

		/// <summary>
		/// Disposes the object.
		/// </summary>
		public void Dispose()
		{
			if (thumbTimer != null)
				thumbTimer.Dispose();
		}
		#endregion

		#region Public Methods

		/// <summary>
		/// Indicates whether the specified point is inside the scrollbar.
		/// </summary>
		/// <param name="x">The x position of the point.</param>
		/// <param name="y">The y position of the point.</param>
		/// <returns><b>true</b> if the point is inside, <b>false</b> otherwise.</returns>
		public bool IsHit(int x, int y)
		{
			// Hit testing also records which arrow or track area was pressed; BeginTrack, Track
			// and the timer all depend on this side effect, so IsHit must run before BeginTrack.
			currentArrow = null;
			if (thumbRect.Contains(x, y))
				return true;
			// Arrows are rebuilt from the current box and thumb rectangles on every test, so the
			// hit areas follow the last painted thumb position.
			foreach (ArrowButton arrow in CreateArrows())
				if (arrow.HitTest(x, y))
				{
					currentArrow = arrow;
					return true;
				}
			return false;
		}

		/// <summary>
		/// Callbacks for mouse down event.
		/// </summary>
		/// <param name="x">X.</param>
		/// <param name="y">Y.</param>
		/// <returns>Returns true if a element got pressed.</returns>
		public bool OnMouseDown(int x, int y)
		{
			// is scrollbar visible
			if (!Visible)
				return false;

			// HIT?
			if (!IsHit(x, y))
				return false;

			BeginTrack(x, y);
			return true;
		}

		/// <summary>
		/// Callbacks for mouse move event.
		/// </summary>
		/// <param name="x">X.</param>
		/// <param name="y">Y.</param>
		/// <returns>Returns true if the mouse operation was successfull.</returns>
		public bool OnMouseMove(int x, int y)
		{
			if (!tracking)
				return false;
			Track(x, y);
			return true;
		}

		/// <summary>
		/// Callbacks for mouse up event.
		/// </summary>
		/// <returns>Returns true if the mouse operation was successfull.</returns>
		public bool OnMouseUp()
		{
			if (tracking)
			{
				EndTrack();
				tracking = false;
				return true;
			}
			return false;
		}

		#endregion

		#region thumb timer

		void TimerFired(object sender, EventArgs args)
		{
			if (currentArrow == null)
				return;
			// paging stops once the thumb reaches the pressed point
			if (currentArrow.IsHovered && thumbRect.Contains(startMovePoint))
				return;
			DoScroll();
			// The first repeat waits the longer initial delay; every later repeat uses the shorter
			// one.
			thumbTimer.Interval = ThumbMoveDelay;
		}

		#endregion

		#region Track

		/// <summary>
		/// Begins tracking.
		/// </summary>
		/// <param name="x">X.</param>
		/// <param name="y">Y.</param>
		public UITrackDirection BeginTrack(int x, int y)
		{
			// The position at press time is kept so a drag is measured from it and CancelTrack or
			// a delayed EndTrack can compare against it.
			startMove = result;
			tracking = true;
			startMovePoint = new Point(x, y);

			// A press on an arrow or track area steps at once and then repeats on a timer; only a
			// press on the thumb itself drags.
			if (currentArrow != null)
			{
				StartTimer();
				return UITrackDirection.MoveBlock;
			}
			else if (Horizontal)
				return UITrackDirection.MoveHorz;
			else
				return UITrackDirection.MoveVert;
		}

		/// <summary>
		/// Begin timer
		/// </summary>
		private void StartTimer()
		{
			// A new timer is created per press; EndTrack stops and disposes it, and Dispose covers
			// one still running.
			thumbTimer = new Timer();
			thumbTimer.Interval = InitialThumbMoveDelay;	// initial delay
			thumbTimer.Tick += new EventHandler(this.TimerFired);
			DoScroll();
			thumbTimer.Start();
		}

		/// <summary>
		/// Tracks.
		/// </summary>
		/// <param name="x">X.</param>
		/// <param name="y">Y.</param>
		public void Track(int x, int y)
		{
			if (currentArrow != null)
				return;

			bool horz = (flags & Flags.Horz) != 0;
			int size = horz ? boxRect.Width : boxRect.Height;
			int trackResult;

			// HORZ or VERT
			if (horz)
			{
				// Dragging maps pixels to scroll units over the free track length (box length
				// minus 3 minus thumb). Example: size 100, box 120, thumb 17 gives 100 units per
				// 100 pixels. A track no longer than thumb plus 3 divides by zero or flips
				// direction.
				trackResult = startMove + (x - startMovePoint.X) * this.size / (size - 3 - thumbSize);
			}
			else
			{
				// Screen Y grows downward, so moving up yields a positive diff; Top2Bottom
				// reverses this so that dragging down increases the position.
				int diff = startMovePoint.Y - y;
				if ((flags & Flags.Top2Bottom) != 0)
					diff = -diff;
				trackResult = startMove + diff * this.size / (size - 3 - thumbSize);
			}

			// The position is clamped to [0, size] after the step, so a drag past either end pins
			// the thumb rather than overshooting.
			trackResult = Math.Min(trackResult, this.size);
			trackResult = Math.Max(trackResult, 0);

			bool dirty = (trackResult != result);
			result = trackResult;

			// REAL DRAGGING
			if (dirty && (flags & Flags.DelayMove) == 0)
				owner.UpdateScrollPosition(this);
		}

		/// <summary>
		/// Ends tracking.
		/// </summary>
		public void EndTrack()
		{
			// if delayed - update now
			if ((flags & Flags.DelayMove) != 0)
			{
				if (result != startMove)
					owner.UpdateScrollPosition(this);
			}
			tracking = false;
			if (thumbTimer != null)
			{
				thumbTimer.Stop();
				thumbTimer.Dispose();
				thumbTimer = null;
			}
		}

		/// <summary>
		/// Cancels tracking.
		/// </summary>
		/// <returns><b>true</b> if the position changed, <b>false</b> otherwise.</returns>
		public bool CancelTrack()
		{
			EndTrack();

			// The position is restored after EndTrack; with DelayMove, EndTrack may already have
			// reported the changed position to the owner.
			bool res = (result != startMove);
			result = startMove;
			return res;
		}

		/// <summary>
		/// Indicates whether tracking is in progress.
		/// </summary>
		/// <returns><b>true</b> while tracking, <b>false</b> otherwise.</returns>
		public bool IsTracking()
		{
			return tracking;
		}
		
		/// <summary>
		/// Perform one step in the direction of the pressed arrow or track area.
		/// </summary>
		void DoScroll()
		{
			if (currentArrow == null)
				return;
			int direction = currentArrow.GetStepSign((flags & Flags.Top2Bottom) != 0);
			if (currentArrow.IsHovered)
				direction *= trackSpace;
			result += direction;
			result = Math.Max(result, 0);
			result = Math.Min(result, size);
			if (owner != null)
				owner.UpdateScrollPosition(this);		
		}
		#endregion

		#region Properties

		/// <summary>
		/// The position of the thumb.
		/// </summary>
		public int Position { get { return result; } set { result = value; } }

		/// <summary>
		/// The size of the scrollbar.
		/// </summary>
		public int Size { get { return size; } }

		/// <summary>
		/// Current view percentage (visible area in whole)
		/// </summary>
		public double ViewPercentage { get { return this.viewPercentage; } }

		/// <summary>
		/// As set by Paint().
		/// </summary>
		public Rectangle Box { get { return boxRect; } }

		/// <summary>
		/// Is scrollbar horizontal?
		/// </summary>
		public bool Horizontal { get { return (flags & Flags.Horz) != 0; } }

		/// <summary>
		/// Is scrollbar visible?
		/// </summary>
		public bool Visible { get { return (flags & Flags.Hidden) == 0; } set { if (value) flags &= ~Flags.Hidden; else flags |= Flags.Hidden; } }

		/// <summary>
		/// Is the scrollbar active?
		/// </summary>
		public bool IsActive { get { return size > 0 && Visible; } }

		/// <summary>
		/// Gets or sets scrollbar flags.
		/// </summary>
		public Flags ScrollFlags { get { return flags; } set { flags = value; } }

		#endregion

		#region Internals

		void Draw(IGraphicsEx gx, Color colorBox, Color colorThumb)
		{
			if (!IsActive)
				return;

			bool horz = (flags & Flags.Horz) != 0;
			bool top2bottom = (flags & Flags.Top2Bottom) != 0;

			// The thumb is never drawn shorter than 8 pixels, even when the computed size is
			// smaller.
			if (thumbSize < 8)
				thumbSize = 8;
			int boxSize = 10;

			if (horz)
			{
				int range = boxRect.Width - 18 - 2;
				// The thumb offset scales position over the range left after arrow ends; IsActive
				// guarantees size is above zero here, so the division is defined.
				int thumbOffset = boxSize + (range - thumbSize) * result / this.size;
				int thumbStart = boxRect.X + thumbOffset;
				thumbRect = new Rectangle(thumbStart, boxRect.Y + 2, thumbSize, 5);
			}
			else
			{
				int range = boxRect.Height - 18 - 2;
				int thumbOffset = boxSize + (range - thumbSize) * result / this.size;
				int thumbStart;
				if (top2bottom)
					thumbStart = boxRect.Top + thumbOffset;
				else
					thumbStart = boxRect.Bottom - thumbSize - thumbOffset;
				thumbRect = new Rectangle(boxRect.X + 2, thumbStart, 5, thumbSize);
			}

			SmoothFlags oldsmooth = gx.Smooth;
			// Box and thumb are drawn with smoothing off for crisp pixel edges; the previous
			// setting is restored before the arrows are drawn.
			gx.Smooth = 0;

			if ((flags & Flags.DrawBox) != 0)
			{
				using (Brush brushBox = new SolidBrush(colorBox))
					gx.FillRectangle(brushBox, boxRect.X, boxRect.Y, boxRect.Width, boxRect.Height);

				using (Pen penBox = CreatePen(colorThumb, 1f))
					gx.DrawRectangle(penBox, boxRect.X, boxRect.Y, boxRect.Width, boxRect.Height);
			}

			Brush brushThumb = new SolidBrush(colorThumb);
			gx.FillRectangle(brushThumb, thumbRect.X, thumbRect.Y, thumbRect.Width, thumbRect.Height);

			gx.Smooth = oldsmooth;

			foreach (ArrowButton arrow in CreateArrows())
			{
				arrow.Draw(gx, brushThumb);
			}

			brushThumb.Dispose();
		}

		/// <summary>
		/// Paint the scrollbar.
		/// </summary>
		/// <param name="gx">Graphics.</param>
		/// <param name="colorBox">Color of the box.</param>
		/// <param name="colorThumb">Color of the thumb.</param>
		/// <param name="rBox">Bounding rectangle.</param>
		public void Paint(IGraphicsEx gx, Color colorBox, Color colorThumb, ref Rectangle rBox)
		{
			this.boxRect = rBox;
			Draw(gx, colorBox, colorThumb);
		}

		/// <summary>
		/// Initializes the scrollbar.
		/// </summary>
		/// <param name="windowSize">The size of the window.</param>
		/// <param name="viewPercentage">The percentage of the component that is visible in the window [ 0, 1.0 ].</param>
		/// <param name="scrollSize">The size of the scroller.</param>
		/// <param name="flags">Flags.</param>
		public void Initialize(int windowSize, double viewPercentage, int scrollSize, Flags flags)
		{
			this.size = scrollSize;
			// A shrinking scroll size pulls the current position back inside the new range.
			this.result = Math.Min(this.size, this.result);
			this.viewPercentage = viewPercentage;
			this.flags = flags;

			// Total is the full content length in pixels implied by the window and the visible
			// fraction. A viewPercentage of 0 makes this infinite and the int cast undefined.
			int total = (int)(windowSize / this.viewPercentage);
			// Window length excludes the two 8-pixel arrow ends before thumb and page sizes are
			// derived.
			windowSize -= 2 * 8;
			// When everything fits, a track press does not move the position.
			if (total <= windowSize)
				trackSpace = 0;
			else
				trackSpace = windowSize * this.size / (total - windowSize);

			thumbSize = (int)(this.viewPercentage * windowSize);
			if (thumbSize > windowSize)
				thumbSize = windowSize;
		}

		ArrowButton[] CreateArrows()
		{
			ArrowButton[] arrows = new ArrowButton[2];
			if ((flags & Flags.Horz) == 0)
			{
				arrows[0] = new ArrowButton(boxRect, thumbRect, ArrowDirection.Up);
				arrows[1] = new ArrowButton(boxRect, thumbRect, ArrowDirection.Down);
			}
			else
			{
				arrows[0] = new ArrowButton(boxRect, thumbRect, ArrowDirection.Left);
				arrows[1] = new ArrowButton(boxRect, thumbRect, ArrowDirection.Right);
			}
			return arrows;
		}

		static Pen CreatePen(Color color, float width)
		{
			return new Pen(color, width);
		}

		#endregion
		#region arrow

		private class ArrowButton
		{
			public const int ArrowSize = 9;

			Rectangle arrowRect;
			Rectangle trackRect;
			ArrowDirection direction;
			bool hovered;

			public ArrowButton(Rectangle box, Rectangle thumb, ArrowDirection direction)
			{
				this.direction = direction;
				switch (direction)
				{
					case ArrowDirection.Down:
						arrowRect = new Rectangle(box.X + 1, box.Bottom - 8 + 1, 6, 6);
						trackRect = new Rectangle(thumb.X, thumb.Bottom + 1, thumb.Width, box.Bottom - ArrowSize - thumb.Bottom - 2);
						break;
					case ArrowDirection.Up:
						arrowRect = new Rectangle(box.X + 1, box.Y + 1, 6, 6);
						trackRect = new Rectangle(thumb.X, box.Y + ArrowSize + 1, thumb.Width, thumb.Y - (box.Y + ArrowSize) - 2);
						break;
					case ArrowDirection.Left:
						arrowRect = new Rectangle(box.X + 1, box.Y + 1, 5, 6);
						trackRect = new Rectangle(box.X + ArrowSize + 1, thumb.Y, thumb.X - (box.X + ArrowSize) - 2, thumb.Height);
						break;
					case ArrowDirection.Right:
						arrowRect = new Rectangle(box.Right - 8 + 2, box.Y + 1, 6, 6);
						trackRect = new Rectangle(thumb.Right + 1, thumb.Y, box.Right - ArrowSize - thumb.Right - 2, thumb.Height);
						break;
				}
			}

			public ArrowDirection Direction { get { return direction; } }

			public int GetStepSign(bool top2Bottom)
			{
				int sign = 1;
				// Top2Bottom inverts vertical arrows; Left and Down then flip again. Up on a
				// bottom-up bar adds, and on a top-down bar subtracts.
				if (top2Bottom && (direction == ArrowDirection.Up || direction == ArrowDirection.Down))
					sign = -1;
				if (direction == ArrowDirection.Left || direction == ArrowDirection.Down)
					sign = -sign;
				return sign;
			}

			public void Draw(IGraphicsEx gx, Brush brush)
			{
				Point[] points = null;
				Rectangle bar = Rectangle.Empty;
				switch (direction)
				{
					case ArrowDirection.Up:
						points = new Point[] {
							new Point((arrowRect.X + arrowRect.Right) / 2, arrowRect.Y),
							new Point(arrowRect.Right, arrowRect.Bottom),
							new Point(arrowRect.X, arrowRect.Bottom) };
						bar = new Rectangle(arrowRect.X, arrowRect.Bottom + 1, 8, 1);
						break;
					case ArrowDirection.Down:
						points = new Point[] {
							new Point((arrowRect.X + arrowRect.Right) / 2, arrowRect.Bottom),
							new Point(arrowRect.Right, arrowRect.Y),
							new Point(arrowRect.X, arrowRect.Y) };
						bar = new Rectangle(arrowRect.X, arrowRect.Y - 2, 8, 1);
						break;
					case ArrowDirection.Left:
						points = new Point[] {
							new Point(arrowRect.X, (arrowRect.Y + arrowRect.Bottom) / 2),
							new Point(arrowRect.Right, arrowRect.Y),
							new Point(arrowRect.Right, arrowRect.Bottom) };
						bar = new Rectangle(arrowRect.Right + 1, arrowRect.Y, 1, 8);
						break;
					case ArrowDirection.Right:
						points = new Point[] {
							new Point(arrowRect.Right, (arrowRect.Y + arrowRect.Bottom) / 2),
							new Point(arrowRect.X, arrowRect.Y),
							new Point(arrowRect.X, arrowRect.Bottom) };
						bar = new Rectangle(arrowRect.X - 2, arrowRect.Y, 1, 8);
						break;
				}

				// Only the bar next to the arrow is drawn unsmoothed; the triangle keeps the
				// caller's smoothing.
				SmoothFlags oldsmooth = gx.Smooth;
				gx.Smooth = 0;
				gx.FillRectangle(brush, bar);
				gx.Smooth = oldsmooth;
				gx.FillPolygon(brush, points);
			}

			public bool HitTest(int x, int y)
			{
				// Hovered here means the press landed in the track gap between thumb and box end,
				// not on the arrow glyph; DoScroll then steps a page instead of one unit.
				hovered = false;
				if (arrowRect.Contains(x, y))
					return true;
				hovered = trackRect.Contains(x, y);
				return hovered;
			}

			public Rectangle ArrowBounds { get { return arrowRect; } }

			public Rectangle TrackBounds { get { return trackRect; } }

			public bool IsHovered { get { return hovered; } }
		}

		private enum ArrowDirection
		{
			Up = 0,
			Down = 1,
			Left = 2,
			Right = 3
		}

		#endregion
	}
}
