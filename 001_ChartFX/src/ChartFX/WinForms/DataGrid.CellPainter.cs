/*
 * Draws the text of data grid cells, taking account of chart highlighting, per-cell styles,
 * padding and an optional marker beside the text. The constructor takes the owner's font, the
 * monochrome flag and padding scaled to physical pixels, and builds a CellStyle only when
 * highlighting is on. BeginGroup must run before PaintText for each group of cells, because it
 * creates the text objects PaintText draws with. PaintText asks for the highlight state, lets the
 * owner style the cell, draws the text and marker, then restores the font and colour. Release ends
 * painting by disposing the style and the text objects.
 */
using System;
using System.ComponentModel;
using System.Windows.Forms;
using System.Drawing;
using System.Drawing.Design;
using System.Drawing.Printing;
using System.Runtime.CompilerServices;
using System.Drawing.Drawing2D;
using MarshalByRefObject = System.Object;
using ChartFX.WinForms.Internal;
using ChartFX.WinForms.Internal.Highlight;
using ChartFX.WinForms.Adornments;

namespace ChartFX.WinForms
{
	public sealed partial class DataGrid : DockableBar, IRequiresAmbient, IPersistable, IUIObject, IScrollBarContainer, IDockableBarMouse, IHitTest, IHighlightSource, IGridHost
	{
		/// <summary>
		/// Mutable value type: font and color hold the current cell's override and go back to
		/// defaultFont and Color.Empty after any PaintText call that changed them.
		/// </summary>
		private struct CellPainter
		{
			internal MarkPainter painter;
			internal IGraphicsEx graphics;
			internal System.Drawing.Font font;
			internal System.Drawing.Font defaultFont;
			internal System.Drawing.Color color;
			internal DataGrid owner;
			internal bool monochrome;
			internal int paddingY;
			internal int paddingX;
			internal CellStyle style;
			internal SeriesPointInfo pointInfo;
			internal DrawText alternateText;
			internal DrawText defaultText;
			internal HighlightType highlightType;

			public CellPainter(DataGrid owner, MarkPainter painter, IGraphicsEx graphics)
			{
				this.painter = painter;
				this.graphics = graphics;
				this.font = owner.Font;
				this.defaultFont = this.font;
				this.color = System.Drawing.Color.Empty;
				this.owner = owner;
				this.monochrome = painter.IsStyle(ChartStyles.Monochrome);
				// Logical padding of 2 vertically and 1 horizontally, converted through the
				// painter's scale; PaintText shrinks the text box by these amounts on each side.
				this.paddingY = painter.m_scaleInfo.LogicalToPhysical(2);
				this.paddingX = painter.m_scaleInfo.LogicalToPhysical(1);
				// Highlighting counts as off when the attributes or manager is null or Mode lacks
				// the On flag; style then stays null and PaintText makes no highlight queries.
				bool highlightOff = owner.highlightAttributes == null || owner.highlightAttributes.HighlightManager == null || (owner.highlightAttributes.HighlightManager.Mode & HighlightModes.On) == 0;
				if (highlightOff)
				{
					this.style = null;
				}
				else
				{
					this.style = new CellStyle(owner.highlightAttributes.HighlightManager);
					this.style.font = this.font;
					owner.highlightAttributes.ApplySelectionColors(this.style);
				}
				this.pointInfo = new SeriesPointInfo();
				// One SeriesPointInfo is reused for every query; PaintText changes only its Series
				// and Point per cell.
				this.pointInfo.ForcePoint = true;
				this.alternateText = null;
				this.defaultText = null;
				this.highlightType = HighlightType.SeriesPoint;
			}

			/// <summary>Monochrome painting: black lines and plain gray stripes.</summary>
			internal bool Monochrome
			{
				get { return this.monochrome; }
			}

			/// <summary>
			/// Starts a group of cells (row headers, column headers or data): what their highlight
			/// state is asked for, their text colour, the colour of the alternate rows or columns
			/// (Color.Empty: the same) and the text alignment.
			/// </summary>
			internal void BeginGroup(HighlightType type, System.Drawing.Color textColor, System.Drawing.Color alternateColor, System.Drawing.StringAlignment alignment)
			{
				this.DisposeTexts();
				this.highlightType = type;
				if (this.monochrome)
				{
					textColor = System.Drawing.Color.Black;
					alternateColor = System.Drawing.Color.Empty;
				}
				this.defaultText = new DrawText(textColor, alignment, System.Drawing.StringAlignment.Center, DrawTextStyles.SingleLine);
				// An empty alternate colour makes both fields refer to the same DrawText, so
				// alternate rows look like the others.
				if (alternateColor.IsEmpty)
					this.alternateText = this.defaultText;
				else
					this.alternateText = new DrawText(alternateColor, alignment, System.Drawing.StringAlignment.Center, DrawTextStyles.SingleLine);
			}

