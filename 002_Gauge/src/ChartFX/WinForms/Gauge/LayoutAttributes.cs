using System.ComponentModel;
using System.Drawing;

namespace ChartFX.WinForms.Gauge
{
	/// <summary>
	/// Where an element stands in its gauge: its alignment in the gauge's view, which gives the point
	/// it is anchored to as fractions of the view (left 0.25, centre 0.5, right 0.75; top 0.25,
	/// middle 0.5, bottom 0.75).
	/// </summary>
	[TypeConverter(typeof(ExpandableObjectConverter))]
	public sealed class LayoutAttributes : ChartFX.WinForms.Internal.IPersistable
	{
		private ContentAlignment alignment = ContentAlignment.MiddleCenter;

		private readonly BaseElement owner;

		internal LayoutAttributes(BaseElement owner)
		{
			this.owner = owner;
		}

		[DefaultValue(ContentAlignment.MiddleCenter), NotifyParentProperty(true)]
		public ContentAlignment Alignment
		{
			get { return this.alignment; }
			set
			{
				this.alignment = value;
				if (this.owner != null)
				{
					this.owner.Refresh();
				}
			}
		}

		internal PointF AnchorPoint
		{
			get
			{
				int value = (int)this.alignment;
				float x = (value & 0x111) != 0 ? 0.25f : (value & 0x222) != 0 ? 0.5f : 0.75f;
				float y = value <= 0x004 ? 0.25f : value <= 0x040 ? 0.5f : 0.75f;
				return new PointF(x, y);
			}
		}

		void ChartFX.WinForms.Internal.IPersistable.Serialize(bool saving, ChartFX.WinForms.Internal.IPersistBase ps)
		{
			int value = (int)this.alignment;
			ps.Serialize("Alignment", ref value, (int)ContentAlignment.MiddleCenter);
			this.alignment = (ContentAlignment)value;
		}
	}
}
