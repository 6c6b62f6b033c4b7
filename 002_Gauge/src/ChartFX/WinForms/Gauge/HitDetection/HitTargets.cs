namespace ChartFX.WinForms.Gauge.HitDetection
{
	/// <summary>Hit-test targets that stand for no element of the gauge.</summary>
	internal static class HitTargets
	{
		/// <summary>The target of drawing that a hit test passes through.</summary>
		public static readonly IHitTestTarget None = new NoTarget();

		private sealed class NoTarget : IHitTestTarget
		{
			string IHitTestTarget.ToolTip
			{
				get { return string.Empty; }
				set { }
			}

			string IHitTestTarget.DisplayedToolTip
			{
				get { return string.Empty; }
			}
		}
	}
}
