using System.Threading;

using ChartFX.WinForms.Adornments;

/// <summary>
/// What the image borders of one type share: the type whose resources they load, the loader
/// once it is made and the lock that serializes drawing with it.
/// </summary>
internal struct BorderStyle
{
	internal ImageBorderType ResourceType;
	internal AdornmentPainter Loader;
	internal Mutex Lock;

	/// <summary>Keeps the loader for the later borders of the type, with a lock for drawing.</summary>
	internal void KeepLoader(AdornmentPainter loader)
	{
		Loader = loader;
		Lock = new Mutex();
	}
}
