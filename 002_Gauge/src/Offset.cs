/// <summary>
/// A move of a node relative to its scale: X across the scale, Y along it. Along a radial scale Y is
/// the angle, in degrees, turned around the scale's centre.
/// </summary>
internal struct Offset
{
	public static readonly Offset Empty = new Offset(0f, 0f);

	private readonly float x;

	private readonly float y;

	public Offset(float x, float y)
	{
		this.x = x;
		this.y = y;
	}

	public float X
	{
		get { return this.x; }
	}

	public float Y
	{
		get { return this.y; }
	}
}
