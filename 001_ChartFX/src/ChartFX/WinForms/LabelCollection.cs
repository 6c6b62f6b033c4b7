using System;
using System.Collections;
using System.Drawing;
using ChartFX.WinForms.Internal;

namespace ChartFX.WinForms
{
	/// <summary>
	/// The labels of an axis, one a position: setting a label past the end makes room for it, reading one past
	/// the end gives an empty label. UseData marks the labels of the primary X axis, which name the data's points.
	/// </summary>
	public sealed class LabelCollection : ILabelCollection, IEnumerable
	{
		private readonly ArrayList labels = new ArrayList();
		private IAmbient ambient;
		private bool useData;

		public LabelCollection() : this(null)
		{
		}

		internal LabelCollection(IAmbient ambient)
		{
			this.ambient = ambient;
		}

		internal bool UseData
		{
			get { return useData; }
			set { useData = value; }
		}

		public string this[int index]
		{
			get { return index < labels.Count ? (string)labels[index] ?? string.Empty : string.Empty; }
			set
			{
				while (labels.Count <= index)
					labels.Add(null);
				labels[index] = value;
				if (ambient != null)
					ambient.Repaint(RepaintFlags.All);
			}
		}

		public int Count
		{
			get { return labels.Count; }
		}

		public int CountNotEmpty
		{
			get
			{
				int count = 0;
				foreach (string label in labels)
					if (!string.IsNullOrEmpty(label))
						count++;
				return count;
			}
		}

		public bool IsEmpty
		{
			get { return CountNotEmpty == 0; }
		}

		public void Clear()
		{
			labels.Clear();
			if (ambient != null)
				ambient.Repaint(RepaintFlags.All);
		}

		/// <summary>The size the widest and the tallest label take in font; showText tells whether there is any.</summary>
		public Size GetTextExtent(IGraphicsEx g, Font font, bool multiLine, out bool showText)
		{
			Size extent = Size.Empty;
			showText = false;
			foreach (string label in labels)
			{
				if (string.IsNullOrEmpty(label))
					continue;
				showText = true;
				Size size = Size.Ceiling(g.MeasureString(multiLine ? label : label.Replace('\n', ' '), font));
				extent.Width = Math.Max(extent.Width, size.Width);
				extent.Height = Math.Max(extent.Height, size.Height);
			}
			return extent;
		}

		public IEnumerator GetEnumerator()
		{
			return labels.GetEnumerator();
		}
	}
}
