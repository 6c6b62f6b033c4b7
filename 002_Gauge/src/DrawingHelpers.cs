/*
 * Static helpers for the gauge's drawing and editing code. They cover integer and color arithmetic
 * for shading, rectangle fitting and alignment, drawing an image in several layouts, and parsing
 * hex colors, dates and booleans. They also create types named as "Type, Assembly" through
 * reflection and wrap the user32 clipboard and window-scrolling calls. The class holds no state
 * beyond constants: each method works only on its arguments, so calls can come in any order.
 * Shading goes through ComputeDarkerShades and ComputeLighterShades, and the Stretch image layout
 * hands off to DrawDimmedImage.
 */
using System;
using System.Diagnostics;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Drawing.Imaging;
using System.Globalization;
using System.IO;
using System.Reflection;
using System.Resources;
using System.Runtime.InteropServices;
using System.Windows.Forms;
using ChartFX.WinForms.Internal;

internal class DrawingHelpers
{
	internal const double MaxDouble = double.MaxValue;
	internal const double MinDouble = -1.79769313486231e+308;

	internal const short ZeroValue = 0;
	internal const short OneValue = 1;
	internal const short TwoValue = 2;
	internal const short ThreeValue = 3;

	internal const short FourValue = 4;
	internal const short FiveValue = 5;

	internal const int EightCount = 8;

	internal const string DefaultFontName = "Arial";
	internal const ControlStyles DefaultControlStyle = ControlStyles.DoubleBuffer;

	/// <summary>
	/// Win32 call used by ScrollControlArea. ScrollRect is passed by reference because the native
	/// function takes RECT pointers, and the out parameter receives the area left to repaint.
	/// </summary>
	[DllImport("user32", EntryPoint = "ScrollWindowEx")]
	private static extern int ScrollWindowEx(IntPtr hWnd, int dx, int dy, ref ScrollRect scrollRect, ref ScrollRect clipRect, IntPtr hrgnUpdate, out ScrollRect updateRect, int flags);

	/// <summary>
	/// Private so that the class, which has only static members, cannot be instantiated.
	/// </summary>
	private DrawingHelpers()
	{
	}

	internal static void AssignRectangle(out Rectangle rect, ref Rectangle nrect)
	{
		rect = nrect;
	}

	/// <summary>
	/// Multiplies in 64 bits so value * numerator cannot overflow before the division, then
	/// truncates toward zero. ScaleValue(100000, 30000, 1000) forms 3,000,000,000, which is beyond
	/// int range, and returns 3,000,000. A zero denominator throws DivideByZeroException.
	/// </summary>
	internal static int ScaleValue(int value, int numerator, int denominator)
	{
		long product = (long) value * numerator;
		return (int) (product / denominator);
	}

	internal static void SwapInts(ref int a, ref int b)
	{
		int temp = a;
		a = b;
		b = temp;
	}

	internal static void SwapPoints(ref Point a, ref Point b)
	{
		Point temp = a;
		a = b;
		b = temp;
	}

	internal static void SwapDoubles(ref double a, ref double b)
	{
		double temp = a;
		a = b;
		b = temp;
	}

	/// <summary>
	/// Returns a new 8-point regular Arial font on each call, and the caller owns it.
	/// </summary>
	internal static Font CreateDefaultFont()
	{
		return new Font(DefaultFontName, 8f, FontStyle.Regular);
	}

	/// <summary>
	/// Reads at most count digits from text[pos], folding each into value in base 10 or 16 and
	/// advancing pos past every digit it accepts. It stops at the first character that is not a
	/// digit in that base and leaves pos on it. Both letter cases count as hex, so "1f" gives 1*16
	/// + 15 = 31. Running past the end of text throws IndexOutOfRangeException.
	/// </summary>
	internal static int ParseDigits(string text, ref int pos, int count, bool hex)
	{
		int value = 0;
		int radix = hex ? 16 : 10;

		for (int i = 0; i < count; i++)
		{
			char c = text[pos];

			if (c >= '0' && c <= '9')
				value = value * radix + (c - '0');
			else if (hex && c >= 'A' && c <= 'F')
				value = value * radix + (c - 'A' + 10);
			else if (hex && c >= 'a' && c <= 'f')
				value = value * radix + (c - 'a' + 10);
			else
				break;

			pos++;
		}

		return value;
	}