			/// <summary>
			/// Returns the cell's highlight state, which is Normal whenever highlighting is off.
			/// </summary>
			internal HighlightState PaintText(bool withMarker, int series, int point, int column, int row, ref System.Drawing.Rectangle bounds, string text, ref GridAxisState axisState, bool useAlternateText, bool markerHighlighted)
			{
				bool styleChanged = false;
				bool dimmed = false;
				HighlightState highlightState = HighlightState.Normal;
				if (this.style != null)
				{
					this.pointInfo.Series = series;
					this.pointInfo.Point = point;
					highlightState = this.style.highlightManager.GetState(this.highlightType, this.pointInfo);
					if (highlightState == HighlightState.Highlighted)
					{
						styleChanged = true;
						// A highlighted cell is drawn with the selection style, and the owner's
						// per-cell style below is skipped for it.
						DataGrid.DrawStyledCell(this.graphics, bounds, ref this.font, ref this.color, this.style);
					}
					else if (highlightState == HighlightState.Dimmed && this.style.dimmed)
					{
						styleChanged = true;
						dimmed = true;
					}
				}
				if (highlightState != HighlightState.Highlighted)
				{
					// The result is ORed in so that any font or colour the owner sets is reset
					// after this cell.
					styleChanged |= this.owner.ApplyCellStyle(this.graphics, column, row, bounds, ref this.font, ref this.color);
				}
				if (text != null)
				{
					System.Drawing.Rectangle savedBounds = bounds;
					// For example, with paddingX 1 a 100-pixel-wide cell leaves 98 pixels for
					// text; with a marker the box also moves right by padding - 1 and loses
					// padding in width, leaving room on the left.
					bounds.Inflate(-this.paddingX, -this.paddingY);
					if (withMarker)
					{
						bounds.X += axisState.padding - 1;
						bounds.Width -= axisState.padding;
					}
					if (useAlternateText)
					{
						if (dimmed)
						{
							// The dimmed colour comes from the group's alternate text colour and
							// stays in this.color until the reset at the end.
							this.color = this.painter.DimmedColor(this.alternateText.Color);
						}
						this.alternateText.DrawString(this.graphics, this.font, text, ref bounds, this.color);
					}
					else
					{
						if (dimmed)
						{
							this.color = this.painter.DimmedColor(this.defaultText.Color);
						}
						this.defaultText.DrawString(this.graphics, this.font, text, ref bounds, this.color);
					}
					// The full cell rectangle is restored so the marker is placed against it and
					// the caller gets its bounds back unchanged.
					bounds = savedBounds;
					if (withMarker)
					{
						// The marker is drawn only when the axis state reserves padding for it.
						if (axisState.padding != 0)
						{
							this.owner.DrawMarker(this.painter, bounds, this.paddingX, markerHighlighted);
						}
						this.painter.m_gx.CurrentObject = null;
					}
				}
				// Resets the font and colour so the next cell starts from the defaults.
				if (styleChanged)
				{
					this.color = System.Drawing.Color.Empty;
					this.font = this.defaultFont;
				}
				return highlightState;
			}

			/// <summary>
			/// Called at the start of each BeginGroup and from Release.
			/// </summary>
			void DisposeTexts()
			{
				if (this.defaultText != null)
				{
					this.defaultText.Dispose();
					this.defaultText = null;
				}
				if (this.alternateText != null)
				{
					if (this.alternateText != this.defaultText)
					{
						this.alternateText.Dispose();
					}
					this.alternateText = null;
				}
			}

			/// <summary>
			/// Call once when painting is done; disposes the CellStyle built when highlighting was
			/// on.
			/// </summary>
			public void Release()
			{
				if (this.style != null)
				{
					this.style.Dispose();
				}
				this.DisposeTexts();
			}
		}
	}
}
