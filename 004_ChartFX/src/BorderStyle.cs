using System.Threading;

using ChartFX.WinForms.Adornments;

/// <summary>
/// What the image borders of one type share: the type whose resources they load (c), the loader
/// once it is made (cf) and the lock that serializes drawing with it (b).
/// </summary>
internal struct BorderStyle
{
	internal ImageBorderType c;
	internal AdornmentPainter cf;
	internal Mutex b;

	/// <summary>Keeps the loader for the later borders of the type, with a lock for drawing.</summary>
	internal void a(AdornmentPainter loader)
	{
		cf = loader;
		b = new Mutex();
	}
}
