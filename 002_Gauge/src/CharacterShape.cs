using System.Drawing;
using ChartFX.WinForms.Gauge;
using ChartFX.WinForms.Gauge.HitDetection;

/// <summary>
/// The box around what an element draws, for aligning it: a size standing at a point, by default
/// with its lower left corner there (Y down). Rendered, it is a clear rectangle that is the
/// element's hit area, and its bounds become the element's aligned bounds.
/// </summary>
internal sealed class CharacterShape
{
	private readonly BaseElement owner;

	private readonly SizeF size;

	private readonly PointF location;

	private ContentAlignment alignment = ContentAlignment.BottomLeft;

	public CharacterShape(BaseElement owner, SizeF size, PointF location)
	{
		this.owner = owner;
		this.size = size;
		this.location = location;
	}

	/// <summary>Which point of the box stands at the location.</summary>
	public void ChangeAlignment(ContentAlignment value)
	{
		this.alignment = value;
	}

	public RectangleF Bounds
	{
		get
		{
			int value = (int)this.alignment;
			float x = (value & 0x111) != 0 ? this.location.X : (value & 0x222) != 0 ? this.location.X - this.size.Width / 2f : this.location.X - this.size.Width;
			float y = value <= 0x004 ? this.location.Y : value <= 0x040 ? this.location.Y - this.size.Height / 2f : this.location.Y - this.size.Height;
			return new RectangleF(x, y, this.size.Width, this.size.Height);
		}
	}

	public ElementBase Render()
	{
		RectangleF bounds = this.Bounds;
		this.owner.AlignedBounds = bounds;
		return new FilledRectangle(bounds, (IHitTestTarget)this.owner, new SolidColor(Color.Transparent));
	}
}