	/// <summary>
	/// Text that does not start with '#' is resolved as a color name. After the '#', eight
	/// characters are read as alpha, red, green and blue pairs, and six as red, green and blue with
	/// alpha 255. Any other length yields black. "#FF8000" gives (255, 255, 128, 0).
	/// </summary>
	internal static Color ParseHtmlColor(string text)
	{
		string s = text.Trim();

		if (s[0] != '#')
			return ColorFromName(text);

		int length = s.Length - 1;
		int pos = 1;
		int alpha;

		if (length == 8)
			alpha = ParseDigits(s, ref pos, 2, true);
		else if (length == 6)
			alpha = 255;
		else
			return Color.Black;

		// A bad hex character ends a component without moving pos, so the next components start on
		// that same character. "#12G456" gives red 0x12, then green and blue both read 'G' and
		// come out 0.
		int red = ParseDigits(s, ref pos, 2, true);
		int green = ParseDigits(s, ref pos, 2, true);
		int blue = ParseDigits(s, ref pos, 2, true);
		return ColorFromArgbValues(alpha, red, green, blue);
	}

	internal static Point GetEmptyPoint(string text)
	{
		return Point.Empty;
	}

	/// <summary>
	/// Assembly.FullName has the form "Name, Version=..., Culture=..., PublicKeyToken=...". The
	/// short form keeps only the text before the first comma.
	/// </summary>
	internal static string GetAssemblyName(Assembly asm, bool fullName)
	{
		string name = asm.FullName;

		if (!fullName)
		{
			int comma = name.IndexOf(',');

			if (comma != -1)
				name = name.Substring(0, comma);
		}

		return name;
	}

	/// <summary>
	/// Exposes one bit of flags to persist as a bool and hands it to Serialize by ref, which may
	/// replace it. The result is then written back into the bit. When positive is set, the bool
	/// means "bit set"; otherwise it means "bit clear", so the value is inverted on the way out and
	/// back.
	/// </summary>
	internal static uint SerializeFlag(IPersistBase persist, string name, uint flags, uint mask, bool defaultValue, bool positive)
	{
		bool value = (flags & mask) != 0;

		if (!positive)
			value = !value;

		persist.Serialize(name, ref value, defaultValue);

		// The bit ends up set exactly when value equals the original positive. For positive false,
		// a returned false flips positive to true and sets the mask, while a returned true keeps
		// it false and clears the mask.
		if (!value)
			positive = !positive;

		if (positive)
			return flags | mask;
		else
			return flags & ~mask;
	}

	/// <summary>
	/// Grows each dimension of maxSize separately, so the result can mix both inputs. Size 10x50
	/// against maxSize 30x20 leaves 30x50.
	/// </summary>
	internal static void MaxSizeInPlace(Size size, ref Size maxSize)
	{
		if (size.Width > maxSize.Width)
			maxSize.Width = size.Width;

		if (size.Height > maxSize.Height)
			maxSize.Height = size.Height;
	}

	/// <summary>
	/// rect is only read, never changed. A layout value outside the five cases draws nothing.
	/// </summary>
	internal static void DrawImageLayout(IGraphicsEx g, ref Rectangle rect, Image image, ImageLayout layout, Color backColor, float brightness)
	{
		Size size;

		switch (layout)
		{
			case ImageLayout.None:
				// None passes the whole rect, so the image is sized to the rectangle. TopLeft
				// draws the image at its own size.
				g.DrawImage(image, (RectangleF) rect);
				break;

			case ImageLayout.TopLeft:
				g.DrawImage(image, rect.Left, rect.Top);
				break;

			// Steps by the image size from the top-left corner until the rectangle is covered. The
			// last row and column start inside rect but may run past its right and bottom edges,
			// because nothing here clips them.
			case ImageLayout.Tile:
				size = image.Size;

				for (int y = rect.Top; y < rect.Bottom; y += size.Height)
				{
					for (int x = rect.Left; x < rect.Right; x += size.Width)
						g.DrawImage(image, x, y);
				}
				break;

			case ImageLayout.Center:
				// When the image is larger than rect, the offsets go negative and the image
				// overhangs rect evenly on both sides.
				size = image.Size;
				// The image is centered inside rect, offset from rect.Left and rect.Top.
				g.DrawImage(image, rect.Left + (rect.Width - size.Width) / 2, rect.Top + (rect.Height - size.Height) / 2);
				break;

			case ImageLayout.Stretch:
				DrawDimmedImage(g, image, rect, backColor, brightness);
				break;
		}
	}

