/// <summary>What the resource library knows of a cap style: its image, and whether it turns with the needle.</summary>
internal sealed class MetaDataRadialCap
{
	private readonly MetaDataComposite image;

	private readonly bool rotateWithNeedle;

	public MetaDataRadialCap(MetaDataComposite image, bool rotateWithNeedle)
	{
		this.image = image;
		this.rotateWithNeedle = rotateWithNeedle;
	}

	public MetaDataComposite Image
	{
		get { return this.image; }
	}

	public bool RotateWithNeedle
	{
		get { return this.rotateWithNeedle; }
	}
}
