using System;
using System.ComponentModel;
using ChartFX.WinForms.Gauge.Designer;
using System.Drawing;

namespace ChartFX.WinForms.Gauge
{
	/// <summary>
	/// The colours a gauge gives its elements when they have none of their own, one for each palette
	/// target; known by name (e.g. "Simple").
	/// </summary>
	[TypeConverter(typeof(NamedObjectConverter))]
	public sealed class Palette
	{
		private readonly string name;

		public Palette(string name)
		{
			if (name == null) throw new ArgumentNullException("name");
			this.name = name;
		}

		public string Name
		{
			get { return this.name; }
		}

		/// <summary>
		/// The colour of the target: the cap's colour for caps, the third colour (the digits) for
		/// digital characters, and the first colour for everything else.
		/// </summary>
		internal Color GetColor(PaletteKind target)
		{
			switch (target)
			{
				case PaletteKind.RadialCap:
					return Color.FromArgb(64, 64, 64);
				case PaletteKind.Tertiary:
					return Color.FromArgb(255, 64, 0);
				default:
					return Color.FromArgb(32, 32, 32);
			}
		}

		public override string ToString()
		{
			return this.name;
		}
	}
}