	/// <summary>
	/// Looks up name with letter case ignored, which is what the true argument to
	/// ResourceSet.GetObject does.
	/// </summary>
	internal static object GetResourceObject(ResourceSet resources, string name, bool required)
	{
		return resources.GetObject(name, true);
	}

	/// <summary>
	/// Adds 1 to each channel before scaling by 7/8 and 6/8. A full channel of 255 therefore maps
	/// to exactly 224 and 192, 128 becomes 129*7/8 = 112 and 129*6/8 = 96, and 0 stays 0. Alpha is
	/// kept.
	/// </summary>
	internal static void ComputeDarkerShades(Color color, out Color dark, out Color darker)
	{
		int r = color.R + 1;
		int g = color.G + 1;
		int b = color.B + 1;

		dark = ColorFromArgbValues(color.A, r * 7 / 8, g * 7 / 8, b * 7 / 8);
		darker = ColorFromArgbValues(color.A, r * 6 / 8, g * 6 / 8, b * 6 / 8);
	}

	/// <summary>
	/// Scales each channel by 9/8 and 10/8 and caps the result at 255. So 200 becomes 225 and 250,
	/// and 240 becomes 255 in both shades. A zero channel stays zero, so black has no lighter
	/// shade. Alpha is kept.
	/// </summary>
	internal static void ComputeLighterShades(Color color, out Color light, out Color lighter)
	{
		int r = color.R;
		int g = color.G;
		int b = color.B;

		light = ColorFromArgbValues(color.A, Math.Min(255, 9 * r / 8), Math.Min(255, 9 * g / 8), Math.Min(255, 9 * b / 8));
		lighter = ColorFromArgbValues(color.A, Math.Min(255, 10 * r / 8), Math.Min(255, 10 * g / 8), Math.Min(255, 10 * b / 8));
	}

	internal static void ComputeShadePair(Color color, out Color dark, out Color darker, out Color light, out Color lighter)
	{
		ComputeDarkerShades(color, out dark, out darker);
		ComputeLighterShades(color, out light, out lighter);
	}

	/// <summary>
	/// Moves the color away from its starting brightness in repeated steps. It steps darker (the
	/// 6/8 shade) when it starts at 0.5 or above, and lighter (the 10/8 shade) otherwise. Each
	/// round works on the previous round's result. The method returns once brightness differs from
	/// the start by more than threshold, or after five rounds, so black comes back unchanged.
	/// </summary>
	internal static Color AdjustBrightnessToward(Color color, float threshold)
	{
		Color dark, darker, light, lighter;
		float startBrightness = GetBrightnessValue(color);

		for (int i = 0; i < 5; i++)
		{
			ComputeShadePair(color, out dark, out darker, out light, out lighter);
			color = startBrightness >= 0.5 ? darker : lighter;

			float brightness = GetBrightnessValue(color);

			if (Math.Abs(brightness - startBrightness) > threshold)
				return color;
		}

		return color;
	}

	/// <summary>
	/// Both arrays need at least four entries. A target entry is replaced when the source is
	/// narrower or shorter, not only when it is smaller in both. Source 10x100 replaces target
	/// 50x50.
	/// </summary>
	internal static void UpdateSmallerRectangles(Rectangle[] target, Rectangle[] source)
	{
		for (int i = 0; i < 4; i++)
		{
			if (source[i].Width < target[i].Width || source[i].Height < target[i].Height)
				target[i] = source[i];
		}
	}

