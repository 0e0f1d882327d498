// Stand-in for the commercial diagram control that the samples call, written from their calls.
// Printing and print preview.
using System;

namespace MindFusion.FlowChartX
{
	public class PrintOptions
	{
		public string DocumentName { get; set; } = "";
		public bool EnableBackground { get; set; } = true;
		public bool EnableInterior { get; set; } = true;
		public bool EnableShadows { get; set; } = true;
		public float Scale { get; set; } = 100;
		/// <summary>Makes the document fill the page.</summary>
		public void ScaleToPage() { }
	}

	public class PreviewOptions
	{
		public bool DisplayPrintDialog { get; set; }
	}

	public partial class FlowChart
	{
		private PrintOptions printOptions;
		private PreviewOptions previewOptions;
		public PrintOptions PrintOptions { get { return printOptions ?? (printOptions = new PrintOptions()); } }
		public PreviewOptions PreviewOptions { get { return previewOptions ?? (previewOptions = new PreviewOptions()); } }
		public void Print() { }
		public void PrintPreview() { }
		public void PrintPreviewEx() { }
	}
}
