/// <summary>What the resource library knows of a needle style: its image.</summary>
internal sealed class MetaDataNeedle
{
	private readonly MetaDataComposite image;

	public MetaDataNeedle(MetaDataComposite image)
	{
		this.image = image;
	}

	public MetaDataComposite Image
	{
		get { return this.image; }
	}
}