	/// <summary>
	/// The text after the first comma is used as the assembly name, and anything after a second
	/// comma is dropped. The type is looked up case-insensitively and needs a public parameterless
	/// constructor; a missing type or constructor gives null.
	/// </summary>
	internal static object CreateTypeInstance(string typeName)
	{
		if (typeName == null)
			return null;

		// The expected form is "TypeName, AssemblyName". Without a comma, null is returned.
		string[] parts = typeName.Split(new char[] { ',' });

		if (parts.Length < 2)
			return null;

		// A missing or unreadable assembly file, a bad image, or a security refusal gives null.
		// Other exceptions, including any thrown by the constructor, reach the caller.
		try
		{
			Assembly asm = Assembly.Load(parts[1].Trim());
			Type type = asm.GetType(parts[0].Trim(), false, true);

			if (type == null)
				return null;

			ConstructorInfo ctor = type.GetConstructor(Type.EmptyTypes);

			if (ctor == null)
				return null;

			return ctor.Invoke(BindingFlags.Default, null, null, CultureInfo.CurrentCulture);
		}
		catch (IOException)
		{
			return null;
		}
		catch (BadImageFormatException)
		{
			return null;
		}
		catch (System.Security.SecurityException)
		{
			return null;
		}
	}

	/// <summary>
	/// With square set, the longer side is cut to the shorter one and the origin moves by half the
	/// difference, so the square stays centered. Both sides are then trimmed at the right and
	/// bottom to a multiple of 4, which keeps the radii even. For example, (0,0,103,50) becomes
	/// (26,0,50,50), then 48x48, with radii 24 and center (50,24).
	/// </summary>
	internal static void NormalizeRectangleCenter(ref Rectangle rect, out int centerX, out int centerY, out int radiusX, out int radiusY, bool square)
	{
		if (square)
		{
			int offset;

			if (rect.Width < rect.Height)
			{
				offset = (rect.Height - rect.Width) / 2;
				rect.Height = rect.Width;
				rect.Y += offset;
			}
			else
			{
				offset = (rect.Width - rect.Height) / 2;
				rect.Width = rect.Height;
				rect.X += offset;
			}
		}

		rect.Width -= rect.Width % 4;
		rect.Height -= rect.Height % 4;
		radiusX = rect.Width / 2;
		radiusY = rect.Height / 2;
		centerX = (rect.Right + rect.Left) / 2;
		centerY = (rect.Top + rect.Bottom) / 2;
	}

	/// <summary>
	/// Applies max before min, so when min exceeds max the result is min.
	/// </summary>
	internal static double ClampDouble(double value, double min, double max)
	{
		value = Math.Min(value, max);
		value = Math.Max(value, min);
		return value;
	}

	internal static void SwapSizeDimensions(ref Size size)
	{
		int width = size.Width;
		size.Width = size.Height;
		size.Height = width;
	}

	/// <summary>
	/// Swaps width and height around the same center. (0,0,100,40) shifts by +30 and -30 to
	/// (30,-30,40,100), and both rectangles have center (50,20). The result is square only if the
	/// input already was.
	/// </summary>
	internal static void MakeRectangleSquare(ref Rectangle rect)
	{
		rect.X += (rect.Width - rect.Height) / 2;
		rect.Y += (rect.Height - rect.Width) / 2;

		int width = rect.Width;
		rect.Width = rect.Height;
		rect.Height = width;
	}

	/// <summary>
	/// Builds a rectangle of the given size placed within rect; neither ref argument is changed.
	/// The invert flags swap the meaning of Near and Far on their axis, and Center ignores them. An
	/// alignment value outside the three cases leaves that coordinate at 0.
	/// </summary>
	internal static Rectangle AlignRectangle(ref Rectangle rect, ref Size size, StringAlignment horzAlignment, StringAlignment vertAlignment, bool invertVert, bool invertHorz)
	{
		Rectangle result = new Rectangle();
		result.Width = size.Width;
		result.Height = size.Height;

		switch (horzAlignment)
		{
			case StringAlignment.Near:
				if (invertHorz)
					result.X = rect.Right - size.Width + 1;
				else
					result.X = rect.X;
				break;

			// Take rect X=10, width 100 (Right 110) and a size width of 20. Far gives X = 110 - 20
			// + 1 = 91, and Center gives (10 + 110)/2 - 20/2 = 50.
			case StringAlignment.Far:
				if (invertHorz)
					result.X = rect.X;
				else
					result.X = rect.Right - size.Width + 1;
				break;

			case StringAlignment.Center:
				result.X = (rect.Left + rect.Right) / 2 - size.Width / 2;
				break;
		}

		switch (vertAlignment)
		{
			case StringAlignment.Near:
				if (invertVert)
					result.Y = rect.Bottom - size.Height + 1;
				else
					result.Y = rect.Y;
				break;

			case StringAlignment.Far:
				if (invertVert)
					result.Y = rect.Y;
				else
					result.Y = rect.Bottom - size.Height + 1;
				break;

			case StringAlignment.Center:
				result.Y = (rect.Top + rect.Bottom) / 2 - size.Height / 2;
				break;
		}

		return result;
	}

