/*
 * Gives typed access, as RadialScale, to a radial gauge's scales in the ScaleCollection list.
 */
namespace ChartFX.WinForms.Gauge
{
	/// <summary>The radial scales of a radial gauge; the first is the main scale.</summary>
	public sealed class RadialScaleCollection : ScaleCollection
	{
		internal RadialScaleCollection(RadialGauge owner) : base(owner)
		{
		}

		public RadialScale this[int index]
		{
			// The cast relies on the items being RadialScale, which is all that this class's
			// methods add.
			get { return (RadialScale)this.List[index]; }
		}

		public int Add(RadialScale scale)
		{
			return this.List.Add(scale);
		}

		public void AddRange(RadialScale[] scales)
		{
			foreach (RadialScale scale in scales)
			{
				this.List.Add(scale);
			}
		}

		public void Remove(RadialScale scale)
		{
			this.List.Remove(scale);
		}

		public int IndexOf(RadialScale scale)
		{
			return this.List.IndexOf(scale);
		}
	}
}
