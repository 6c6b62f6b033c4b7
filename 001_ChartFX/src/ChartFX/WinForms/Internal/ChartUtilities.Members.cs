using System;
using System.Drawing;
using System.Resources;
using System.Windows.Forms;
using ChartFX.WinForms.Internal;

namespace ChartFX.WinForms
{
	/// <summary>The arithmetic, colour, persistence and disposal helpers the chart's classes call on ChartUtilities.</summary>
	internal static partial class ChartUtilities
	{
		// --- persistence of one flag bit as a boolean property ---

		/// <summary>Reads or writes one bit of flags as the boolean property name. The property is true when the bit's
		/// state equals positive (a Visible property kept as a Hide bit passes positive false); defaultValue is the
		/// property's value that is left out of the file. Returns the flags with the bit as read.</summary>
		public static uint SerializeFlag(IPersistBase ps, string name, uint flags, uint flag, bool defaultValue, bool positive)
		{
			bool value = ((flags & flag) != 0) == positive;
			ps.Serialize(name, ref value, defaultValue);
			if (value == positive)
				flags |= flag;
			else
				flags &= ~flag;
			return flags;
		}

		public static uint SerializeFlag(IPersistBase ps, string name, uint flags, int flag, bool defaultValue, bool positive)
		{
			return SerializeFlag(ps, name, flags, (uint)flag, defaultValue, positive);
		}

		// --- arithmetic ---

		public static void Swap<T>(ref T a, ref T b)
		{
			T t = a;
			a = b;
			b = t;
		}

		/// <summary>Hands back the rectangle worked on as the result.</summary>
		public static void CopyRectangle(out Rectangle result, ref Rectangle worked)
		{
			result = worked;
		}

		public static void SwapPoints<T>(ref T a, ref T b)
		{
			Swap(ref a, ref b);
		}

		/// <summary>Puts the smaller of the two values first.</summary>
		public static void OrderRange(ref double min, ref double max)
		{
			if (min > max)
				Swap(ref min, ref max);
		}

		/// <summary>number * numerator / denominator with a 64-bit product, rounded to the nearest; -1 for a zero denominator.</summary>
		public static int MulDiv(int number, int numerator, int denominator)
		{
			if (denominator == 0)
				return -1;
			long product = (long)number * numerator;
			long half = Math.Abs((long)denominator) / 2;
			if ((product < 0) != (denominator < 0))
				half = -half;
			return (int)((product + half) / denominator);
		}

		public static double ClampToRange(double value, double min, double max)
		{
			if (value < min)
				return min;
			if (value > max)
				return max;
			return value;
		}

		/// <summary>The logarithm of value in the given base.</summary>
		public static double Log(double value, double logBase)
		{
			return Math.Log(value) / Math.Log(logBase);
		}

		/// <summary>A length seen tilted by angle degrees out of fullAngle: length * sin(angle) for fullAngle 90.</summary>
		public static int ScaleByAngle(int length, int angle, int fullAngle)
		{
			return (int)Math.Round(length * Math.Sin(AngleMath.ToRad(angle * 90.0 / fullAngle)));
		}

		/// <summary>The offset of side number side among sideBySide bars sharing width.</summary>
		public static int GetSidePosition(int side, int width, int sideBySide)
		{
			return MulDiv(width, side, Math.Max(sideBySide, 1));
		}

		/// <summary>The depth of series number series among count series sharing the depth.</summary>
		public static int CalcZ(int depth, int series, int count)
		{
			return MulDiv(depth, series, Math.Max(count, 1));
		}

		/// <summary>A depth kept at one pixel or more.</summary>
		public static int AdjustDepth(int depth)
		{
			return Math.Max(depth, 1);
		}

		/// <summary>The centre and half sizes of a rectangle; square makes both halves the smaller one.</summary>
		public static void AdjustRect(ref Rectangle rc, out int x, out int y, out int w, out int h, bool square)
		{
			w = rc.Width / 2;
			h = rc.Height / 2;
			if (square)
				w = h = Math.Min(w, h);
			x = rc.Left + rc.Width / 2;
			y = rc.Top + rc.Height / 2;
		}

		/// <summary>The ellipse inside rc: its centre and radii; square makes it a circle centred in rc, which shrinks to it.</summary>
		public static void CalcEllipse(ref Rectangle rc, out int centerX, out int centerY, out int radiusX, out int radiusY, bool square)
		{
			AdjustRect(ref rc, out centerX, out centerY, out radiusX, out radiusY, square);
			if (square)
				rc = new Rectangle(centerX - radiusX, centerY - radiusY, radiusX * 2, radiusY * 2);
		}

		public static bool IsHorizontal(DockArea dock)
		{
			return dock == DockArea.Top || dock == DockArea.Bottom;
		}

