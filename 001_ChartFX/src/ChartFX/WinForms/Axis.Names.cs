using System.Drawing;
using ChartFX.WinForms.Internal;

namespace ChartFX.WinForms
{
	// The painters read the axis's pane through a property.
	public abstract partial class Axis
	{
		internal Pane Pane { get { return GetPane(); } }

		object IUIObject.GetValue(UIValue value)
		{
			switch (value)
			{
				case UIValue.Foreground:
				case UIValue.Background:
					return TextColor;
				case UIValue.Color:
					return axisLine.Color;
				default:
					return null;
			}
		}
	}

	/// <summary>The X axes of the chart; the first is the main X axis.</summary>
	public sealed class AxisXCollection : AxisCollection
	{
		internal AxisXCollection(IAmbient ambient) : base(ambient)
		{
		}

		protected override Axis NewMainAxis()
		{
			return new AxisX(true);
		}

		protected override object NewItem()
		{
			return new AxisX();
		}

		public new AxisX this[int index]
		{
			get { return (AxisX)base[index]; }
		}
	}

	/// <summary>The Y axes of a pane; the first is the pane's main Y axis.</summary>
	public sealed class AxisYCollection : AxisCollection
	{
		private readonly Pane pane;

		internal AxisYCollection(IAmbient ambient, Pane pane) : base(ambient)
		{
			this.pane = pane;
			this[0].SetPane(pane);
		}

		protected override Axis NewMainAxis()
		{
			return new AxisY(true);
		}

		protected override object NewItem()
		{
			AxisY axis = new AxisY();
			axis.SetPane(pane);
			return axis;
		}

		public new AxisY this[int index]
		{
			get { return (AxisY)base[index]; }
		}
	}
}

namespace ChartFX.WinForms
{
	// The painters read the view angles on the engine itself.
	internal sealed partial class Engine3D
	{
		internal int AngleX { get { return ((IEngine3D)this).AngleX; } }
		internal int AngleY { get { return ((IEngine3D)this).AngleY; } }
	}
}
