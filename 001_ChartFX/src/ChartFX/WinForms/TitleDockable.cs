namespace ChartFX.WinForms
{
	/// <summary>A title of the chart that the user places on any side of it.</summary>
	public class TitleDockable : Title
	{
		/// <summary>The side of the chart the title stands on.</summary>
		public new DockArea Dock
		{
			get { return base.Dock; }
			set { base.Dock = value; }
		}
	}
}
