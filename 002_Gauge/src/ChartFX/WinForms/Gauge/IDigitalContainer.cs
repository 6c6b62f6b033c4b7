namespace ChartFX.WinForms.Gauge
{
	/// <summary>Something that shows digital characters.</summary>
	internal interface IDigitalContainer
	{
		CharacterSets SupportedCharacterSet { get; }
		bool SupportCharacter(char c);
	}
}
