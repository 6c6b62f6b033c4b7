using System;
using System.Drawing;
using System.Drawing.Printing;
using System.Windows.Forms;
using ChartFX.WinForms.Internal;

namespace ChartFX.WinForms
{
	/// <summary>
	/// Prints the chart: one page, the chart painted over the margin bounds of the page, with the
	/// printer and page settings the user picks in the print and page setup dialogs.
	/// </summary>
	public sealed class Printer : IPersistable, IRequiresAmbient, IDisposable
	{
		private Chart chart;
		private PrintDocument document;
		private bool landscape;

		public Printer()
		{
		}

		internal Printer(Chart chart)
		{
			this.chart = chart;
		}

		/// <summary>True to print the page in landscape orientation.</summary>
		public bool Landscape
		{
			get { return landscape; }
			set
			{
				landscape = value;
				if (document != null)
					document.DefaultPageSettings.Landscape = value;
			}
		}

		/// <summary>The document the chart is printed with; made on first use.</summary>
		public PrintDocument Document
		{
			get
			{
				if (document == null)
				{
					document = new PrintDocument();
					document.DefaultPageSettings.Landscape = landscape;
					document.PrintPage += new PrintPageEventHandler(OnPrintPage);
				}
				return document;
			}
		}

		/// <summary>Prints the chart on the default printer.</summary>
		public void Print()
		{
			Document.Print();
		}

		/// <summary>Lets the user choose the printer, then prints unless the dialog is cancelled.</summary>
		public void PrintDialog()
		{
			using (PrintDialog dialog = new PrintDialog())
			{
				dialog.Document = Document;
				dialog.UseEXDialog = true;
				if (dialog.ShowDialog(chart) == DialogResult.OK)
					Document.Print();
			}
		}

		/// <summary>Lets the user set up the page the chart prints on.</summary>
		public void PageSetup()
		{
			using (PageSetupDialog dialog = new PageSetupDialog())
			{
				dialog.Document = Document;
				if (dialog.ShowDialog(chart) == DialogResult.OK)
					landscape = Document.DefaultPageSettings.Landscape;
			}
		}

		/// <summary>Shows the page as it will print.</summary>
		public void PrintPreview()
		{
			using (PrintPreviewDialog dialog = new PrintPreviewDialog())
			{
				dialog.Document = Document;
				dialog.ShowDialog(chart);
			}
		}

		private void OnPrintPage(object sender, PrintPageEventArgs e)
		{
			Rectangle bounds = e.MarginBounds;
			IGraphicsEx gx = new GraphicsEx(e.Graphics, false);
			((DockableFrame)chart.Frame).PaintToGraphics(gx, ref bounds, PaintBar.Print | PaintBar.ClientImage | PaintBar.PrintBkImage);
			gx.Dispose();
			e.HasMorePages = false;
		}

		void IPersistable.Serialize(bool saving, IPersistBase persist)
		{
			persist.Serialize("Landscape", ref landscape, false);
			if (!saving && document != null)
				document.DefaultPageSettings.Landscape = landscape;
		}

		void IRequiresAmbient.SetAmbient(IAmbient ambient)
		{
			chart = ambient as Chart;
		}

		public void Dispose()
		{
			if (document != null)
			{
				document.Dispose();
				document = null;
			}
		}
	}
}