	/// <summary>
	/// Fills rect with color and outlines it in the 6/8 darker shade. Color equality also compares
	/// the name, so only the named Color.Transparent skips drawing; a zero-alpha color built from
	/// ARGB values is still drawn. The brush and pen are disposed before returning.
	/// </summary>
	internal static void FillAndOutlineRectangle(Graphics g, Color color, Rectangle rect)
	{
		if (color == Color.Transparent)
			return;

		Color dark, darker;
		ComputeDarkerShades(color, out dark, out darker);

		Brush brush = new SolidBrush(color);
		Pen pen = new Pen(darker, 1f);

		g.FillRectangle(brush, rect);
		// A 1-pixel pen in DrawRectangle covers one pixel beyond the fill at the right and bottom,
		// so the outline frames the filled area.
		g.DrawRectangle(pen, rect);

		brush.Dispose();
		pen.Dispose();
	}

	/// <summary>
	/// Places the given memory handle on the global clipboard, owned by the control's window.
	/// </summary>
	public static void SetClipboardHandle(Control win, int uformat, IntPtr hMem)
	{
		//Open GLOBAL clipboard
		//this may fail if another application is accessing the clipboard
		if (ClipboardNative.OpenClipboard(win.Handle))
		{
			//Now empty the global clipboard ,
			// and adjust the owndership.
			ClipboardNative.EmptyClipboard();
			// On success the system takes ownership of hMem. If OpenClipboard fails, nothing is
			// placed and the handle stays with the caller.
			ClipboardNative.SetClipboardData(uformat, hMem);
			ClipboardNative.CloseClipboard();
		}//if Open
	}//SetClipboardHandle

	/// <summary>
	/// Wraps the Control's own drawing surface, or for any other object the screen surface from
	/// Graphics.FromHwnd with a zero handle. The new Graphics is handed to GraphicsEx and is not
	/// disposed here.
	/// </summary>
	internal static IGraphicsEx CreateGraphicsEx(object o)
	{
		Graphics gr;
		Control ctrl = o as Control;

		if (ctrl != null)
			gr = ctrl.CreateGraphics();
		else
			gr = Graphics.FromHwnd(IntPtr.Zero);

		return new GraphicsEx(gr);
	}

	/// <summary>
	/// Returns the chosen font on OK and the passed-in font otherwise, so callers can assign the
	/// result in either case.
	/// </summary>
	internal static Font ShowFontDialog(Font f)
	{
		FontDialog fd = new FontDialog();

		fd.Font = f;

		if (fd.ShowDialog() == DialogResult.OK)
			f = fd.Font;

		return f;
	}

	internal static int GetClickCount(MouseEventArgs p)
	{
		return p.Clicks;
	}

	/// <summary>
	/// Control.ModifierKeys reads the keyboard state at the time of this call, not when the mouse
	/// event was raised. Ctrl, Shift and Alt must all be down.
	/// </summary>
	internal static bool IsDoubleClickWithAllModifiers(MouseEventArgs p)
	{
		return GetClickCount(p) == 2 &&
			(Control.ModifierKeys & (Keys.Control|Keys.Shift|Keys.Alt)) == (Keys.Control|Keys.Shift|Keys.Alt);
	}

