using System;

namespace ChartFX.WinForms
{
	/// <summary>The tooltip about to be shown over an element of the chart: a handler may give it another text,
	/// or null for no tooltip.</summary>
	public class GetTipEventArgs : EventArgs
	{
		private readonly object obj;
		private string text;

		public GetTipEventArgs(object obj, string text)
		{
			this.obj = obj;
			this.text = text;
		}

		/// <summary>The element under the mouse.</summary>
		public object Object
		{
			get { return obj; }
		}

		public string Text
		{
			get { return text; }
			set { text = value; }
		}
	}
}
