using ChartFX.WinForms.Gauge;

/// <summary>What the resource library knows of a digital character style: the segments it is drawn with.</summary>
internal sealed class MetaDataDigitalCharacter
{
	private readonly DigitalMappingType mapping;

	public MetaDataDigitalCharacter(DigitalMappingType mapping)
	{
		this.mapping = mapping;
	}

	public DigitalMappingType Mapping
	{
		get { return this.mapping; }
	}
}