	/// <summary>
	/// Measures DPI through the Graphics of a temporary Label and truncates the float values to
	/// int.
	/// </summary>
	internal static void GetScreenDpi(out int dpiX, out int dpiY)
	{
		Label lbl = new Label();
		Graphics g = lbl.CreateGraphics();

		if (g != null)
		{
			dpiX = (int) g.DpiX;
			dpiY = (int) g.DpiY;
		}
		else
		{
			dpiX = dpiY = 0;
		}

		g.Dispose();
		lbl.Dispose();
	}

	/// <summary>
	/// Appends every value of the enum type t as a boxed enum, without clearing existing items.
	/// </summary>
	internal static void FillComboWithEnumValues(ComboBox cb, Type t)
	{
		Array et = Enum.GetValues(t);
		int count = 0;

		foreach (object enum_ in et)
		{
			cb.Items.Add(enum_);
			count++;
		}

		// The drop-down list shows at most 12 rows; for a range, up to 100 values are shown.
		cb.MaxDropDownItems = Math.Min(count, 12);
	}

	/// <summary>
	/// Adds each integer from iMin to iMax inclusive. With iMin greater than iMax nothing is added,
	/// and the count given to MaxDropDownItems is zero or less, which ComboBox rejects with
	/// ArgumentOutOfRangeException.
	/// </summary>
	internal static void FillComboWithRange(ComboBox cb, int iMin, int iMax)
	{
		for (int i=iMin; i <= iMax; i++)
			cb.Items.Add(i);

		cb.MaxDropDownItems = Math.Min(iMax - iMin + 1, 100);
	}

	/// <summary>
	/// Disposes only when dispose is true, then nulls the caller's reference so a second call does
	/// nothing.
	/// </summary>
	internal static void DisposeFont(ref Font font, bool dispose)
	{
		if (dispose && font != null)
		{
			font.Dispose();
			font = null;
		}
	}

	internal static void DoNothing(object o)
	{
	}

	internal static bool IsNullOrEmptyString(string str)
	{
		return str == null || str.Length == 0;
	}

	/// <summary>
	/// Any failure, including a null s or text that does not match format exactly, returns false
	/// with DateTime.MinValue.
	/// </summary>
	internal static bool TryParseDate(string s, string format, CultureInfo cinfo, out DateTime dt)
	{
		try
		{
			dt = DateTime.ParseExact(s, format, cinfo, DateTimeStyles.None);
			return true;
		}
		catch
		{
			dt = DateTime.MinValue;
			return false;
		}
	}

	/// <summary>
	/// Boolean.Parse accepts "True" or "False" in any letter case, with surrounding whitespace.
	/// Anything else, including null, returns false and sets value to false.
	/// </summary>
	internal static bool TryParseBool(string s, out bool value)
	{
		try
		{
			value = Boolean.Parse(s);
			return true;
		}
		catch
		{
			value = false;
			return false;
		}
	}

	/// <summary>
	/// Tests only the language part of the culture, so every region of a listed language, such as
	/// ar-EG or ar-SA, counts as right-to-left.
	/// </summary>
	internal static bool IsRightToLeftCulture(CultureInfo cinfo)
	{
		return "ar" == cinfo.TwoLetterISOLanguageName ||
		"he" == cinfo.TwoLetterISOLanguageName ||
		"fa" == cinfo.TwoLetterISOLanguageName ||
		"ur" == cinfo.TwoLetterISOLanguageName||
		"syr" == cinfo.TwoLetterISOLanguageName;
	}

	/// <summary>
	/// Sizes the buffer from the file length and reads into it with one call. The finally block
	/// closes the stream even when allocation or reading throws.
	/// </summary>
	internal static byte[] ReadFileBytes(string path)
	{
		FileStream fs = File.OpenRead(path);
		byte[] rgbBuffer = null;

		try
		{
			rgbBuffer = new byte[(int) fs.Length];
			fs.Read(rgbBuffer,0, rgbBuffer.Length);
		}
		finally
		{
			if (fs != null)
				fs.Close();
		}

		return rgbBuffer;
	}

