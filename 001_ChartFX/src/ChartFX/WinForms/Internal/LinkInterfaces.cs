namespace ChartFX.WinForms.Internal
{
	// The members of the link interfaces that the draw surface and the global attributes use.

	public partial interface ILink
	{
		/// <summary>The URL the link leads to, resolved by its host; null when it leads nowhere.</summary>
		string FinalUrl { get; }
	}

	public partial interface ILinkHost
	{
		/// <summary>True when clicking a link of the chart does something.</summary>
		bool HasUrls { get; }
	}

	public partial interface IAmbient
	{
		/// <summary>True when the chart raises an event for a link that is clicked.</summary>
		bool HasEvent { get; }
	}
}
