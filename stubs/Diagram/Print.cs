// Stand-in for the commercial diagram control that the samples call, written from their calls.
// Printing and print preview, through PrintDocument and PrintPreviewDialog.
using System;
using System.Drawing;
using System.Drawing.Printing;
using System.Windows.Forms;

namespace MindFusion.FlowChartX
{
	public class PrintOptions
	{
		public string DocumentName { get; set; } = "";
		public bool EnableBackground { get; set; } = true;
		/// <summary>Whether nodes are filled; without it only their outlines and texts are printed.</summary>
		public bool EnableInterior { get; set; } = true;
		public bool EnableShadows { get; set; } = true;
		internal bool fitPage;
		/// <summary>Scales the printout so that the whole document fills one page (otherwise it prints at its real size).</summary>
		public void ScaleToPage() { fitPage = true; }
	}

	public class PreviewOptions
	{
		/// <summary>Whether printing from PrintPreviewEx's preview asks for the printer first.</summary>
		public bool DisplayPrintDialog { get; set; } = true;
	}

	public partial class FlowChart
	{
		private PrintOptions printOptions;
		private PreviewOptions previewOptions;
		/// <summary>Set while printing without interiors: nodes skip their fill.</summary>
		internal bool noInterior;
		public PrintOptions PrintOptions { get { return printOptions ?? (printOptions = new PrintOptions()); } }
		public PreviewOptions PreviewOptions { get { return previewOptions ?? (previewOptions = new PreviewOptions()); } }

		/// <summary>Prints the diagram on the default printer.</summary>
		public void Print() { using (PrintDocument doc = CreatePrintDocument()) doc.Print(); }

		public void PrintPreview() { Preview(false); }

		/// <summary>The preview whose printing honours PreviewOptions.</summary>
		public void PrintPreviewEx() { Preview(PreviewOptions.DisplayPrintDialog); }

		private void Preview(bool askPrinter)
		{
			using (PrintDocument doc = CreatePrintDocument())
			using (var dlg = new PrintPreviewDialog { Document = doc, Width = 800, Height = 600 })
			{
				// Mono's preview tool bar (a ToolBar; .NET's is a ToolStrip that prints itself) leaves its Print button without effect.
				foreach (Control c in dlg.Controls)
					if (c is ToolBar tb)
						tb.ButtonClick += (s, e) => { if (tb.Buttons.IndexOf(e.Button) == 0) PrintFromPreview(doc.PrinterSettings, askPrinter); };
				dlg.ShowDialog(FindForm());
			}
		}

		private void PrintFromPreview(PrinterSettings settings, bool askPrinter)
		{
			using (PrintDocument doc = CreatePrintDocument())
			{
				doc.PrinterSettings = settings;
				if (askPrinter)
					using (var dlg = new PrintDialog { Document = doc, UseEXDialog = true })
						if (dlg.ShowDialog(FindForm()) != DialogResult.OK) return;
				doc.Print();
			}
		}

		private PrintDocument CreatePrintDocument()
		{
			var doc = new PrintDocument();
			if (!string.IsNullOrEmpty(PrintOptions.DocumentName)) doc.DocumentName = PrintOptions.DocumentName;
			int page = 0;
			doc.BeginPrint += (s, e) => page = 0;
			doc.PrintPage += (s, e) => e.HasMorePages = PrintPage(e.Graphics, e.MarginBounds, page++, doc.PrintController.IsPreview);
			return doc;
		}

		/// <summary>Draws page 'index' of the document (pages in rows, left to right) inside the margins (in hundredths of an inch); answers whether more follow.</summary>
		private bool PrintPage(Graphics g, Rectangle margins, int index, bool preview)
		{
			PrintOptions o = PrintOptions;
			RectangleF doc = docExtents;
			// Mono hands every page the same Graphics: each page starts from the state the document began with.
			var clean = g.Save();
			// Mono places text wrongly unless the page unit is the device's own: points on a printer, hundredths in a preview.
			float k = preview ? 1 : 0.72f;
			if (!preview) g.PageUnit = GraphicsUnit.Point;
			var m = new RectangleF(margins.X * k, margins.Y * k, margins.Width * k, margins.Height * k);
			// Page units per document unit.
			float s = o.fitPage ? Math.Min(m.Width / doc.Width, m.Height / doc.Height) : UnitPixels / dpi * 100 * k;
			float pw = m.Width / s, ph = m.Height / s;
			int cols = Math.Max(1, (int)Math.Ceiling(doc.Width / pw - 0.001f)), rows = Math.Max(1, (int)Math.Ceiling(doc.Height / ph - 0.001f));
			var page = new RectangleF(doc.X + index % cols * pw, doc.Y + index / cols * ph, pw, ph);
			RectangleF area = RectangleF.Intersect(page, doc);
			g.TranslateTransform(m.X, m.Y);
			g.ScaleTransform(s, s);
			g.TranslateTransform(-page.X, -page.Y);
			g.SmoothingMode = AntiAlias;
			g.SetClip(area);
			if (o.EnableBackground) using (var br = BackBrush.CreateGdiBrush(doc)) g.FillRectangle(br, area);
			noInterior = !o.EnableInterior;
			try { DrawObjects(g, area, o.EnableShadows); }
			finally { noInterior = false; g.Restore(clean); }
			return index + 1 < cols * rows;
		}
	}
}