	/// <summary>
	/// Converts rect to the left, top, right, bottom form that ScrollWindowEx expects and passes it
	/// as both the scroll and the clip rectangle. Only pixels inside rect move, and nothing outside
	/// it is affected. The reported update rectangle is discarded.
	/// </summary>
	internal static void ScrollControlArea(Control winCtrl, int dx, int dy, Rectangle rect, ScrollFlags flags)
	{
		ScrollRect nrect = new ScrollRect();

		nrect.Left = rect.X;
		nrect.Top = rect.Y;
		nrect.Right = rect.Right;
		nrect.Bottom = rect.Bottom;

		ScrollRect resrect;

		ScrollWindowEx(winCtrl.Handle, dx , dy, ref nrect, ref nrect, IntPtr.Zero, out resrect, (int)flags);
	}

	/// ----------------------------------------------------------------------
	/// <summary>
	/// draws the combobox's border.
	/// </summary>
	/// ----------------------------------------------------------------------
	internal static Rectangle DrawComboBoxArrow(Graphics g, Rectangle rect, bool enabled)
	{
		// Draws the sunken border, steps 2 pixels inward past it, draws a 16-pixel button at the
		// right, and returns the area left of the button. For (0,0,120,22) the inner area is
		// (2,2,116,18), the button sits at x 102, and the result is (2,2,100,18).
		const int btnWidth = 16;

		//draw the combobox border
		ControlPaint.DrawBorder3D(g, rect, Border3DStyle.Sunken);

		rect.Inflate(-2,-2);
		Rectangle r = rect;
		r.Width -= btnWidth;

		ControlPaint.DrawComboButton(g, rect.Right - btnWidth, rect.Top, 16, rect.Height, enabled ? ButtonState.Normal : ButtonState.Inactive);
		return r;
	}

	internal static double ToOleDate(DateTime dt)
	{
		return dt.ToOADate();
	}

	internal static DateTime FromOleDate(double d)
	{
		return DateTime.FromOADate(d);
	}

	internal static Color ColorFromName(string color)
	{
		return Color.FromName(color);
	}

	internal static Color ColorFromArgbValues(int A, int R, int G, int B)
	{
		return Color.FromArgb(A,R,G,B);
	}

	/// <summary>
	/// Keeps the red, green and blue of c and replaces its alpha, which must be in the range 0 to
	/// 255.
	/// </summary>
	internal static Color ColorWithAlpha(int alpha,Color c)
	{
		return Color.FromArgb(alpha,c);
	}

	internal static Pen CreatePen(Color color, float width)
	{
		return new Pen(color, width);
	}

	internal static Pen CreatePenFromBrush(Brush brush)
	{
		return new Pen(brush);
	}

	internal static Pen ClonePen(Pen pen)
	{
		return (Pen)pen.Clone();
	}

	internal static bool HasSolidDash(Pen pen)
	{
		return DashStyle.Solid == pen.DashStyle;
	}

	internal static bool IsHighContrastMode
	{
		get
		{
			return SystemInformation.HighContrast;
		}
	}

	/// <summary>
	/// Prefers the Win32 file version of this assembly's file. It falls back to the assembly
	/// version when the file has no location or reading it raises SecurityException.
	/// </summary>
	internal static Version GetProductVersion()
	{
		Assembly asm = typeof(DrawingHelpers).Assembly;
		Version version;

		try
		{
			version = GetFileVersion(asm);
		}
		catch (System.Security.SecurityException)
		{
			version = null;
		}

		if (version == null)
			version = asm.GetName().Version;

		return version;
	}

	/// <summary>
	/// Returns null when the assembly has no location on disk, as with one loaded from a byte
	/// array.
	/// </summary>
	private static Version GetFileVersion(Assembly asm)
	{
		// AssemblyVersion may return 1.5.0.0 whereas FileVersion may be 1.5.0.281 (281 is build number)
		// Here we use the FileVersionInfo since it matched Windows Explorers displayed version better
		if (asm.Location != null && asm.Location.Length > 0)
		{
			FileVersionInfo fvi = FileVersionInfo.GetVersionInfo(asm.Location);
			return new Version(fvi.FileMajorPart,fvi.FileMinorPart,fvi.FileBuildPart,fvi.FilePrivatePart);
		}
		else
			return null;
	}

