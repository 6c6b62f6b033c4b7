using System;
using System.Drawing;
using System.Windows.Forms;

namespace ChartFX.WinForms
{
	/// <summary>The helpers of the legend box and the data grid.</summary>
	internal static partial class ChartUtilities
	{
		/// <summary>The number of clicks of a mouse press (2 for a double click).</summary>
		public static int GetClickCount(MouseEventArgs e)
		{
			return e.Clicks;
		}

		/// <summary>Widens max to hold size.</summary>
		public static void EnlargeToFit(Size size, ref Size max)
		{
			if (size.Width > max.Width)
				max.Width = size.Width;
			if (size.Height > max.Height)
				max.Height = size.Height;
		}

		/// <summary>
		/// A rectangle of the given size placed in rect by the two alignments; the invert flags
		/// swap Near and Far (right to left, or upside down). rect.Right and rect.Bottom count as
		/// inside.
		/// </summary>
		public static Rectangle AlignRectangle(ref Rectangle rect, ref Size size, StringAlignment horzAlignment, StringAlignment vertAlignment, bool invertVert, bool invertHorz)
		{
			Rectangle result = new Rectangle(0, 0, size.Width, size.Height);

			switch (horzAlignment)
			{
				case StringAlignment.Near:
					result.X = invertHorz ? rect.Right - size.Width + 1 : rect.X;
					break;
				case StringAlignment.Far:
					result.X = invertHorz ? rect.X : rect.Right - size.Width + 1;
					break;
				case StringAlignment.Center:
					result.X = (rect.Left + rect.Right) / 2 - size.Width / 2;
					break;
			}

			switch (vertAlignment)
			{
				case StringAlignment.Near:
					result.Y = invertVert ? rect.Bottom - size.Height + 1 : rect.Y;
					break;
				case StringAlignment.Far:
					result.Y = invertVert ? rect.Y : rect.Bottom - size.Height + 1;
					break;
				case StringAlignment.Center:
					result.Y = (rect.Top + rect.Bottom) / 2 - size.Height / 2;
					break;
			}

			return result;
		}
	}
}
