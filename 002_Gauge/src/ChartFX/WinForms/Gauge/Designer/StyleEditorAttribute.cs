/*
 * Property attribute that describes a style editor grid: a column count, a row count, a
 * height-to-width ratio, and an optional list of rendering options with a service name. The
 * comma-separated option text is split and trimmed once, in the constructor.
 */
using System;
using System.Collections;

using ChartFX.WinForms.Gauge.Designer.Services;

namespace ChartFX.WinForms.Gauge.Designer
{
	[AttributeUsage(AttributeTargets.Property)]
	internal class StyleEditorAttribute : Attribute, IStyleEditorAttribute
	{
		private readonly int m_columns;
		private readonly float m_ratio;
		private readonly string m_renderingOptionServiceName;
		private readonly string[] m_renderingOptions;
        private readonly int m_displayedRows;
		
		/// <summary>
		/// Passes nulls, so RenderingOptions becomes an empty array and RenderingOptionServiceName
		/// stays null.
		/// </summary>
		public StyleEditorAttribute(int columns, int rows, float ratio)
            : this(columns, rows, ratio, null, null)
		{
		}

		/// <summary>
		/// Columns and ratio must be positive or an ArgumentException is thrown. Rows is stored as
		/// given.
		/// </summary>
		public StyleEditorAttribute(int columns, int rows, float ratio, string renderingOptions, string renderingOptionServiceName)
		{
			if(0 >= columns) throw new ArgumentException("The number of columns should be greater than zero.");
			if(0 >= ratio) throw new ArgumentException("The ratio should be greater than zero.");
			m_columns = columns;
            m_displayedRows = rows;
			m_ratio = ratio;
			m_renderingOptionServiceName = renderingOptionServiceName;
			if(null != renderingOptions)
			{
				ArrayList al = new ArrayList();
				// Each comma-separated item is trimmed, so "A, B" yields "A" and "B". An empty
				// string yields one empty option, because Split returns a single element.
				foreach(string s in renderingOptions.Split(new Char[]{','})) al.Add(s.Trim());
				m_renderingOptions = (string[])al.ToArray(typeof(string));
			}
			else m_renderingOptions = new string[0];
		}

		#region IStyleEditorAttribute Membersh

		public int Columns
		{
			get { return m_columns; }
		}

        public int DisplayedRows
        {
            get { return m_displayedRows; }
        }

		public float SvgRatioBetweenHeightAndWidth
		{
			get { return m_ratio; }
		}

		public string[] RenderingOptions
		{
			get { return m_renderingOptions; }
		}

		public string RenderingOptionServiceName
		{
			get { return m_renderingOptionServiceName; }
		}

		#endregion
	}
}