	internal static float GetBrightnessValue(Color color)
	{
		return color.GetBrightness();
	}

	/// <summary>
	/// Draws the image with its alpha scaled by Matrix33 while the rest of the matrix stays
	/// identity, so brightness sets opacity. A brightness of zero picks 0.075 on a dark background
	/// (brightness under 0.5) and 0.10 on a light one.
	/// </summary>
	internal static void DrawDimmedImage(IGraphicsEx g, Image image, Rectangle rect, Color backcolor, float brightness)
	{
		ImageAttributes imgAttr = new ImageAttributes();
		ColorMatrix clrMatrix = new ColorMatrix();

		if (brightness == 0.0)
			clrMatrix.Matrix33 = (GetBrightnessValue(backcolor) < 0.5f ? 0.075f : 0.10f);
		else
			clrMatrix.Matrix33 = brightness;

		imgAttr.SetColorMatrix(clrMatrix, ColorMatrixFlag.Default,
			ColorAdjustType.Bitmap);

		int iImgWidth = image.Width;
		int iImgHeight = image.Height;

		int iWidth  = rect.Width;
		int iHeight = rect.Height;

		// Compares aspect ratios by cross-multiplying instead of dividing. A relatively narrower
		// rect gets the image across its width less 10% on each side, centered vertically;
		// otherwise the height is filled the same way. For example, rect 200x100 with a 50x50
		// image takes the second branch: Y +10, height 80, width 80, X +60.
		Rectangle imageRect = new Rectangle(0,0,0,0);

		// resize the image proportionally whenever the container is resized
		//
		if ((iWidth*iImgHeight) <= (iHeight*iImgWidth))
		{
			imageRect.X = rect.X + iWidth/10;
			imageRect.Width = iWidth - iWidth/5;
			imageRect.Height = imageRect.Width * iImgHeight/iImgWidth;
			imageRect.Y = rect.Y + (iHeight-imageRect.Height)/2;
		}
		else
		{
			imageRect.Y = rect.Y + iHeight/10;
			imageRect.Height = iHeight - iHeight/5;
			imageRect.Width = imageRect.Height * iImgWidth/iImgHeight;
			imageRect.X = rect.X + (iWidth-imageRect.Width)/2;
		}

		g.DrawImage(image,
			imageRect,
			0,0,iImgWidth, iImgHeight,
			GraphicsUnit.Pixel,
			imgAttr);
	}

	/// <summary>
	/// Logarithm of a in base b, so LogBase(1000, 10) is 3 up to rounding.
	/// </summary>
	internal static double LogBase(double a,double b)
	{
		return Math.Log(a,b);
	} // LogBase

	internal static int PassThrough(int nVal)
	{
		return nVal;
	} // PassThrough

	/// <summary>
	/// user32 clipboard entry points used by SetClipboardHandle. The private constructor leaves
	/// only the static imports.
	/// </summary>
	internal sealed class ClipboardNative
	{
		[DllImport("user32", EntryPoint = "SetClipboardData")]
		public static extern IntPtr SetClipboardData(int uFormat, IntPtr hMem);
		[DllImport("user32", EntryPoint = "OpenClipboard")]
		public static extern bool OpenClipboard(IntPtr hWndNewOwner);
		[DllImport("user32", EntryPoint = "CloseClipboard")]
		public static extern bool CloseClipboard();
		[DllImport("user32", EntryPoint = "EmptyClipboard")]
		public static extern bool EmptyClipboard();

		private ClipboardNative()
		{
		}
	}

	/// <summary>
	/// Field order matches the Win32 RECT layout (left, top, right, bottom) that ScrollWindowEx
	/// reads through its pointers.
	/// </summary>
	private struct ScrollRect
	{
		public int Left;
		public int Top;
		public int Right;
		public int Bottom;
	}

	/// <summary>
	/// Layout choices handled by DrawImageLayout. Stretch means the aspect-preserving dimmed draw,
	/// not a full stretch.
	/// </summary>
	internal enum ImageLayout
	{
		None = 0,
		TopLeft = 1,
		Tile = 2,
		Center = 3,
		Stretch = 4,
	}
}
