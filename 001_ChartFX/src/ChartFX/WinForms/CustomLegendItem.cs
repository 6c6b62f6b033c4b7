using System;
using System.ComponentModel;
using System.Drawing;
using ChartFX.WinForms.Internal;

namespace ChartFX.WinForms
{
	/// <summary>An item the user adds to the legend box: its text, shown beside a marker of its colour and shape.</summary>
	[TypeConverter(typeof(ExpandableObjectConverter))]
	public sealed class CustomLegendItem : IPersistable, ILegendBoxItem
	{
		string text;
		Color color = Color.Empty;
		MarkerShape markerShape = MarkerShape.Rect;

		public CustomLegendItem()
		{
		}

		[DefaultValue(null)]
		public string Text
		{
			get { return text; }
			set { text = value; }
		}

		public Color Color
		{
			get { return color; }
			set { color = value; }
		}

		[DefaultValue(MarkerShape.Rect)]
		public MarkerShape MarkerShape
		{
			get { return markerShape; }
			set { markerShape = value; }
		}

		void IPersistable.Serialize(bool storing, IPersistBase persist)
		{
			persist.Serialize("Text", ref text);
			persist.Serialize("Color", ref color);
			markerShape = (MarkerShape)persist.Serialize("MarkerShape", markerShape, MarkerShape.Rect);
		}
	}
}
