using System;

namespace ChartFX.WinForms
{
	/// <summary>The label of an axis about to be shown: a handler may give it another text.</summary>
	public class AxisLabelEventArgs : EventArgs
	{
		private readonly Axis axis;
		private string text;
		private bool textChanged;

		public AxisLabelEventArgs(Axis axis, string text)
		{
			this.axis = axis;
			this.text = text;
		}

		public Axis Axis
		{
			get { return axis; }
		}

		public string Text
		{
			get { return text; }
			set
			{
				text = value;
				textChanged = true;
			}
		}

		public bool TextChanged
		{
			get { return textChanged; }
		}
	}

	/// <summary>The label of a data point about to be shown, or a value the user typed for it: a handler may
	/// give it another text, or set Handled to suppress the label or refuse the value.</summary>
	public class PointLabelEventArgs : EventArgs
	{
		private readonly int series;
		private readonly int point;
		private readonly Axis axis;
		private string text;
		private bool textChanged;

		public PointLabelEventArgs(string text, int series, int point, Axis axis)
		{
			this.text = text;
			this.series = series;
			this.point = point;
			this.axis = axis;
		}

		public int Series
		{
			get { return series; }
		}

		public int Point
		{
			get { return point; }
		}

		public Axis Axis
		{
			get { return axis; }
		}

		public string Text
		{
			get { return text; }
			set
			{
				text = value;
				textChanged = true;
			}
		}

		public bool TextChanged
		{
			get { return textChanged; }
		}

		public bool Handled { get; set; }
	}
}