		/// <summary>True for a side dock (left or right), where bars stand upright.</summary>
		public static bool IsVertical(DockArea dock)
		{
			return !IsHorizontal(dock);
		}

		// The sides of a rectangle as repaint flags: one bit a dock side, 1 << DockArea (see Title.GetRepaintFlag).
		private const int SideBottom = 1 << (int)DockArea.Bottom;
		private const int SideLeft = 1 << (int)DockArea.Left;
		private const int SideRight = 1 << (int)DockArea.Right;
		private const int SideTop = 1 << (int)DockArea.Top;

		/// <summary>Takes size off the rectangle on each side the flags name.</summary>
		public static void DeflateRectangle(ref Rectangle rect, RepaintFlags sides, int size)
		{
			int s = (int)sides;
			if ((s & SideLeft) != 0)
			{
				rect.X += size;
				rect.Width -= size;
			}
			if ((s & SideRight) != 0)
				rect.Width -= size;
			if ((s & SideTop) != 0)
			{
				rect.Y += size;
				rect.Height -= size;
			}
			if ((s & SideBottom) != 0)
				rect.Height -= size;
		}

		/// <summary>Sets the margin of each side the flags name (margins kept as left, top, right, bottom in
		/// X, Y, Width, Height) to size.</summary>
		public static void SetExtent(ref Rectangle margins, RepaintFlags sides, int size)
		{
			int s = (int)sides;
			if ((s & SideLeft) != 0)
				margins.X = size;
			if ((s & SideTop) != 0)
				margins.Y = size;
			if ((s & SideRight) != 0)
				margins.Width = size;
			if ((s & SideBottom) != 0)
				margins.Height = size;
		}

		/// <summary>A size turned on its side.</summary>
		public static void Transpose(ref Size size)
		{
			size = new Size(size.Height, size.Width);
		}

		/// <summary>A rectangle turned on its side about its centre.</summary>
		public static void Transpose(ref Rectangle rect)
		{
			int cx = rect.X + rect.Width / 2;
			int cy = rect.Y + rect.Height / 2;
			rect = new Rectangle(cx - rect.Height / 2, cy - rect.Width / 2, rect.Height, rect.Width);
		}

		public static double DateToValue(DateTime date)
		{
			return EncodeDate(date);
		}

		// --- colours ---

		/// <summary>A colour from alpha and components, each component kept within 0..255.</summary>
		public static Color BlendColors(byte alpha, int red, int green, int blue)
		{
			return Color.FromArgb(alpha, Clamp(red), Clamp(green), Clamp(blue));
		}

		private static int Clamp(int component)
		{
			return Math.Max(0, Math.Min(255, component));
		}

		public static Color WithAlpha(int alpha, Color color)
		{
			return Color.FromArgb(Clamp(alpha), color);
		}

		public static Color AlphaColor(int alpha, Color color)
		{
			return WithAlpha(alpha, color);
		}

		/// <summary>The colour with its opacity set to transparency (0 transparent .. 1 opaque).</summary>
		public static Color SetTransparency(Color color, float transparency)
		{
			return Color.FromArgb((int)Math.Round(255 * Math.Max(0f, Math.Min(1f, transparency))), color);
		}

		/// <summary>The colour a border effect draws a border of the given colour with.</summary>
		public static Color GetEffectColor(BorderEffect effect, Color color)
		{
			switch (effect)
			{
				case BorderEffect.Dark:
				case BorderEffect.Shadow:
					return ControlPaint.Dark(color);
				case BorderEffect.Opposite:
					return Color.FromArgb(color.A, 255 - color.R, 255 - color.G, 255 - color.B);
				case BorderEffect.Raised:
					return ControlPaint.Light(color);
				default:
					return color;
			}
		}

		public static Color ChangeColor(BorderEffect effect, Color color)
		{
			return GetEffectColor(effect, color);
		}

		/// <summary>The top (lighter) and side (darker) faces of a 3D shape of the given colour.</summary>
		public static void Get3DFaceColors(Color color, out Color topColor, out Color sideColor)
		{
			topColor = Color.FromArgb(color.A, ControlPaint.Light(color));
			sideColor = Color.FromArgb(color.A, ControlPaint.Dark(color));
		}

		/// <summary>A colour from alpha and components, each kept within 0..255.</summary>
		public static Color ColorFromArgb(int alpha, int red, int green, int blue)
		{
			return Color.FromArgb(Clamp(alpha), Clamp(red), Clamp(green), Clamp(blue));
		}

		/// <summary>The four shades of a colour for raised and rounded bodies, darkest to lightest, keeping its alpha.</summary>
		public static void GetShades(Color color, out Color darkest, out Color dark, out Color light, out Color lightest)
		{
			darkest = Color.FromArgb(color.A, ControlPaint.DarkDark(color));
			dark = Color.FromArgb(color.A, ControlPaint.Dark(color));
			light = Color.FromArgb(color.A, ControlPaint.Light(color));
			lightest = Color.FromArgb(color.A, ControlPaint.LightLight(color));
		}

