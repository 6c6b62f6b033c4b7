using System.Drawing;

namespace ChartFX.WinForms
{
	// The point label settings of the pass as the label painting (MarkPainter.Labels.cs) names them.
	sealed partial class MarkPainter
	{
		/// <summary>The organizer that places the point labels; null when labels are drawn where they fall.</summary>
		private PointLabelOrganizer LabelOrganizer
		{
			get { return m_pointLabelOrganizer; }
		}

		/// <summary>The brush the point label backgrounds are filled with; null for none.</summary>
		private Brush LabelBackBrush
		{
			get { return m_labelBackBrush; }
		}

		/// <summary>The pen the point label borders are drawn with; null for none.</summary>
		private Pen LabelBorderPen
		{
			get { return m_labelBorderPen; }
		}
	}
}
