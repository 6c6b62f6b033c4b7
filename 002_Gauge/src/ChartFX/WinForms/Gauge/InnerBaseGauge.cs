using System.ComponentModel;

namespace ChartFX.WinForms.Gauge
{
	/// <summary>
	/// A gauge drawn inside another gauge, as one of its annotations.
	/// </summary>
	public abstract class InnerBaseGauge : Annotation, ISupportInitialize
	{
		private int initializing;

		internal bool IsInitializing
		{
			get { return this.initializing > 0; }
		}

		void ISupportInitialize.BeginInit()
		{
			this.initializing++;
		}

		void ISupportInitialize.EndInit()
		{
			if (this.initializing > 0)
			{
				this.initializing--;
			}
			if (this.initializing == 0)
			{
				this.Refresh();
			}
		}
	}
}