		/// <summary>A new one-pixel pen in the brush's colour (or painting with the brush).</summary>
		public static Pen PenFromBrush(Brush brush)
		{
			SolidBrush solid = brush as SolidBrush;
			return solid != null ? new Pen(solid.Color) : new Pen(brush);
		}

		/// <summary>A new pen like pen, in the given colour (the edge shade the border effect asks for).</summary>
		public static Pen CreateEdgePen(Pen pen, Color color, BorderEffect effect)
		{
			Pen edge = new Pen(color, pen.Width);
			edge.DashStyle = pen.DashStyle;
			return edge;
		}

		public static Pen CreatePen(Color color, float width)
		{
			return new Pen(color, width);
		}

		public static Pen CreatePen(Color color)
		{
			return new Pen(color);
		}

		public static Pen CreatePen(Brush brush)
		{
			return new Pen(brush);
		}

		/// <summary>A copy of the pen the caller may dispose.</summary>
		public static Pen ClonePen(Pen pen)
		{
			return (Pen)pen.Clone();
		}

		public static Color GetBorderColor(BorderEffect effect, Color color)
		{
			return GetEffectColor(effect, color);
		}

		public static void GetLightDarkColors(Color color, out Color light, out Color dark)
		{
			light = ControlPaint.Light(color);
			dark = ControlPaint.Dark(color);
		}

		/// <summary>True when the screen runs a high-contrast scheme, where light shades are drawn in the control colour.</summary>
		public static bool UseControlColor()
		{
			return SystemInformation.HighContrast;
		}

		public static Font GetDefaultFont()
		{
			return Control.DefaultFont;
		}

		// --- resources ---

		/// <summary>The resource name from the set, or null (ignoreCase matches the name in any case).</summary>
		public static object GetResource(ResourceSet resSet, string name, bool ignoreCase)
		{
			return resSet.GetObject(name, ignoreCase);
		}

		// --- UI ---

		/// <summary>Fills a list with the names of an enumeration's values.</summary>
		public static void Fill(ComboBox combo, Type enumType)
		{
			combo.Items.Clear();
			combo.Items.AddRange(Enum.GetNames(enumType));
		}

		/// <summary>Fills a list with the numbers from..to.</summary>
		public static void Fill(ComboBox combo, int from, int to)
		{
			combo.Items.Clear();
			for (int i = from; i <= to; i++)
				combo.Items.Add(i.ToString());
		}

		/// <summary>Lets the user pick a font starting from font; ok tells whether one was picked.</summary>
		public static Font ChooseFont(Font font, ref bool ok)
		{
			using (FontDialog dialog = new FontDialog())
			{
				dialog.Font = font;
				ok = dialog.ShowDialog() == DialogResult.OK;
				return ok ? dialog.Font : font;
			}
		}

		// --- owner-drawn menu items ---

		/// <summary>A menu's draw request as a command item's: font null takes the menu's font.</summary>
		public static DrawItemCmdEventArgs ToCommandArgs(DrawItemEventArgs e, Font font, int index)
		{
			DrawItemCmdState state = 0;
			if ((e.State & DrawItemState.Selected) != 0)
				state |= DrawItemCmdState.Selected;
			if ((e.State & (DrawItemState.Disabled | DrawItemState.Grayed)) != 0)
				state |= DrawItemCmdState.Disabled;
			if ((e.State & DrawItemState.Default) != 0)
				state |= DrawItemCmdState.Default;
			if ((e.State & DrawItemState.ComboBoxEdit) != 0)
				state |= DrawItemCmdState.ComboBoxEdit;
			return new DrawItemCmdEventArgs(e.Graphics, font ?? e.Font, e.Bounds, index, state, e.Index, 0);
		}

		/// <summary>A menu's measure request as a command item's, starting from the menu's own sizes.</summary>
		public static MeasureItemCmdEventArgs ToCommandArgs(MeasureItemEventArgs e, Font font, int index, int subIndex)
		{
			MeasureItemCmdEventArgs args = new MeasureItemCmdEventArgs(e.Graphics, font, index, subIndex);
			args.ItemWidth = e.ItemWidth;
			args.ItemHeight = e.ItemHeight;
			return args;
		}

		// --- disposal ---

		public static void DisposeObject(object obj)
		{
			IDisposable disposable = obj as IDisposable;
			if (disposable != null)
				disposable.Dispose();
		}

		/// <summary>Disposes the object the field holds; clear also empties the field.</summary>
		public static void Dispose<T>(ref T obj, bool clear) where T : class
		{
			DisposeObject(obj);
			if (clear)
				obj = null;
		}

		public static void DisposeAndClear<T>(ref T obj, bool clear) where T : class
		{
			Dispose(ref obj, clear);
		}
	}
}
